Option Explicit On

Imports System.ComponentModel

Public Class Operations

    Public pConnection As IDbConnection

    Private m_Dataset As New DataSet
    ''' <summary>
    ''' Declared WithEvents so ListChanged is handled by OnListChanged. Under the language's
    ''' WithEvents rules, LoadOperationsObject's reassignment to a new DefaultView moves that
    ''' handler to the new view.
    ''' </summary>
    Private WithEvents m_Dataview As New DataView
    ''' <summary>
    ''' The grid's CurrencyManager for the current view, fetched again after every load. Its
    ''' Position is the grid's current row, which reloads carry over and the search methods move.
    ''' </summary>
    Public Cm As CurrencyManager
    ''' <summary>
    ''' Both forms are built with this instance when an Operations object is constructed, so they
    ''' exist before Init or Load runs.
    ''' </summary>
    Private m_OperationsForm As New OperationsForm(Me)
    Private m_OperationsPriceForm As New OperationsPriceForm(Me)
    Public Enum OperationTaxGroup As Byte
        All = 0
        Other = 1
    End Enum

    Public Enum OperationType As Byte
        All = 0
        ColdKitchen = 1
        WarmKitchen = 2
        Bar = 3
        AirBar = 4
        Other = 5
    End Enum

    Public Enum SearchResultsType As Byte
        ExactMatch = 0
        PartialMatch = 1
    End Enum

    ''' <summary>
    ''' OperationID is 0 for a partial match and the ID of the loaded row for an exact match.
    ''' </summary>
    Public Structure SearchResult
        Public OperationID As Integer
        Public Result As SearchResultsType
    End Structure

    ''' <summary>
    ''' One operation record plus the search text in Search. LoadOperation and FindByBarcode fill
    ''' it; Add, Edit and Delete read it.
    ''' </summary>
    Structure TOperation
        Public ID As Integer
        Public Code, BarCode1, BarCode2, BarCode3, Catalog1, Catalog2, Catalog3, Name As String
        Public Measure1, Measure2 As String
        Public Ratio As Double
        Public PriceIn As Double
        Public PriceOut1 As Double
        Public PriceOut2 As Double
        Public PriceOut3 As Double
        Public PriceOut4 As Double
        Public PriceOut5 As Double
        Public PriceOut6 As Double
        Public PriceOut7 As Double
        Public PriceOut8 As Double
        Public PriceOut9 As Double
        Public PriceOut10 As Double
        Public Qtty, MinQtty, NominalQtty As Double
        Public Description As String
        Public Type As OperationType
        Public IsRecipe As Boolean
        Public TaxGroup As OperationTaxGroup
        Public IsVeryUsed As Boolean
        Public Search As String
        Public GroupID As Integer
    End Structure
    ''' <summary>
    ''' The single current record that Find, LoadOperation and FindByBarcode overwrite and that Add,
    ''' Edit, Delete and PriceOut use.
    ''' </summary>
    Public Operation As TOperation

    ''' <summary>
    ''' When True, Find narrows the view's RowFilter to the matches. When False, Find keeps m_filter
    ''' as the RowFilter and only moves the current row.
    ''' </summary>
    Public bApplyFilter As Boolean

    ''' <summary>
    ''' Expected to be Code, Name, Measure1, PriceIn, PriceOut or Quantity. It selects the view's
    ''' sort string and the key order GetSearchArray builds.
    ''' </summary>
    Public strSortColumn As String

    ''' <summary>
    ''' Eight key values in the fixed order IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut,
    ''' Quantity, ID. GetSearchArray reorders them to match the view's current sort.
    ''' </summary>
    Private SearchArray() As Object = New Object(7) {}
    ''' <summary>
    ''' The extra condition, for example a GroupID term, that the search methods AND onto their own
    ''' RowFilter.
    ''' </summary>
    Private m_filter As String

    Public Sub New()
    End Sub

    Public Property GroupCode() As String
        Get
            Return m_GroupCode
        End Get
        Set(ByVal Value As String)
            m_GroupCode = Value
        End Set
    End Property
    Public Property OperationID() As Integer
        Get
            Return m_OperationID
        End Get
        Set(ByVal Value As Integer)
            m_OperationID = Value
        End Set
    End Property
    Public Property ObjectID() As Long
        Get
            Return m_ObjectID
        End Get
        Set(ByVal Value As Long)
            m_ObjectID = Value
            ' A negative ID is clamped to 0, which LoadOperationsObject treats as "all objects".
            If m_ObjectID < 0 Then
                m_ObjectID = 0
            End If
        End Set
    End Property

    Private m_ObjectID As Long
    ''' <summary>
    ''' Held one above the 0-based group passed to Load, so 0 means no partner group and 1 to 10
    ''' name PriceOut1 to PriceOut10.
    ''' </summary>
    Private m_PartnerPriceGroup As Integer
    Public SelectedOperations As New ArrayList
    Private m_MultipleRowSelection As Boolean
    Private m_GroupCode As String
    Private m_OperationID As Integer

    Public pPriceFormat, pQuantityFormat As String
    Public pInOperation As Boolean

    Public Property Filter() As String
        Get
            Return m_filter
        End Get
        Set(ByVal Value As String)
            ' Only m_filter is stored; the getter returns it, not the view's combined RowFilter.
            m_filter = Value

            ' The RowFilter may hold a search condition followed by a GroupID term. That term is
            ' cut off and the new filter appended. For example, "Name LIKE 'ab%' AND GroupID=3"
            ' with a new filter "GroupID=5" becomes "Name LIKE 'ab%' AND GroupID=5", and
            ' "GroupID=3" alone becomes "GroupID=5".
            If m_Dataview.RowFilter <> "" And m_filter <> "" Then
                Dim n As Integer = m_Dataview.RowFilter.IndexOf(" AND GroupID=")
                If n <> -1 Then
                    m_Dataview.RowFilter = m_Dataview.RowFilter.Substring(0, n)
                End If
                ' Handles a RowFilter that starts with the GroupID term, which leaves an empty
                ' string after the cut.
                n = m_Dataview.RowFilter.IndexOf("GroupID=")
                If n <> -1 Then
                    m_Dataview.RowFilter = m_Dataview.RowFilter.Substring(0, n)
                End If
                If m_Dataview.RowFilter = "" Then
                    m_Dataview.RowFilter = m_filter
                Else
                    m_Dataview.RowFilter = m_Dataview.RowFilter & " AND " & m_filter
                End If
            ElseIf m_Dataview.RowFilter = "" And m_filter <> "" Then
                m_Dataview.RowFilter = m_filter
            ElseIf m_Dataview.RowFilter <> "" And m_filter = "" Then
                Dim n As Integer = m_Dataview.RowFilter.IndexOf(" AND GroupID=")
                If n <> -1 Then
                    m_Dataview.RowFilter = m_Dataview.RowFilter.Substring(0, n)
                End If
                n = m_Dataview.RowFilter.IndexOf("GroupID=")
                If n <> -1 Then
                    m_Dataview.RowFilter = m_Dataview.RowFilter.Substring(0, n)
                End If
            Else
                m_Dataview.RowFilter = ""
            End If
            ' Applied after every change, because of the DataGrid behaviour described at
            ' RefreshRows.
            RefreshRows()
        End Set
    End Property
    Public Shared ReadOnly Property GetPath() As String
        Get
            ' Returns the full file path of the first module of the executing assembly.
            Return System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0).FullyQualifiedName
        End Get
    End Property

    Private Sub OnListChanged(ByVal sender As Object, ByVal args As ListChangedEventArgs) Handles m_Dataview.ListChanged
        ' Reapplies the sort chosen by strSortColumn on every list change. Each sort string starts
        ' with IsVeryUsed and ends with ID, so the full key is unique per row, which DataView.Find
        ' in the search methods relies on. Any other value leaves the sort as it is.
        Select Case strSortColumn
            Case "Code"
                m_Dataview.Sort = "IsVeryUsed, Code, Name, Measure1, PriceIn, PriceOut, Quantity, ID"
            Case "Name"
                m_Dataview.Sort = "IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut, Quantity, ID"
            Case "Measure1"
                m_Dataview.Sort = "IsVeryUsed, Measure1, Name, Code, PriceIn, PriceOut, Quantity, ID"
            Case "PriceIn"
                m_Dataview.Sort = "IsVeryUsed, PriceIn, Name, Code, Measure1, PriceOut, Quantity, ID"
            Case "PriceOut"
                m_Dataview.Sort = "IsVeryUsed, PriceOut, Name, Code, Measure1, PriceIn, Quantity, ID"
            Case "Quantity"
                m_Dataview.Sort = "IsVeryUsed, Quantity, Name, Code, Measure1, PriceIn, PriceOut, ID"
        End Select
    End Sub

    ' Initialising the module
    Public Function Init(ByVal Connection As IDbConnection, Optional ByVal InOperation As Boolean = False) As Boolean
        ' Stores the connection and resets the filter and formats. It opens the connection only if
        ' it is closed, and returns False if opening throws.
        pConnection = Connection
        m_filter = ""
        pInOperation = InOperation

        pPriceFormat = "0"
        pQuantityFormat = "0"

        Try
            If pConnection.State = ConnectionState.Closed Then pConnection.Open()
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ' Operations list
    Public Function Load() As Boolean
        ' Reloads using whatever object, selection mode and partner price group earlier calls left
        ' in the fields.
        Return LoadOperationsObject()
    End Function

    Public Function Load(ByVal MultipleRowSelection As Boolean) As Boolean
        m_MultipleRowSelection = MultipleRowSelection
        Return LoadOperationsObject()
    End Function

    Public Function Load(ByVal ObjectID As Long) As Boolean
        m_ObjectID = ObjectID
        Return LoadOperationsObject()
    End Function

    Public Function Load(ByVal ObjectID As Long, ByVal MultipleRowSelection As Boolean) As Boolean
        m_MultipleRowSelection = MultipleRowSelection
        m_ObjectID = ObjectID
        Return LoadOperationsObject()
    End Function

    Public Function Load(ByVal ObjectID As Long, ByVal MultipleRowSelection As Boolean, ByVal PartnerPriceGroup As Integer) As Boolean
        m_MultipleRowSelection = MultipleRowSelection
        m_ObjectID = ObjectID
        ' The 0-based group is shifted by one. For example, PartnerPriceGroup 2 stores 3, and the
        ' query then takes PriceOut3 as the PriceOut column. The other overloads do not reset this
        ' value.
        m_PartnerPriceGroup = PartnerPriceGroup + 1
        Return LoadOperationsObject()
    End Function

    'Load objects
    Private Function LoadOperationsObject() As Boolean

        ' Builds the list query, loads it into a new DataSet, binds the grid to its default view
        ' and puts the grid back on the row it had. It returns False if any step throws.
        Dim Index As Integer
        Dim strSQL As String
        Select Case m_ObjectID
            ' For all objects, the stock is the sum over every store row of the operation, with
            ' ISNULL giving 0 for operations with no store rows. PriceOut here is PriceOut2.
            Case 0
                strSQL = "  SELECT Operations.ID, Operations.Code, Operations.Name, Operations.Barcode1, Operations.Barcode2, Operations.Barcode3,"
                strSQL = strSQL & " Operations.Measure1, Operations.Measure2, Operations.Catalog1, Operations.Catalog2, Operations.Catalog3,"
                strSQL = strSQL & " Operations.Ratio, Operations.PriceIn, Operations.PriceOut2 AS PriceOut, Operations.MinQtty, Operations.NormalQtty,"
                strSQL = strSQL & " Operations.PriceOut1, Operations.PriceOut2, Operations.PriceOut3, Operations.PriceOut4, Operations.PriceOut5,"
                strSQL = strSQL & " Operations.PriceOut6, Operations.PriceOut7, Operations.PriceOut8, Operations.PriceOut9, Operations.PriceOut10,"
                strSQL = strSQL & " Operations.Description, Operations.Type, Operations.IsRecipe, Operations.TaxGroup, Operations.IsVeryUsed, Operations.GroupID,"
                strSQL = strSQL & " ISNULL(SUM(Qtty),0) AS Quantity"
                strSQL = strSQL & " FROM Operations"
                strSQL = strSQL & " LEFT JOIN store ON Operations.ID = store.OperationID"
                strSQL = strSQL & " GROUP BY Operations.ID, Operations.Code, Operations.Name, Operations.Barcode1, Operations.Barcode2, Operations.Barcode3,"
                strSQL = strSQL & " Operations.Measure1, Operations.Measure2, Operations.Catalog1, Operations.Catalog2, Operations.Catalog3,"
                strSQL = strSQL & " Operations.PriceOut1, Operations.PriceOut2, Operations.PriceOut3, Operations.PriceOut4, Operations.PriceOut5,"
                strSQL = strSQL & " Operations.PriceOut6, Operations.PriceOut7, Operations.PriceOut8, Operations.PriceOut9, Operations.PriceOut10,"
                strSQL = strSQL & " Operations.Ratio, Operations.PriceIn, Operations.PriceOut1, Operations.MinQtty, Operations.NormalQtty,"
                strSQL = strSQL & " Operations.Description, Operations.Type, Operations.IsRecipe, Operations.TaxGroup, Operations.IsVeryUsed, Operations.GroupID"
            ' For one object, the LEFT JOINs keep every operation. The CASE counts only that
            ' object's store rows, so an operation with stock only elsewhere, or none at all, gets
            ' Quantity 0.
            Case Else
                If m_PartnerPriceGroup = 0 Then
                    strSQL = "  SELECT Operations.ID, Operations.Code, Operations.Name, Operations.Barcode1, Operations.Barcode2, Operations.Barcode3,"
                    strSQL = strSQL & " Operations.Measure1, Operations.Measure2, Operations.Catalog1, Operations.Catalog2, Operations.Catalog3,"
                    strSQL = strSQL & " Operations.Ratio, Operations.PriceIn, Operations.PriceOut1 AS PriceOut, Operations.MinQtty, Operations.NormalQtty,"
                    strSQL = strSQL & " Operations.PriceOut1, Operations.PriceOut2, Operations.PriceOut3, Operations.PriceOut4, Operations.PriceOut5,"
                    strSQL = strSQL & " Operations.PriceOut6, Operations.PriceOut7, Operations.PriceOut8, Operations.PriceOut9, Operations.PriceOut10,"
                    strSQL = strSQL & " Operations.Description, Operations.Type, Operations.IsRecipe, Operations.TaxGroup, Operations.IsVeryUsed, Operations.GroupID,"
                    strSQL = strSQL & " SUM(CASE objects.ID WHEN " & m_ObjectID & " THEN Qtty ELSE 0 END) AS Quantity"
                    strSQL = strSQL & " FROM ((Operations"
                    strSQL = strSQL & " LEFT JOIN store ON Operations.ID = store.OperationID) LEFT JOIN objects ON store.ObjectID = objects.ID)"
                    strSQL = strSQL & " GROUP BY Operations.ID, Operations.Code, Operations.Name, Operations.Barcode1, Operations.Barcode2, Operations.Barcode3,"
                    strSQL = strSQL & " Operations.Measure1, Operations.Measure2, Operations.Catalog1, Operations.Catalog2, Operations.Catalog3,"
                    strSQL = strSQL & " Operations.PriceOut1, Operations.PriceOut2, Operations.PriceOut3, Operations.PriceOut4, Operations.PriceOut5,"
                    strSQL = strSQL & " Operations.PriceOut6, Operations.PriceOut7, Operations.PriceOut8, Operations.PriceOut9, Operations.PriceOut10,"
                    strSQL = strSQL & " Operations.Ratio, Operations.PriceIn, Operations.PriceOut1, Operations.MinQtty, Operations.NormalQtty,"
                    strSQL = strSQL & " Operations.Description, Operations.Type, Operations.IsRecipe, Operations.TaxGroup, Operations.IsVeryUsed, Operations.GroupID"
                Else
                    strSQL = "  SELECT Operations.ID, Operations.Code, Operations.Name, Operations.Barcode1, Operations.Barcode2, Operations.Barcode3, "
                    strSQL = strSQL & " Operations.Measure1, Operations.Measure2, Operations.Catalog1, Operations.Catalog2, Operations.Catalog3, "
                    ' With a partner group n from 1 to 10, column PriceOutn is returned under the
                    ' name PriceOut, which the sort strings and grid use.
                    strSQL = strSQL & " Operations.Ratio, Operations.PriceIn, Operations.PriceOut" & m_PartnerPriceGroup.ToString & " AS PriceOut, Operations.MinQtty, Operations.NormalQtty, "
                    strSQL = strSQL & " Operations.PriceOut1, Operations.PriceOut2, Operations.PriceOut3, Operations.PriceOut4, Operations.PriceOut5, "
                    strSQL = strSQL & " Operations.PriceOut6, Operations.PriceOut7, Operations.PriceOut8, Operations.PriceOut9, Operations.PriceOut10, "
                    strSQL = strSQL & " Operations.Description, Operations.Type, Operations.IsRecipe, Operations.TaxGroup, Operations.IsVeryUsed, Operations.GroupID, "
                    strSQL = strSQL & " SUM(CASE objects.ID WHEN " & m_ObjectID & " THEN Qtty ELSE 0 END) AS Quantity "
                    strSQL = strSQL & " FROM ((Operations"
                    strSQL = strSQL & " LEFT JOIN store ON Operations.ID = store.OperationID) LEFT JOIN objects ON store.ObjectID = objects.ID)"
                    strSQL = strSQL & " GROUP BY Operations.ID, Operations.Code, Operations.Name, Operations.Barcode1, Operations.Barcode2, Operations.Barcode3,"
                    strSQL = strSQL & " Operations.Measure1, Operations.Measure2, Operations.Catalog1, Operations.Catalog2, Operations.Catalog3,"
                    strSQL = strSQL & " Operations.PriceOut1, Operations.PriceOut2, Operations.PriceOut3, Operations.PriceOut4, Operations.PriceOut5,"
                    strSQL = strSQL & " Operations.PriceOut6, Operations.PriceOut7, Operations.PriceOut8, Operations.PriceOut9, Operations.PriceOut10,"
                    strSQL = strSQL & " Operations.Ratio, Operations.PriceIn, Operations.PriceOut1, Operations.MinQtty, Operations.NormalQtty,"
                    strSQL = strSQL & " Operations.Description, Operations.Type, Operations.IsRecipe, Operations.TaxGroup, Operations.IsVeryUsed, Operations.GroupID"
                End If
        End Select

        Try
            ' A position of 0 leaves Index at 0, which later means no position is restored.
            If Not IsNothing(Cm) Then
                If Cm.Position <> 0 Then
                    Index = Cm.Position
                End If
            End If
            ' Each load uses a fresh DataSet, so the view it yields starts with an empty Sort and
            ' RowFilter.
            m_Dataset = New DataSet
            m_Dataset.Load(CreateCommand(strSQL).ExecuteReader, LoadOption.OverwriteChanges, "Operations")
            m_Dataview = m_Dataset.Tables("Operations").DefaultView
            ' On the first load the sort defaults to Name, and the sort combo is set to index 1.
            ' Find uses index 0 for Code and 1 for Name in the same way.
            If strSortColumn = "" Then
                strSortColumn = "Name"
                m_OperationsForm.cbSort.SelectedIndex = 1
                m_Dataview.Sort = "IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut, Quantity, ID"
            ElseIf m_Dataview.Sort = "" Then
                Select Case strSortColumn
                    Case "Code"
                        m_Dataview.Sort = "IsVeryUsed, Code, Name, Measure1, PriceIn, PriceOut, Quantity, ID"
                    Case "Name"
                        m_Dataview.Sort = "IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut, Quantity, ID"
                    Case "Measure1"
                        m_Dataview.Sort = "IsVeryUsed, Measure1, Name, Code, PriceIn, PriceOut, Quantity, ID"
                    Case "PriceIn"
                        m_Dataview.Sort = "IsVeryUsed, PriceIn, Name, Code, Measure1, PriceOut, Quantity, ID"
                    Case "PriceOut"
                        m_Dataview.Sort = "IsVeryUsed, PriceOut, Name, Code, Measure1, PriceIn, Quantity, ID"
                    Case "Quantity"
                        m_Dataview.Sort = "IsVeryUsed, Quantity, Name, Code, Measure1, PriceIn, PriceOut, ID"
                End Select
            End If
            ' Only m_filter is reapplied, so a search condition that was in the old RowFilter is
            ' dropped on reload.
            If Filter <> "" Then
                m_Dataview.RowFilter = Filter
            End If

            ' Mono's DataGrid keeps its row selection when its data changes, and fails later on selected
            ' rows that are gone: the rows are unselected while they are still there.
            If Not IsNothing(m_OperationsForm.dgView.DataSource) Then
                Try
                    For i As Integer = 0 To CType(m_OperationsForm.dgView.DataSource, DataView).Count - 1
                        m_OperationsForm.dgView.UnSelect(i)
                    Next
                Catch ex As IndexOutOfRangeException
                End Try
            End If
            ' The handle is kept before the CurrencyManager is taken, so that setting its Position
            ' takes effect in the grid.
            m_OperationsForm.dgView.DataSource = m_Dataview
            KeepGridHandle()
            Cm = m_OperationsForm.dgView.BindingContext.Item(m_Dataview)

            ' Restores the row index the grid had before the reload. The index is not matched to
            ' the same operation.
            If Index <> 0 Then Cm.Position = Index
        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function


    Public Function ShowPriceForm(ByVal Statusbar As Object) As DialogResult
        ' Shows the price form modally and returns its dialog result.
        Return m_OperationsPriceForm.ShowDialog()
    End Function

    ' A command on the module's connection, its values given as @p0, @p1, ...
    Public Function CreateCommand(ByVal strSQL As String, ByVal ParamArray Values() As Object) As IDbCommand
        ' Values are bound by position: the i-th value becomes parameter @pi. Add and Edit pass
        ' eleven values for @p0 to @p10, and FindByBarcode passes one value that its SQL uses six
        ' times as @p0.
        Dim Command As IDbCommand = pConnection.CreateCommand
        Command.CommandText = strSQL
        For i As Integer = 0 To Values.Length - 1
            Dim Parameter As IDbDataParameter = Command.CreateParameter
            Parameter.ParameterName = "@p" & i.ToString
            Parameter.Value = Values(i)
            Command.Parameters.Add(Parameter)
        Next
        Return Command
    End Function

    ' Showing the form
    Public Function ShowForm() As DialogResult
        Try
            ' After the dialog closes, the grid's handle is created again so later position
            ' changes still reach it. Any exception gives Cancel.
            m_OperationsForm.ShowDialog()
            KeepGridHandle()
            Return (m_OperationsForm.FormResult)
        Catch ex As Exception
            Return DialogResult.Cancel
        End Try
    End Function

    ' Fills a groups tree from OperationsGroups. The root, Tag "000", stands for no group; each
    ' group sits under the group whose code is its own less the last three digits. A node's Tag is
    ' its code and its Name the group's ID (-1 for the root). The nodes whose codes are in Expanded
    ' are expanded, and the one whose code is Selected is selected (the root when there is none).
    Public Sub LoadGroups(ByVal Tree As TreeView, ByVal Expanded As ArrayList, ByVal Selected As String)
        ' Maps each code to its tree node. ORDER BY Code makes a parent's shorter code come before
        ' its children's, so the parent is in the table when a child looks it up. For example,
        ' "001" hangs under the root through the "" key, and "001002" hangs under "001".
        Dim Nodes As New Hashtable
        Dim Code As String
        Tree.Nodes.Clear()
        Nodes("") = Tree.Nodes.Add("-1", Rm.GetString("strNoGroup"))
        Nodes("").Tag = "000"
        Nodes("000") = Nodes("")
        Dim Reader As IDataReader = CreateCommand("SELECT ID, Code, Name FROM OperationsGroups ORDER BY Code").ExecuteReader
        While Reader.Read
            Code = Reader("Code").ToString
            Nodes(Code) = Nodes(Code.Substring(0, Code.Length - 3)).Nodes.Add(Reader("ID").ToString, Reader("Name").ToString)
            Nodes(Code).Tag = Code
        End While
        Reader.Close()
        ' Iterates a copy, so changes to Expanded made while nodes expand do not disturb the loop.
        For Each Code In New ArrayList(Expanded)
            If Nodes.Contains(Code) Then Nodes(Code).Expand()
        Next
        ' An unknown Selected code gives Nothing from the table, and the root is selected instead.
        Tree.SelectedNode = If(Nodes(Selected), Nodes(""))
    End Sub

    ' Mono's DataGrid fails when a filter brings rows back into an empty view: it takes the new
    ' position before its rows, and from then on keeps its current cell. So after each filter change
    ' the grid takes cells again and is told of the rows.
    Private Shared ReadOnly SettingCurrentCell As Reflection.FieldInfo = GetType(DataGrid).GetField("setting_current_cell", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
    Private Sub RefreshRows()
        ' SettingCurrentCell is Nothing where DataGrid has no such private field. In that case
        ' only the CurrencyManager is refreshed.
        If Not IsNothing(SettingCurrentCell) Then SettingCurrentCell.SetValue(m_OperationsForm.dgView, False)
        If Not IsNothing(Cm) Then Cm.Refresh()
    End Sub

    ' Mono's DataGrid takes a new position only while it has a window handle, which it loses
    ' when the window closes.
    Private Sub KeepGridHandle()
        ' Reading Handle forces the window handle to be created; the ToInt32 result is discarded.
        If Not m_OperationsForm.dgView.IsHandleCreated Then m_OperationsForm.dgView.Handle.ToInt32()
    End Sub

    ' Sort grid by string
    Public Sub SortGridByString(ByVal SortString As String)
        ' strSortColumn is left unchanged. GetSearchArray keeps building keys in that column's
        ' order, so Find by ID and FindInternal look rows up with that order.
        m_Dataview.Sort = SortString
    End Sub


    ' Adding new object
    Public Function Add() As Boolean
        ' Text fields go in as @p0 to @p10 parameters. Numbers, enums and flags are written into
        ' the SQL text. On success the list is reloaded; if either statement throws, False is
        ' returned without a reload.
        Dim Result As Integer
        Dim strSQL As String = "INSERT INTO Operations (Code, Name, Barcode1, Barcode2, Barcode3, "
        strSQL = strSQL & " Catalog1, Catalog2, Catalog3, Measure1, Measure2, Ratio, "
        strSQL = strSQL & " PriceIn, PriceOut1, PriceOut2, PriceOut3, PriceOut4, PriceOut5, "
        strSQL = strSQL & " PriceOut6, PriceOut7, PriceOut8, PriceOut9, PriceOut10, MinQtty, NormalQtty, Description, "
        strSQL = strSQL & " Type, IsRecipe, TaxGroup, IsVeryUsed,GroupID) VALUES ("
        strSQL = strSQL & "@p0, "
        strSQL = strSQL & "@p1, "
        strSQL = strSQL & "@p2, "
        strSQL = strSQL & "@p3, "
        strSQL = strSQL & "@p4, "
        strSQL = strSQL & "@p5, "
        strSQL = strSQL & "@p6, "
        strSQL = strSQL & "@p7, "
        strSQL = strSQL & "@p8, "
        strSQL = strSQL & "@p9, "
        strSQL = strSQL & Operation.Ratio & ", "
        strSQL = strSQL & Operation.PriceIn & ", "
        strSQL = strSQL & Operation.PriceOut1 & ", "
        strSQL = strSQL & Operation.PriceOut2 & ", "
        strSQL = strSQL & Operation.PriceOut3 & ", "
        strSQL = strSQL & Operation.PriceOut4 & ", "
        strSQL = strSQL & Operation.PriceOut5 & ", "
        strSQL = strSQL & Operation.PriceOut6 & ", "
        strSQL = strSQL & Operation.PriceOut7 & ", "
        strSQL = strSQL & Operation.PriceOut8 & ", "
        strSQL = strSQL & Operation.PriceOut9 & ", "
        strSQL = strSQL & Operation.PriceOut10 & ", "
        strSQL = strSQL & Operation.MinQtty & ", "
        strSQL = strSQL & Operation.NominalQtty & ", "
        strSQL = strSQL & "@p10, "
        strSQL = strSQL & CStr(Operation.Type) & ", "
        ' In VB, CInt(True) is -1, so a set flag is written as -1 and a clear one as 0.
        strSQL = strSQL & CInt(Operation.IsRecipe).ToString & ", "
        strSQL = strSQL & CStr(Operation.TaxGroup) & ", "
        strSQL = strSQL & CInt(Operation.IsVeryUsed).ToString & ", "
        strSQL = strSQL & CStr(Operation.GroupID) & ")"

        Try
            CreateCommand(strSQL, Operation.Code, Operation.Name, Operation.BarCode1, Operation.BarCode2, Operation.BarCode3, Operation.Catalog1, Operation.Catalog2, Operation.Catalog3, Operation.Measure1, Operation.Measure2, Operation.Description).ExecuteNonQuery()
            ' The new row's ID is read back as the largest ID in the table and stored in
            ' Operation.ID.
            Result = CInt(CreateCommand("SELECT MAX(ID) FROM Operations").ExecuteScalar)
        Catch ex As Exception
            Return False
        End Try

        Operation.ID = Result

        Load()

        Return True

    End Function

    ' Edit an object
    Public Function Edit() As Boolean

        ' Updates the codes, names, measures, ratio, quantities, description, type, flags and
        ' group of the row with Operation.ID. PriceIn and PriceOut1 to PriceOut10 are not in this
        ' statement and keep their stored values.
        Dim strSQL As String = "UPDATE Operations SET "
        strSQL = strSQL & " Code = @p0, "
        strSQL = strSQL & " Name = @p1, "
        strSQL = strSQL & " BarCode1 = @p2, "
        strSQL = strSQL & " BarCode2 = @p3, "
        strSQL = strSQL & " BarCode3 = @p4, "
        strSQL = strSQL & " Catalog1 = @p5, "
        strSQL = strSQL & " Catalog2 = @p6, "
        strSQL = strSQL & " Catalog3 = @p7, "
        strSQL = strSQL & " Measure1 = @p8, "
        strSQL = strSQL & " Measure2 = @p9, "
        strSQL = strSQL & " Ratio = " & Operation.Ratio & ", "
        strSQL = strSQL & " MinQtty = " & Operation.MinQtty & ", "
        strSQL = strSQL & " NormalQtty = " & Operation.NominalQtty & ", "
        strSQL = strSQL & " Description = @p10, "
        strSQL = strSQL & " Type = " & CStr(Operation.Type) & ", "
        strSQL = strSQL & " IsRecipe = " & CInt(Operation.IsRecipe).ToString & ", "
        strSQL = strSQL & " TaxGroup = " & CStr(Operation.TaxGroup) & ", "
        strSQL = strSQL & " IsVeryUsed = " & CInt(Operation.IsVeryUsed).ToString & ", "
        strSQL = strSQL & " GroupID = " & CStr(Operation.GroupID)
        strSQL = strSQL & " WHERE ID = " & Operation.ID

        Try
            CreateCommand(strSQL, Operation.Code, Operation.Name, Operation.BarCode1, Operation.BarCode2, Operation.BarCode3, Operation.Catalog1, Operation.Catalog2, Operation.Catalog3, Operation.Measure1, Operation.Measure2, Operation.Description).ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try

        Load()

        Return True

    End Function

    Public Sub ChangeOperationGroup(ByVal OperationID As Integer, ByVal groupID As Integer)
        Dim strSQL As String = "UPDATE Operations SET "
        ' Moves one operation to another group by ID. If the update throws, it returns without
        ' reloading.
        strSQL = strSQL & " GroupID = " & CStr(groupID)
        strSQL = strSQL & " WHERE ID = " & OperationID
        Try
            CreateCommand(strSQL).ExecuteNonQuery()
        Catch ex As Exception
            Return
        End Try

        Load()

        Return
    End Sub

    ' Delete an object
    Public Function Delete() As Boolean

        ' The operation row is deleted first and its store rows second. If the second statement
        ' throws, False is returned with the operation row already deleted and without a reload.
        Dim strSQL As String = "DELETE FROM Operations WHERE ID = " & Operation.ID

        Try
            CreateCommand(strSQL).ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try

        strSQL = "DELETE FROM store WHERE OperationID = " & Operation.ID

        Try
            CreateCommand(strSQL).ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try

        Load()

        Return True

    End Function

    ' Checking if the current operation is used
    Public Function IsUsed() As Boolean

        Dim Result As Long

        Try
            Dim strSQL As String = " SELECT TOP 1 ID FROM operations "
            strSQL = strSQL & " WHERE OperationID = " & Operation.ID
            ' ExecuteScalar gives Nothing when no row matches, and CLng(Nothing) is 0, so no match
            ' returns False. Any exception also returns False.
            Result = CLng(CreateCommand(strSQL).ExecuteScalar)
            If Result > 0 Then Return True
        Catch ex As Exception
            Return False
        End Try

        Return False

    End Function

    ' Validating and correcting the entry data
    Public Sub Validate()
        Try
            ' In VB, Nothing = "" is True, so both empty and Nothing text fields become a single
            ' space.
            If Operation.Code = "" Then Operation.Code = " "
            If Operation.Name = "" Then Operation.Name = " "
            If Operation.BarCode1 = "" Then Operation.BarCode1 = " "
            If Operation.BarCode2 = "" Then Operation.BarCode2 = " "
            If Operation.BarCode3 = "" Then Operation.BarCode3 = " "
            If Operation.Catalog1 = "" Then Operation.Catalog1 = " "
            If Operation.Catalog2 = "" Then Operation.Catalog2 = " "
            If Operation.Catalog3 = "" Then Operation.Catalog3 = " "
            If Operation.Measure1 = "" Then Operation.Measure1 = " "
            If Operation.Measure2 = "" Then Operation.Measure2 = " "
            If Operation.Description = "" Then Operation.Description = " "
        Catch ex As Exception
        End Try
    End Sub

    ' Loading one object
    Public Sub LoadOperation(ByVal RecordIndex As Integer)

        ' Copies one row of the current view into Operation, including the computed Quantity into
        ' Qtty. An InvalidCastException, such as a DBNull in a numeric column, stops the copy at
        ' that field. Fields before it then hold the new row's values and fields after it keep the
        ' previous record's values.
        If RecordIndex > m_Dataview.Count Or m_Dataview.Count = 0 Then Exit Sub

        Try
            Operation.ID = CInt(m_Dataview(RecordIndex)("ID"))
            Operation.Code = m_Dataview(RecordIndex)("Code").ToString
            Operation.Name = m_Dataview(RecordIndex)("Name").ToString
            Operation.BarCode1 = m_Dataview(RecordIndex)("BarCode1").ToString
            Operation.BarCode2 = m_Dataview(RecordIndex)("BarCode2").ToString
            Operation.BarCode3 = m_Dataview(RecordIndex)("BarCode3").ToString
            Operation.Catalog1 = m_Dataview(RecordIndex)("Catalog1").ToString
            Operation.Catalog2 = m_Dataview(RecordIndex)("Catalog2").ToString
            Operation.Catalog3 = m_Dataview(RecordIndex)("Catalog3").ToString
            Operation.Measure1 = m_Dataview(RecordIndex)("Measure1").ToString
            Operation.Measure2 = m_Dataview(RecordIndex)("Measure2").ToString
            Operation.Ratio = CDbl(m_Dataview(RecordIndex)("Ratio"))
            Operation.PriceIn = CDbl(m_Dataview(RecordIndex)("PriceIn"))
            Operation.PriceOut1 = CDbl(m_Dataview(RecordIndex)("PriceOut1"))
            Operation.PriceOut2 = CDbl(m_Dataview(RecordIndex)("PriceOut2"))
            Operation.PriceOut3 = CDbl(m_Dataview(RecordIndex)("PriceOut3"))
            Operation.PriceOut4 = CDbl(m_Dataview(RecordIndex)("PriceOut4"))
            Operation.PriceOut5 = CDbl(m_Dataview(RecordIndex)("PriceOut5"))
            Operation.PriceOut6 = CDbl(m_Dataview(RecordIndex)("PriceOut6"))
            Operation.PriceOut7 = CDbl(m_Dataview(RecordIndex)("PriceOut7"))
            Operation.PriceOut8 = CDbl(m_Dataview(RecordIndex)("PriceOut8"))
            Operation.PriceOut9 = CDbl(m_Dataview(RecordIndex)("PriceOut9"))
            Operation.PriceOut10 = CDbl(m_Dataview(RecordIndex)("PriceOut10"))
            Operation.MinQtty = CDbl(m_Dataview(RecordIndex)("MinQtty"))
            Operation.NominalQtty = CDbl(m_Dataview(RecordIndex)("NormalQtty"))
            Operation.Description = m_Dataview(RecordIndex)("Description").ToString
            Operation.Type = CByte(m_Dataview(RecordIndex)("Type"))
            Operation.IsRecipe = CBool(m_Dataview(RecordIndex)("IsRecipe"))
            Operation.TaxGroup = CByte(m_Dataview(RecordIndex)("TaxGroup"))
            Operation.IsVeryUsed = CBool(m_Dataview(RecordIndex)("IsVeryUsed"))
            Operation.GroupID = CInt(m_Dataview(RecordIndex)("GroupID"))
            Operation.Qtty = CDbl(m_Dataview(RecordIndex)("Quantity"))
        Catch ex As InvalidCastException
        End Try

    End Sub

    Public Function Find() As SearchResult

        ' A numeric search goes by Code. Any other text first tries a Code prefix and, without an
        ' exact hit, goes by Name. With bApplyFilter the view is narrowed to the matches and its
        ' first row loaded; without it the filter stays m_filter and FindInternal moves to the
        ' first match.
        If IsNumeric(Operation.Search) Then

            strSortColumn = "Code"
            m_Dataview.Sort = "IsVeryUsed, Code, Name, Measure1, PriceIn, PriceOut, Quantity, ID"
            m_OperationsForm.cbSort.SelectedIndex = 0

            If bApplyFilter Then
                ' For example, Search "12" with m_filter "GroupID=5" gives "Code LIKE '12%' AND
                ' GroupID=5". The result is exact only if the first row's code is exactly "12".
                m_Dataview.RowFilter = "Code LIKE '" & Operation.Search & "%'"
                If m_filter <> "" Then m_Dataview.RowFilter = m_Dataview.RowFilter & " AND " & m_filter
                If m_Dataview.Count > 0 Then
                    If m_Dataview(0)("Code").ToString = Operation.Search Then
                        Return ReturnResult(SearchResultsType.ExactMatch)
                    End If
                End If
                Return ReturnResult(SearchResultsType.PartialMatch)
            Else
                If m_filter <> "" Then
                    m_Dataview.RowFilter = m_filter
                Else
                    m_Dataview.RowFilter = ""
                End If
                Return FindInternal("Code")
            End If

        Else

            ' This can already move the current row to a row whose code starts with the text. That
            ' position stays if the Name search below finds nothing in place of it.
            Dim Res As SearchResult = FindInternal("Code")
            If Res.Result = SearchResultsType.ExactMatch Then Return Res

            strSortColumn = "Name"
            m_Dataview.Sort = "IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut, Quantity, ID"
            m_OperationsForm.cbSort.SelectedIndex = 1

            If bApplyFilter Then
                If Operation.Search.Length > 0 Then
                    ' A leading tilde makes the Name match anywhere in the name rather than at its
                    ' start.
                    If Operation.Search.Substring(0, 1) = "~" Then
                        ' Single quotes are doubled because the search text is placed inside a
                        ' quoted literal in a DataView filter expression.
                        m_Dataview.RowFilter = "Name LIKE '%" & Replace(Operation.Search.Substring(1), "'", "''") & "%'"
                        If m_filter <> "" Then m_Dataview.RowFilter = m_Dataview.RowFilter & " AND " & m_filter
                        If m_Dataview.Count > 0 Then
                            If m_Dataview(0)("Name").ToString = Operation.Search Then
                                Return ReturnResult(SearchResultsType.ExactMatch)
                            End If
                        End If
                        Return ReturnResult(SearchResultsType.PartialMatch)
                    End If
                End If
                m_Dataview.RowFilter = "Name LIKE '" & Replace(Operation.Search, "'", "''") & "%'"
                If m_filter <> "" Then m_Dataview.RowFilter = m_Dataview.RowFilter & " AND " & m_filter
                If m_Dataview.Count > 0 Then
                    If m_Dataview(0)("Name").ToString = Operation.Search Then
                        Return ReturnResult(SearchResultsType.ExactMatch)
                    End If
                End If
                Return ReturnResult(SearchResultsType.PartialMatch)
            Else
                If m_filter <> "" Then
                    m_Dataview.RowFilter = m_filter
                Else
                    m_Dataview.RowFilter = ""
                End If
                Return FindInternal("Name")
            End If

        End If

    End Function

    ' Finding next, matching the search criteria
    Public Function Find(ByVal strSearch As String) As SearchResult
        ' Sets the search text and runs Find with the current bApplyFilter.
        Operation.Search = strSearch
        Return Find()
    End Function

    Public Function Find(ByVal bFilter As Boolean) As SearchResult
        bApplyFilter = bFilter
        Return Find()
    End Function

    Public Function Find(ByVal strSearch As String, ByVal bFilter As Boolean) As SearchResult
        Operation.Search = strSearch
        bApplyFilter = bFilter
        Return Find()
    End Function

    Public Function Find(ByVal strSearch As String, ByVal bFilter As Boolean, ByVal bNoChangeSort As Boolean) As SearchResult
        Operation.Search = strSearch
        bApplyFilter = bFilter
        If bNoChangeSort Then
            ' Only the view's sort string is saved and put back. strSortColumn and the sort combo
            ' keep the values Find gave them.
            Dim sort As String = m_Dataview.Sort
            Find = Find()
            m_Dataview.Sort = sort
        Else
            Return Find()
        End If
    End Function

    Public Function Find(ByVal bGroupPos As Boolean, ByVal strSearch As String) As SearchResult
        Dim Result As SearchResult
        ' Clears both the stored filter and the view filter before searching. An empty search
        ' returns a partial result with OperationID 0 and leaves the row position as it was.
        Result.Result = SearchResultsType.PartialMatch

        m_filter = ""
        m_Dataview.RowFilter = ""

        If strSearch = "" Then Return Result
        Result = Find(strSearch)
        ' With bGroupPos, the ID of the record Find loaded is copied into the OperationID
        ' property.
        If bGroupPos Then OperationID = Operation.ID
        Return Result
    End Function

    Public Function Find(ByVal ID As Integer) As SearchResult

        Dim RowIndex As Integer
        Dim DataView As New DataView(m_Dataview.Table)
        DataView.Sort = m_Dataview.Sort
        Dim Result As SearchResult
        Result.OperationID = 0
        Result.Result = SearchResultsType.PartialMatch
        If m_filter <> "" Then
            DataView.RowFilter = "ID = " & ID.ToString & " AND " & m_filter
        Else
            DataView.RowFilter = "ID = " & ID.ToString
        End If

        If DataView.Count > 0 Then

            SearchArray(0) = DataView(0)("IsVeryUsed")
            SearchArray(1) = DataView(0)("Name")
            SearchArray(2) = DataView(0)("Code")
            SearchArray(3) = DataView(0)("Measure1")
            SearchArray(4) = DataView(0)("PriceIn")
            SearchArray(5) = DataView(0)("PriceOut")
            SearchArray(6) = DataView(0)("Quantity")
            SearchArray(7) = DataView(0)("ID")

            ' DataView.Find needs one value per sort column, which is why all eight key values are
            ' supplied. It returns -1 when the row is not in the view's current filter.
            RowIndex = m_Dataview.Find(GetSearchArray)

            If RowIndex <= DataView.Table.Rows.Count And RowIndex >= 0 Then Return ReturnResult(SearchResultsType.ExactMatch, RowIndex)

            ' The first lookup can fail when the view still holds a search condition. The
            ' RowFilter is reset to m_filter alone and the lookup repeated.
            If m_filter <> "" Then
                m_Dataview.RowFilter = m_filter
            Else
                m_Dataview.RowFilter = ""
            End If

            RowIndex = m_Dataview.Find(GetSearchArray)

            If RowIndex <= m_Dataview.Table.Rows.Count And RowIndex >= 0 Then
                Return ReturnResult(SearchResultsType.ExactMatch, RowIndex)
            End If

        End If

        Return Result

    End Function


    ''' <summary>
    ''' Takes the first row, in sort order, whose FindColumn starts with the search text, locates it
    ''' in m_Dataview and moves the grid there. It does not change m_Dataview's RowFilter. If that
    ''' row is outside the view's current filter, Find returns -1 and the result is partial with
    ''' OperationID 0.
    ''' </summary>
    Private Function FindInternal(ByVal FindColumn As String) As SearchResult
        Dim RowIndex As Integer
        Dim DataView As New DataView(m_Dataview.Table)
        DataView.Sort = m_Dataview.Sort
        If IsNumeric(Operation.Search) Then
            ' For a numeric search the helper view ignores IsVeryUsed, so its first row is the
            ' lowest matching code whatever that flag holds. The lookup in m_Dataview still uses
            ' all eight keys.
            DataView.Sort = DataView.Sort.Replace("IsVeryUsed,", "")
        End If

        Dim Result As SearchResult
        Result.OperationID = 0
        Result.Result = SearchResultsType.PartialMatch
        If m_filter <> "" Then
            DataView.RowFilter = FindColumn & " LIKE '" & Replace(Operation.Search, "'", "''") & "%' AND " & m_filter
        Else
            DataView.RowFilter = FindColumn & " LIKE '" & Replace(Operation.Search, "'", "''") & "%'"
        End If

        If DataView.Count > 0 Then

            SearchArray(0) = DataView(0)("IsVeryUsed")
            SearchArray(1) = DataView(0)("Name")
            SearchArray(2) = DataView(0)("Code")
            SearchArray(3) = DataView(0)("Measure1")
            SearchArray(4) = DataView(0)("PriceIn")
            SearchArray(5) = DataView(0)("PriceOut")
            SearchArray(6) = DataView(0)("Quantity")
            SearchArray(7) = DataView(0)("ID")

            RowIndex = m_Dataview.Find(GetSearchArray)
            If RowIndex <= m_Dataview.Table.Rows.Count And RowIndex >= 0 Then

                Cm.Position = RowIndex

                ' The match is exact when the name equals the text exactly, or the code equals it
                ' ignoring case. For example, "a1" matches the code "A1".
                If Operation.Search <> "" And (m_Dataview(RowIndex)("Name").ToString = Operation.Search Or m_Dataview(RowIndex)("Code").ToString.ToLower = Operation.Search.ToLower) Then
                    Return ReturnResult(SearchResultsType.ExactMatch, RowIndex)
                End If
                Return ReturnResult(SearchResultsType.PartialMatch, RowIndex)

            End If
        End If

        Return Result

    End Function

    ' Get valid search array
    Private Function GetSearchArray() As Object()
        ' Puts the key values in the order of the sort string for strSortColumn. For Code that is
        ' IsVeryUsed, Code, Name, Measure1, PriceIn, PriceOut, Quantity, ID, taken as slots 0, 2,
        ' 1, 3, 4, 5, 6, 7.
        Select Case strSortColumn
            Case "Code"
                Return New Object() {SearchArray(0), SearchArray(2), SearchArray(1), SearchArray(3), SearchArray(4), SearchArray(5), SearchArray(6), SearchArray(7)}
            Case "Name"
                Return New Object() {SearchArray(0), SearchArray(1), SearchArray(2), SearchArray(3), SearchArray(4), SearchArray(5), SearchArray(6), SearchArray(7)}
            Case "Measure1"
                Return New Object() {SearchArray(0), SearchArray(3), SearchArray(1), SearchArray(2), SearchArray(4), SearchArray(5), SearchArray(6), SearchArray(7)}
            Case "PriceIn"
                Return New Object() {SearchArray(0), SearchArray(4), SearchArray(1), SearchArray(2), SearchArray(3), SearchArray(5), SearchArray(6), SearchArray(7)}
            Case "PriceOut"
                Return New Object() {SearchArray(0), SearchArray(5), SearchArray(1), SearchArray(2), SearchArray(3), SearchArray(4), SearchArray(6), SearchArray(7)}
            Case "Quantity"
                Return New Object() {SearchArray(0), SearchArray(6), SearchArray(1), SearchArray(2), SearchArray(3), SearchArray(4), SearchArray(5), SearchArray(7)}
        End Select
    End Function
    Private Function ReturnResult(ByVal Match As SearchResultsType) As SearchResult
        ' The rows are refreshed first so the grid sees a changed RowFilter. The row at the first
        ' position is then made current and loaded into Operation. If the view is empty,
        ' LoadOperation leaves Operation unchanged.
        RefreshRows()
        Cm.Position = 0
        LoadOperation(0)
        Dim Result As SearchResult

        If Match = SearchResultsType.PartialMatch Then
            Result.OperationID = 0
            Result.Result = SearchResultsType.PartialMatch
            Return Result
        Else
            Result.OperationID = Operation.ID
            Result.Result = SearchResultsType.ExactMatch
            Return Result
        End If
    End Function

    Private Function ReturnResult(ByVal Match As SearchResultsType, ByVal Position As Integer) As SearchResult
        ' Same as the overload above, but moves the grid to Position and loads the row there.
        RefreshRows()
        Cm.Position = Position
        LoadOperation(Position)
        Dim Result As SearchResult

        If Match = SearchResultsType.PartialMatch Then
            Result.OperationID = 0
            Result.Result = SearchResultsType.PartialMatch
            Return Result
        Else
            Result.OperationID = Operation.ID
            Result.Result = SearchResultsType.ExactMatch
            Return Result
        End If

    End Function

    ' Find by BarCode1, BarCode2, BarCode3, Catalog1, Catalog2, Catalog3
    Public Function FindByBarcode(ByVal Search As String) As Boolean

        ' Returns False for blank text, a failed query or no match. Otherwise it copies the first
        ' row whose barcode or catalog number equals the text into Operation. Qtty is left as it
        ' was, because this query has no quantity column.
        Dim DataReader As IDataReader
        If Trim(Search) = "" Then Return False

        Dim strSQL As String = "SELECT * FROM Operations WHERE (Barcode1 = @p0"
        strSQL = strSQL & " OR Barcode2 = @p0"
        strSQL = strSQL & " OR Barcode3 = @p0"
        strSQL = strSQL & " OR Catalog1 = @p0"
        strSQL = strSQL & " OR Catalog2 = @p0"
        strSQL = strSQL & " OR Catalog3 = @p0)"

        Try
            DataReader = CreateCommand(strSQL, Search).ExecuteReader
        Catch ex As Exception
            Return False
        End Try

        If DataReader.Read Then

            Try
                Operation.ID = CInt(DataReader("ID"))
                Operation.Code = DataReader("Code").ToString
                Operation.Name = DataReader("Name").ToString
                Operation.BarCode1 = DataReader("BarCode1").ToString
                Operation.BarCode2 = DataReader("BarCode2").ToString
                Operation.BarCode3 = DataReader("BarCode3").ToString
                Operation.Catalog1 = DataReader("Catalog1").ToString
                Operation.Catalog2 = DataReader("Catalog2").ToString
                Operation.Catalog3 = DataReader("Catalog3").ToString
                Operation.Measure1 = DataReader("Measure1").ToString
                Operation.Measure2 = DataReader("Measure2").ToString
                Operation.Ratio = CDbl(DataReader("Ratio"))
                Operation.PriceIn = CDbl(DataReader("PriceIn"))
                Operation.PriceOut1 = CDbl(DataReader("PriceOut1"))
                Operation.PriceOut2 = CDbl(DataReader("PriceOut2"))
                Operation.PriceOut3 = CDbl(DataReader("PriceOut3"))
                Operation.PriceOut4 = CDbl(DataReader("PriceOut4"))
                Operation.PriceOut5 = CDbl(DataReader("PriceOut5"))
                Operation.PriceOut6 = CDbl(DataReader("PriceOut6"))
                Operation.PriceOut7 = CDbl(DataReader("PriceOut7"))
                Operation.PriceOut8 = CDbl(DataReader("PriceOut8"))
                Operation.PriceOut9 = CDbl(DataReader("PriceOut9"))
                Operation.PriceOut10 = CDbl(DataReader("PriceOut10"))
                Operation.MinQtty = CDbl(DataReader("MinQtty"))
                Operation.NominalQtty = CDbl(DataReader("NormalQtty"))
                Operation.Description = DataReader("Description").ToString
                Operation.Type = CByte(DataReader("Type"))
                Operation.IsRecipe = CBool(DataReader("IsRecipe"))
                Operation.TaxGroup = CByte(DataReader("TaxGroup"))
                Operation.IsVeryUsed = CBool(DataReader("IsVeryUsed"))
                Operation.GroupID = CInt(DataReader("GroupID"))
            Catch ex As InvalidCastException
            End Try

            DataReader.Close()
            DataReader.Dispose()

            Return True

        Else

            DataReader.Close()
            DataReader.Dispose()
            Return False

        End If

    End Function

    ' Getting the ID of the selected object
    Public Function GetID(ByVal rowIndex As Integer) As Integer

        ' Returns the ID at a view row. A negative index, or any exception such as an index past
        ' the end, gives 0.
        Try
            If rowIndex >= 0 Then
                Return CInt(m_Dataview(rowIndex)("ID"))
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ' Return a resource string with substituted parameters
    Public Function GetResStringWithParams(ByVal ResourceString As String, ByVal ParamArray Parameters() As String) As String
        ' Replaces %1 with the first parameter, %2 with the second, and so on, in ascending order.
        ' For example, "%1 of %2" with "3", "5" gives "3 of 5".
        Dim i As Integer
        For i = 1 To Parameters.GetUpperBound(0) + 1
            ResourceString = ResourceString.Replace("%" & i.ToString, Parameters(i - 1))
        Next
        Return ResourceString
    End Function

    ' Return a specific price for an operation
    Public Function PriceOut(ByVal PartnerPriceGroup As Integer) As Double
        ' The group is 0-based: 0 gives PriceOut1 and 9 gives PriceOut10, the same shift Load
        ' applies. Any other value gives 0, the Double default.
        Select Case PartnerPriceGroup
            Case 0
                Return Operation.PriceOut1
            Case 1
                Return Operation.PriceOut2
            Case 2
                Return Operation.PriceOut3
            Case 3
                Return Operation.PriceOut4
            Case 4
                Return Operation.PriceOut5
            Case 5
                Return Operation.PriceOut6
            Case 6
                Return Operation.PriceOut7
            Case 7
                Return Operation.PriceOut8
            Case 8
                Return Operation.PriceOut9
            Case 9
                Return Operation.PriceOut10
        End Select
    End Function

    ''' <summary>
    ''' Same lookup as the overload above, but for the record passed in rather than the current one.
    ''' </summary>
    Public Function PriceOut(ByVal Operation As Operations.TOperation, ByVal PartnerPriceGroup As Integer) As Double
        Select Case PartnerPriceGroup
            Case 0
                Return Operation.PriceOut1
            Case 1
                Return Operation.PriceOut2
            Case 2
                Return Operation.PriceOut3
            Case 3
                Return Operation.PriceOut4
            Case 4
                Return Operation.PriceOut5
            Case 5
                Return Operation.PriceOut6
            Case 6
                Return Operation.PriceOut7
            Case 7
                Return Operation.PriceOut8
            Case 8
                Return Operation.PriceOut9
            Case 9
                Return Operation.PriceOut10
        End Select
    End Function
    ' Setting the module's visible columns
    Private Function SetVisibleColumns(ByVal ParamArray ColumnsName() As String) As Boolean
        ' Builds a table style showing only the listed columns, in the order given, keeping the
        ' mapping name, row-header width and alternating colour of the "Operations" style. Unknown
        ' names are skipped. It returns False if anything throws, for example when no style named
        ' "Operations" exists.
        Try
            Dim OldStyle As DataGridTableStyle
            Dim NewStyle As New DataGridTableStyle

            OldStyle = m_OperationsForm.dgView.TableStyles("Operations")

            NewStyle.MappingName = OldStyle.MappingName
            NewStyle.RowHeaderWidth = OldStyle.RowHeaderWidth
            NewStyle.AlternatingBackColor = OldStyle.AlternatingBackColor

            Dim Col As String

            For Each Col In ColumnsName
                If OldStyle.GridColumnStyles(Col) IsNot Nothing Then NewStyle.GridColumnStyles.Add(OldStyle.GridColumnStyles(Col))
            Next

            m_OperationsForm.dgView.TableStyles.Clear()
            m_OperationsForm.dgView.TableStyles.Add(NewStyle)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    ''' <summary>
    ''' The typed part of the text at the previous call. A longer text now means typing forward; a
    ''' shorter one means deleting.
    ''' </summary>
    Private strOldText As String = ""
    ''' <summary>
    ''' Set while Complete writes into the text box itself, so a nested call returns at once.
    ''' </summary>
    Private flNoUpdate As Boolean

    'Inserting the text and highlighting the rest
    Public Sub Complete(ByRef cTextBox As TextBox)

        ' For text of two or more characters, clears the filter and runs the whole-list search,
        ' which loads the first match into Operation. If the typed text is a case-insensitive
        ' prefix of that name and has grown, the box gets the full name with the untyped tail
        ' selected. For example, "cof" after "co" with the name "Coffee" shows "Coffee" with the
        ' last three characters selected. Deleting never completes. Only the typed part is saved
        ' for the next comparison.
        Dim strFirstText As String = ""
        If flNoUpdate Then Exit Sub
        Dim textLength As Integer = cTextBox.Text.Length

        If textLength > 1 Then

            Try
                Filter = ""
                'find string with a filter
                Find(True, cTextBox.Text)

            Catch ex As System.MissingMethodException
                Exit Sub
            End Try

            If Not IsNothing(Operation.Name) Then
                strFirstText = Operation.Name
            End If
            'Make the insert
            Try
                If cTextBox.Text.Length <= strFirstText.Length Then
                    If cTextBox.Text.Substring(0, textLength).ToUpper = strFirstText.Substring(0, textLength).ToUpper AndAlso strOldText.Length < cTextBox.Text.Length Then
                        flNoUpdate = True
                        cTextBox.Text = strFirstText
                        flNoUpdate = False
                        cTextBox.SelectionStart = textLength
                        cTextBox.SelectionLength = cTextBox.Text.Length - textLength
                    End If
                End If
            Catch ex As ArgumentException
                Exit Sub
            End Try
        End If
        'Save the changes
        strOldText = cTextBox.Text.Substring(0, textLength)

    End Sub

End Class
