''' <summary>
''' Lists the operations held by a shared Operations object in a DataGrid beside a tree of groups,
''' where the user can search by typing, sort, filter by group, drag an item onto a group, print,
''' and open OperationsEditForm to add or edit an item. The Operations object carries the current
''' record, the grid's cursor (Cm), the filter, the sort column and SelectedOperations; btnOK fills
''' SelectedOperations from the grid's selected rows and sets FormResult to OK. The codes of
''' expanded group nodes are collected in ExpNodesCode. Closing appends the selected group's code
''' and stores the list in trvGroups.Tag, and Load takes that last entry back off as the group to
''' reselect. Most handlers end by reapplying column formats with FormatCols and refitting the
''' columns with ResizeGridColumns.
''' </summary>
Public Class OperationsForm

    ''' <summary>
    ''' Relative shares of the grid width, keyed by column mapping name. ResizeGridColumns sums the
    ''' shares of the columns shown and gives each column its part: with all six shown the sum is
    ''' 102, so Name gets 42/102 of the fill width.
    ''' </summary>
    Private Enum WidthCoefficient
        Code = 14
        Name = 42
        Measure1 = 10
        Quantity = 8
        PriceIn = 14
        PriceOut = 14
    End Enum

    ''' <summary>
    ''' Shared record and list state. GetID, LoadOperation and Find overwrite its current Operation,
    ''' so each handler sets the record it needs before reading it.
    ''' </summary>
    Private m_Operation As Operations
    ''' <summary>
    ''' Codes (node Tags) of the expanded group nodes. AfterExpand adds a code and AfterCollapse
    ''' removes it. At Closing the selected group's code is appended as the last element.
    ''' </summary>
    Private ExpNodesCode As New ArrayList
    ''' <summary>
    ''' Set to Cancel on Load and to OK only by btnOK_Click. Callers read it through FormResult.
    ''' </summary>
    Dim m_FormResult As Windows.Forms.DialogResult

    ''' <summary>
    ''' Holds the last character typed, as KeyPress turns it into search text.
    ''' </summary>
    Private m_Char As String

    Public Property FormResult() As System.Windows.Forms.DialogResult
        Get
            Return m_FormResult
        End Get
        Set(ByVal Value As System.Windows.Forms.DialogResult)
            m_FormResult = Value
        End Set
    End Property

    ''' <summary>
    ''' ByRef binds the caller's variable. The combo is filled after InitializeComponent, because
    ''' setting its index raises cbSort_SelectedIndexChanged; while the grid has no data source,
    ''' that handler only refocuses the grid.
    ''' </summary>
    Public Sub New(ByRef Operation As Operations)
        MyBase.New()
        m_Operation = Operation
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Index 1 is the Name entry, given the order in which FillSortCombo adds the entries.
        FillSortCombo(1)
    End Sub

    ''' <summary>
    ''' Opens the edit form for a new item. CurId starts as the current row's ID, so a cancelled
    ''' dialog returns the cursor there; after OK it becomes the ID the edit form left in the shared
    ''' record, so the grid moves to the new item.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim GrCode As String
        Dim VisRows, CurId As Integer
        Dim GroupIndex As Integer = m_Operation.Cm.Position
        If Not IsNothing(trvGroups.SelectedNode) Then
            GrCode = trvGroups.SelectedNode.Tag.ToString
        Else
            ' With no node selected, GroupID -1 stands for no group, and "000" is the code
            ' RefreshGroupsList reselects if it reloads the tree.
            m_Operation.Operation.GroupID = -1
            GrCode = "000"
        End If

        Dim f As New OperationsEditForm(m_Operation, sender, False)

        f.Text = Operations.Rm.GetString("strNewCaption")
        f.cbMeasure1.Text = Operations.Rm.GetString("strMeaNumber")
        f.cbMeasure2.Text = Operations.Rm.GetString("strMeaNumber")
        If Me.chbGroups.Checked = False Then
            ' Without groups in use, the edit form's third tab is dropped.
            f.tabOperations.TabPages.RemoveAt(2)

        End If
        ' The visible row count is compared after the dialog, because ResizeGridColumns subtracts
        ' a scroll bar's width only when the view holds more rows than are visible.
        VisRows = dgView.VisibleRowCount

        m_Operation.Operation.ID = m_Operation.GetID(dgView.CurrentRowIndex)
        CurId = m_Operation.Operation.ID

        f.ShowDialog()
        If f.FormResult = Windows.Forms.DialogResult.OK Then

            CurId = m_Operation.Operation.ID
        End If
        RefreshGroupsList(f, GrCode, CurId)

        ' When Find reports only a partial match for a nonzero ID, the typed search text is
        ' cleared. Clearing it also raises lbSearch_TextChanged, which refocuses the grid.
        If m_Operation.Find(CurId).Result = Operations.SearchResultsType.PartialMatch And CurId <> 0 Then
            lbSearch.Text = ""
        End If
        FormatCols()
        If VisRows <> dgView.VisibleRowCount Then
            ResizeGridColumns()
        End If

        f.Dispose()
    End Sub

    ''' <summary>
    ''' Loads the current row into the shared record, copies its fields into the edit form with
    ''' leading spaces trimmed, shows the form, then reloads groups as the form asks and refinds the
    ''' item. The refind uses the ID taken before the dialog, whatever the dialog's result. Any
    ''' exception is swallowed and control falls through to FormatCols.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim idx As Integer
        Dim VisRows, pos, CurId As Integer
        Dim GrCode As String
        Dim MyEx As Exception

        Try

            If Not IsNothing(trvGroups.SelectedNode) Then
                GrCode = trvGroups.SelectedNode.Tag.ToString
            Else
                m_Operation.Operation.GroupID = -1
                GrCode = "000"
            End If
            m_Operation.Operation.ID = m_Operation.GetID(dgView.CurrentRowIndex)
            CurId = m_Operation.Operation.ID
            ' An item whose ID is 1 is never opened; control goes straight to FormatCols.
            If m_Operation.Operation.ID = 1 Then
                GoTo exit_

            End If
            idx = dgView.CurrentRowIndex

            m_Operation.LoadOperation(idx)


            Dim f As New OperationsEditForm(m_Operation, sender, True)

            f.tbCode.Text = m_Operation.Operation.Code
            f.tbName.Text = m_Operation.Operation.Name
            f.tbBarcode1.Text = m_Operation.Operation.BarCode1.TrimStart
            f.tbBarcode2.Text = m_Operation.Operation.BarCode2.TrimStart
            f.tbBarcode3.Text = m_Operation.Operation.BarCode3.TrimStart
            f.tbCatalog1.Text = m_Operation.Operation.Catalog1.TrimStart
            f.tbCatalog2.Text = m_Operation.Operation.Catalog2.TrimStart
            f.tbCatalog3.Text = m_Operation.Operation.Catalog3.TrimStart
            f.cbMeasure1.Text = m_Operation.Operation.Measure1.TrimStart
            f.cbMeasure2.Text = m_Operation.Operation.Measure2.TrimStart
            f.tbDescription.Text = m_Operation.Operation.Description.TrimStart
            f.tbRatio.Text = m_Operation.Operation.Ratio.ToString.TrimStart
            f.tbMinQtty.Text = m_Operation.Operation.MinQtty.ToString(m_Operation.pQuantityFormat).TrimStart
            f.tbNominalQtty.Text = m_Operation.Operation.NominalQtty.ToString(m_Operation.pQuantityFormat).TrimStart
            f.chbIsVeryUsed.Checked = m_Operation.Operation.IsVeryUsed
            ' The type value is used directly as the combo index when it lies between All and
            ' Other. Any other value falls back to index 0.
            If m_Operation.Operation.Type <= Operations.OperationType.Other And m_Operation.Operation.Type >= Operations.OperationType.All Then
                f.cbType.SelectedIndex = m_Operation.Operation.Type
            Else
                f.cbType.SelectedIndex = 0
            End If
            VisRows = dgView.VisibleRowCount
            m_Operation.Operation.Search = ""

            If Me.chbGroups.Checked = False Then
                f.tabOperations.TabPages.RemoveAt(2)

            End If

            f.ShowDialog()

            RefreshGroupsList(f, GrCode, CurId)
            pos = m_Operation.Find(CurId).Result
            If pos = Operations.SearchResultsType.PartialMatch Then
                lbSearch.Text = ""
            End If
            If VisRows <> dgView.VisibleRowCount Then
                ResizeGridColumns()
            End If
            f.Dispose()
        Catch MyEx
        End Try
exit_:
        FormatCols()


    End Sub

    ''' <summary>
    ''' Collects every selected grid row into SelectedOperations before closing. If that collection
    ''' throws, the form still closes, and FormResult keeps the Cancel set on Load.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim MyEx As Exception
        Try
            GetSelectedOperations(True)
            lbSearch.Text = ""
            Close()
            FormResult = Windows.Forms.DialogResult.OK
        Catch MyEx
            Close()
        End Try

    End Sub

    ''' <summary>
    ''' Refuses the item with ID 1 and reports an item that is in use. Otherwise it asks for
    ''' confirmation, naming the cell in column 1 of the current row, then deletes the item and
    ''' refilters the grid. The cursor goes back to the same position, which now holds the row that
    ''' followed the deleted one.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim M As String
        Dim Pos As Integer
        Dim VisRows As Integer
        Dim MyEx As Exception
        Try
            m_Operation.Operation.ID = m_Operation.GetID(dgView.CurrentRowIndex)
            ' Find moves the shared object to this item before IsUsed and the item's name are
            ' read.
            m_Operation.Find(m_Operation.Operation.ID)
            If m_Operation.Operation.ID = 1 Then
                GoTo exit_
            End If
            If m_Operation.IsUsed Then
                M = m_Operation.GetResStringWithParams(Operations.Rm.GetString("strOperationIsUsed") _
                , m_Operation.Operation.Name)
                MessageBox.Show(M, Text)
            Else
                M = m_Operation.GetResStringWithParams(Operations.Rm.GetString("strDelPrompt") _
                    , dgView.Item(dgView.CurrentRowIndex, 1).ToString)
                If MessageBox.Show(M, Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                    GoTo exit_
                End If
                VisRows = dgView.VisibleRowCount
                ' The cursor position is saved before the delete and restored once the view has
                ' been refiltered, provided any rows remain.
                Pos = m_Operation.Cm.Position
                ' DoEvents lets pending window messages, such as the repaint after the message box
                ' closes, run before the delete.
                Application.DoEvents()

                m_Operation.Delete()


                ' Calling AfterSelect with the current node reapplies the group filter and search,
                ' so the deleted row leaves the view. Because the sender is not a CheckBox, a
                ' hidden tree makes the handler return after it has only updated
                ' SelectedOperations.
                trvGroups_AfterSelect(btnDelete, New System.Windows.Forms.TreeViewEventArgs(Me.trvGroups.SelectedNode))

                If dgView.VisibleRowCount > 0 Then
                    m_Operation.Cm.Position = Pos
                    dgView.Focus()
                    dgView.Select(dgView.CurrentRowIndex)
                End If
                If VisRows <> dgView.VisibleRowCount Then
                    ResizeGridColumns()
                End If

            End If
        Catch MyEx
        End Try
exit_:
        FormatCols()
    End Sub

    ''' <summary>
    ''' Previews the grid's list through PrintListPage. The BeginPrint handler resets PrintRow to 0,
    ''' so every preview render and every print starts from the first row.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim Document As New Printing.PrintDocument
        Dim Preview As New PrintPreviewDialog
        AddHandler Document.BeginPrint, Sub() PrintRow = 0
        AddHandler Document.PrintPage, AddressOf PrintListPage
        Preview.Document = Document
        ' Mono's preview leaves its Print button, the first on its tool bar, doing nothing
        For Each Bar As Control In Preview.Controls
            If TypeOf Bar Is ToolBar Then
                AddHandler CType(Bar, ToolBar).ButtonClick, _
                    Sub(s As Object, b As ToolBarButtonClickEventArgs)
                        If b.Button IsNot CType(s, ToolBar).Buttons(0) Then Return
                        ' A StandardPrintController replaces the preview controller, so
                        ' PrintListPage sees IsPreview as False and lays the page out in points.
                        Document.PrintController = New Printing.StandardPrintController
                        Document.Print()
                    End Sub
            End If
        Next
        Preview.ShowDialog()
        Preview.Dispose()
        Document.Dispose()

    End Sub

    ''' <summary>
    ''' Index into the grid's DataView of the next row to print. It carries over from one PrintPage
    ''' call to the next and is reset by BeginPrint.
    ''' </summary>
    Private PrintRow As Integer

    ''' <summary>
    ''' Prints the list as the grid shows it: its columns, headers and formats, in the view's order
    ''' and filter, from PrintRow on. The columns share the page width in proportion to their widths
    ''' in the grid; the rows that don't fit go on to the next page.
    ''' </summary>
    Private Sub PrintListPage(ByVal sender As Object, ByVal e As Printing.PrintPageEventArgs)
        Dim Columns As GridColumnStylesCollection = dgView.TableStyles("Operations").GridColumnStyles
        Dim View As DataView = CType(dgView.DataSource, DataView)
        ' Mono places printed text by points whatever the page unit (its preview by the page unit), so
        ' a printout is laid out in points.
        Dim Unit As Single = 1
        If Not CType(sender, Printing.PrintDocument).PrintController.IsPreview Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            ' MarginBounds come in hundredths of an inch, and 0.72 turns them into points: a
            ' 650-unit width becomes 468 points.
            Unit = 0.72F
        End If
        Dim Margins As New RectangleF(e.MarginBounds.X * Unit, e.MarginBounds.Y * Unit, e.MarginBounds.Width * Unit, e.MarginBounds.Height * Unit)
        ' Rows are spaced at 1.2 times the font height, measured on the page's Graphics so that it
        ' is in the current page unit.
        Dim LineHeight As Single = dgView.Font.GetHeight(e.Graphics) * 1.2F
        Dim Scale, X As Single, Y As Single = Margins.Top
        Dim Column As DataGridTextBoxColumn, Value As Object

        ' Scale maps grid pixels to page units. Columns totalling 800 pixels on a 468-point margin
        ' width give a scale of 0.585, so a 100-pixel column takes 58.5 points.
        For Each Column In Columns
            Scale += Column.Width
        Next
        Scale = Margins.Width / Scale
        X = Margins.Left
        For Each Column In Columns
            e.Graphics.DrawString(Column.HeaderText, dgView.Font, Brushes.Black, X, Y)
            X += Column.Width * Scale
        Next
        Y += LineHeight
        ' Only rows that fit wholly above the bottom margin are drawn. HasMorePages then asks for
        ' another page, which resumes at PrintRow.
        While PrintRow < View.Count AndAlso Y + LineHeight <= Margins.Bottom
            X = Margins.Left
            For Each Column In Columns
                ' Rows are read from the DataView, so the printout follows its current sort and
                ' filter, and cells are read by the column's mapping name.
                Value = View(PrintRow)(Column.MappingName)
                ' Numbers and dates use the column's Format, such as the price format FormatCols
                ' sets. Other values print through ToString, and a DBNull prints as an empty
                ' string.
                If TypeOf Value Is IFormattable Then Value = CType(Value, IFormattable).ToString(Column.Format, Column.FormatInfo)
                e.Graphics.DrawString(Value.ToString, dgView.Font, Brushes.Black, X, Y)
                X += Column.Width * Scale
            Next
            Y += LineHeight
            PrintRow += 1
        End While
        e.HasMorePages = PrintRow < View.Count
    End Sub
    ''' <summary>
    ''' The entries are the column names that cbSort_SelectedIndexChanged sorts by, so they still
    ''' match after OperationsForm_Load removes PriceIn or Quantity.
    ''' </summary>
    Private Sub FillSortCombo(ByVal selIndex As Integer)
        Try
            cbSort.Items.Clear()
            cbSort.Items.Add(Operations.Rm.GetString("strCode"))
            cbSort.Items.Add(Operations.Rm.GetString("strName"))
            cbSort.Items.Add(Operations.Rm.GetString("strMea"))
            cbSort.Items.Add(Operations.Rm.GetString("strPriceIn"))
            cbSort.Items.Add(Operations.Rm.GetString("strPriceOut"))
            cbSort.Items.Add(Operations.Rm.GetString("strQtty"))
            ' Setting SelectedIndex raises cbSort_SelectedIndexChanged. An index out of range
            ' throws, and the catch falls back to the first entry.
            cbSort.SelectedIndex = selIndex
        Catch ex As Exception
            cbSort.SelectedIndex = 0
        End Try
    End Sub

    ''' <summary>
    ''' A click on a column header sorts by that column. Each sort key starts with IsVeryUsed, then
    ''' the chosen column, then the other columns, and ends with ID, so rows that tie on every other
    ''' column still have a fixed order.
    ''' </summary>
    Private Sub dgView_MouseDown(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgView.MouseDown
        Dim dg As DataGrid
        dg = CType(sender, DataGrid)
        Dim hti As DataGrid.HitTestInfo
        hti = dg.HitTest(e.X, e.Y)
        If (hti.Type = DataGrid.HitTestType.ColumnHeader) Then
            Dim map As String

            map = dgView.TableStyles.Item("Operations").GridColumnStyles(hti.Column).MappingName

            If map = "Code" Then
                ' When the index actually changes, cbSort_SelectedIndexChanged already applies the
                ' same order, and SortGridByString then sorts again.
                cbSort.SelectedIndex = 0
                m_Operation.strSortColumn = "Code"
                m_Operation.SortGridByString("IsVeryUsed, Code, Name, Measure1, PriceIn, PriceOut, Quantity, ID")
            ElseIf map = "Name" Then
                cbSort.SelectedIndex = 1
                m_Operation.strSortColumn = "Name"
                m_Operation.SortGridByString("IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut, Quantity, ID")
            ElseIf map = "Measure1" Then
                cbSort.SelectedIndex = 2
                m_Operation.strSortColumn = "Measure1"
                m_Operation.SortGridByString("IsVeryUsed,  Measure1,  Name, Code, PriceIn, PriceOut, Quantity, ID")

            ElseIf map = "PriceIn" Then
                ' IndexOf is used because Load may have removed the PriceIn or Quantity entries.
                ' With PriceIn removed, PriceOut sits at index 3 instead of 4.
                cbSort.SelectedIndex = cbSort.Items.IndexOf(Operations.Rm.GetString("strPriceIn"))
                m_Operation.strSortColumn = "PriceIn"
                m_Operation.SortGridByString("IsVeryUsed, PriceIn, Name, Code, Measure1, PriceOut, Quantity, ID")
            ElseIf map = "PriceOut" Then
                cbSort.SelectedIndex = cbSort.Items.IndexOf(Operations.Rm.GetString("strPriceOut"))
                m_Operation.strSortColumn = "PriceOut"
                m_Operation.SortGridByString("IsVeryUsed, PriceOut, Name, Code, Measure1, PriceIn, Quantity, ID")
            ElseIf map = "Quantity" Then
                cbSort.SelectedIndex = cbSort.Items.IndexOf(Operations.Rm.GetString("strQtty"))
                m_Operation.strSortColumn = "Quantity"
                m_Operation.SortGridByString("IsVeryUsed, Quantity, Name, Code,  Measure1, PriceIn, PriceOut, ID")
            End If


        End If


    End Sub

    ''' <summary>
    ''' Sets up keyword help, resets FormResult, then rebuilds the group tree with the groups
    ''' expanded and selected as they were at the last Closing. It drops the sort entries for price
    ''' and quantity columns the grid lacks. Any exception is swallowed.
    ''' </summary>
    Private Sub OperationsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ExpNodes As ArrayList
        Dim hp As Windows.Forms.HelpProvider = New Windows.Forms.HelpProvider
        Dim MyEx As Exception
        hp.HelpNamespace = Application.StartupPath & "\help.chm"
        hp.SetHelpNavigator(Me, HelpNavigator.KeywordIndex)
        hp.SetHelpKeyword(Me, "Стоки")

        Try

            FormResult = Windows.Forms.DialogResult.Cancel
            ' CStr of a Tag that is Nothing gives an empty string, so a fresh grid also gets "0"
            ' here.
            If m_Operation.Operation.Search = "" AndAlso CStr(dgView.Tag) = String.Empty Then
                dgView.Tag = "0"


            End If
            ResizeGridColumns()
            ' When set, this is the list Closing stored: the expanded codes, then the last
            ' selected group's code as the final element, which is removed from the same list
            ' object here.
            ExpNodes = trvGroups.Tag
            Dim lastSelectedGroup As String
            If Not IsNothing(ExpNodes) Then
                lastSelectedGroup = ExpNodes.Item(ExpNodes.Count - 1).ToString
                ExpNodes.RemoveAt(ExpNodes.Count - 1)
            Else
                lastSelectedGroup = "000"
            End If
            ' A GroupCode set on the shared object takes precedence and is cleared, so it applies
            ' to one opening only. Find then moves the cursor to OperationID.
            If m_Operation.GroupCode <> "" Then
                lastSelectedGroup = m_Operation.GroupCode
                m_Operation.GroupCode = ""
                m_Operation.Find(m_Operation.OperationID)
            End If
            ' The tree is filled afresh with the kept groups expanded: Clear empties ExpNodes too, which
            ' is the same list, and the expand events add the codes back.
            Dim KeptCodes As New ArrayList
            If Not IsNothing(ExpNodes) Then KeptCodes.AddRange(ExpNodes)
            ExpNodesCode.Clear()
            If Not IsNothing(ExpNodes) Then
                ExpNodesCode = ExpNodes
            End If
            m_Operation.LoadGroups(trvGroups, KeptCodes, lastSelectedGroup)
            ' The CheckBox sender filters by the group although the tree is not on screen yet.
            If chbGroups.Checked Then trvGroups_AfterSelect(chbGroups, Nothing)
            ' Each opening starts with an empty selection.
            m_Operation.SelectedOperations.Clear()

            ' GridColumnStyles("PriceIn") is Nothing when the grid has no such column, and
            ' IndexOf(Nothing) gives -1, so the matching sort entry is removed.
            If dgView.TableStyles("Operations").GridColumnStyles.IndexOf(dgView.TableStyles("Operations").GridColumnStyles("PriceIn")) <= -1 Then
                cbSort.Items.RemoveAt(cbSort.Items.IndexOf(Operations.Rm.GetString("strPriceIn")))
            End If

            If dgView.TableStyles("Operations").GridColumnStyles.IndexOf(dgView.TableStyles("Operations").GridColumnStyles("Quantity")) <= -1 Then

                cbSort.Items.RemoveAt(cbSort.Items.IndexOf(Operations.Rm.GetString("strQtty")))
            End If
            FormatCols()
            ResizeGridColumns()
        Catch MyEx
        End Try


    End Sub
    Private Sub OperationsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If Not IsNothing(trvGroups.SelectedNode) Then
            ' The code is appended last, since Load takes the final element as the group to
            ' reselect.
            ExpNodesCode.Add(trvGroups.SelectedNode.Tag)
        Else
            ExpNodesCode.Add("000")
        End If
        trvGroups.Tag = ExpNodesCode
        lbSearch.Text = ""
    End Sub
    ''' <summary>
    ''' F2 adds, F3 edits, Delete deletes and F6 prints, each only while its button is both enabled
    ''' and visible. Tab moves focus to OK. Only F2 marks the key as handled.
    ''' </summary>
    Private Sub OperationsForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F2
                If btnNew.Enabled = True And btnNew.Visible = True Then
                    Me.btnNew_Click(sender, e)
                    e.Handled = True
                End If
            Case Keys.F3
                If btnEdit.Enabled = True And btnEdit.Visible = True Then
                    Me.btnEdit_Click(sender, e)
                End If
            Case Keys.Delete
                If btnDelete.Enabled = True And btnDelete.Visible = True Then
                    Me.btnDelete_Click(sender, e)
                End If
            Case Keys.F6
                If btnPrint.Enabled = True And btnPrint.Visible = True Then
                    Me.btnPrint_Click(sender, e)
                End If

            Case Keys.Tab
                If btnOK.Enabled Then btnOK.Focus()

        End Select
    End Sub
    ' Mono's DataGrid keeps Enter, Esc, Tab, F2 and F3 for its cell editing; with the grid focused
    ' they act here as AcceptButton, CancelButton and KeyDown do.
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If dgView.ContainsFocus Then
            Select Case keyData
                Case Keys.Enter
                    AcceptButton.PerformClick()
                    Return True
                Case Keys.Escape
                    CancelButton.PerformClick()
                    Return True
                Case Keys.Tab, Keys.F2, Keys.F3
                    ' OnKeyDown raises the form's KeyDown, so OperationsForm_KeyDown gets a fresh
                    ' KeyEventArgs. Returning True keeps the key from the grid.
                    OnKeyDown(New KeyEventArgs(keyData))
                    Return True
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
    ''' <summary>
    ''' Each activation returns focus to the grid and reselects its current row.
    ''' </summary>
    Private Sub OperationsForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If dgView.VisibleRowCount > 0 Then
            dgView.Select(dgView.CurrentRowIndex)
        End If
        dgView.Focus()
    End Sub

    ''' <summary>
    ''' Incremental search on keys typed anywhere except the tree, so that typing in the tree still
    ''' moves through the tree. Backspace (8) drops the last character, characters from 32 up are
    ''' appended and other control characters are ignored. Leading spaces are trimmed: "ab" followed
    ''' by Backspace searches "a", and a typed space alone leaves the text empty.
    ''' </summary>
    Private Sub OperationsForm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        If TypeOf ActiveControl Is TreeView Then Return
        m_Char = e.KeyChar.ToString
        Dim VisRows As Integer
        VisRows = dgView.VisibleRowCount
        Dim s As String
        s = lbSearch.Text
        If Asc(m_Char) = 8 And s.Length > 0 Then
            s = s.Substring(0, s.Length - 1)
        ElseIf Asc(m_Char) >= 32 Then
            s += m_Char
        End If
        s = s.TrimStart
        ' The filter box decides how Find treats the text. Columns are refit only if the number of
        ' visible rows changed.
        m_Operation.Find(s, chbFilter.Checked)
        If VisRows <> dgView.VisibleRowCount Then
            ResizeGridColumns()
        End If
        lbSearch.Text = s

    End Sub

    ''' <summary>
    ''' Matches the selected text against the same resource strings FillSortCombo adds, so it still
    ''' works after Load removes entries. The ID of the current item is taken before the view is
    ''' re-sorted and found again afterwards, so the cursor stays on the same item.
    ''' </summary>
    Private Sub cbSort_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbSort.SelectedIndexChanged
        If Not IsNothing(dgView.DataSource) Then

            Dim OpID As Integer = m_Operation.GetID(dgView.CurrentRowIndex)
            Select Case cbSort.SelectedItem
                Case Operations.Rm.GetString("strCode")
                    m_Operation.strSortColumn = "Code"
                    CType(dgView.DataSource, DataView).Sort = "IsVeryUsed, Code, Name, Measure1, PriceIn, PriceOut, Quantity, ID"
                Case Operations.Rm.GetString("strName")
                    m_Operation.strSortColumn = "Name"
                    CType(dgView.DataSource, DataView).Sort = "IsVeryUsed, Name, Code, Measure1, PriceIn, PriceOut, Quantity, ID"
                Case Operations.Rm.GetString("strMea")
                    m_Operation.strSortColumn = "Measure1"
                    CType(dgView.DataSource, DataView).Sort = "IsVeryUsed, Measure1, Name, Code,  PriceIn, PriceOut, Quantity, ID"
                Case Operations.Rm.GetString("strPriceIn")
                    m_Operation.strSortColumn = "PriceIn"
                    CType(dgView.DataSource, DataView).Sort = "IsVeryUsed,  PriceIn, Name, Code,  Measure1, PriceOut, Quantity, ID"
                Case Operations.Rm.GetString("strPriceOut")
                    m_Operation.strSortColumn = "PriceOut"
                    CType(dgView.DataSource, DataView).Sort = "IsVeryUsed,  PriceOut, Name, Code,  Measure1, PriceIn, Quantity, ID"
                Case Operations.Rm.GetString("strQtty")
                    m_Operation.strSortColumn = "Quantity"
                    CType(dgView.DataSource, DataView).Sort = "IsVeryUsed, Quantity, Name, Code,  Measure1, PriceIn, PriceOut, ID"
            End Select

            m_Operation.Find(OpID)
        End If
        dgView.Focus()
        If dgView.VisibleRowCount > 0 Then dgView.Select(dgView.CurrentRowIndex)
    End Sub


    ''' <summary>
    ''' Reruns the current search with the new filter setting. With no search text, the grid only
    ''' regains focus.
    ''' </summary>
    Private Sub chbFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbFilter.CheckedChanged
        If lbSearch.Text <> "" Then

            m_Operation.Find(lbSearch.Text, chbFilter.Checked)

        End If
        dgView.Focus()
        If dgView.VisibleRowCount > 0 Then dgView.Select(dgView.CurrentRowIndex)
    End Sub

    ''' <summary>
    ''' Switches between the whole list and a list filtered by group. Unchecking collects the
    ''' selected rows, hides the tree, widens the grid over the tree's space, clears the filter and
    ''' reselects those rows. Checking narrows the grid again and filters by the selected node, but
    ''' only when a node is selected; otherwise the layout and the tree stay as they are.
    ''' </summary>
    Private Sub chbGroups_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbGroups.CheckedChanged
        Dim CurOpId As Integer
        If dgView.VisibleRowCount > 0 Then
            CurOpId = m_Operation.GetID(dgView.CurrentRowIndex)
        End If
        If Me.chbGroups.Checked = False Then    '--Don't use groups
            GetSelectedOperations(True)

            ' The grid is hidden while its position, width and filter change, so it redraws once
            ' it is shown again.
            dgView.Visible = False
            trvGroups.Visible = Me.chbGroups.Checked
            dgView.Left = trvGroups.Left
            dgView.Width = dgView.Width + trvGroups.Width
            m_Operation.Filter = ""
            dgView.Visible = True
            ResizeGridColumns()
            SetSelectedOperations()
        Else
            If Not IsNothing(trvGroups.SelectedNode) Then
                dgView.Visible = False

                dgView.Width = dgView.Width - trvGroups.Width
                dgView.Left = trvGroups.Width + trvGroups.Left


                m_Operation.LoadOperation(dgView.CurrentRowIndex)
                ' The CheckBox sender keeps trvGroups_AfterSelect from exiting while the tree is
                ' still hidden. The handler does not read its event arguments.
                trvGroups_AfterSelect(chbGroups, Nothing)
                trvGroups.Visible = Me.chbGroups.Checked

                dgView.Visible = True

                ResizeGridColumns()
            End If
        End If
        ' Find moves the cursor back to the item that was current before the switch. CurOpId stays
        ' 0 if the grid showed no rows then.
        If dgView.VisibleRowCount > 0 Then
            m_Operation.Find(CurOpId)
        End If

        dgView.Focus()
        If dgView.VisibleRowCount > 0 Then dgView.Select(dgView.CurrentRowIndex)
        ResizeGridColumns()
    End Sub

    ''' <summary>
    ''' Clicks on the filter box, clicks on the search label and changes to its text all hand focus
    ''' back to the grid and reselect its current row.
    ''' </summary>
    Private Sub chbFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbFilter.Click
        dgView.Focus()
        If dgView.VisibleRowCount > 0 Then
            dgView.Select(dgView.CurrentRowIndex)
        End If
    End Sub

    Private Sub dgView_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgView.GotFocus
        If dgView.VisibleRowCount > 0 Then
            dgView.Select(dgView.CurrentRowIndex)
        End If
    End Sub

    Private Sub lbSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSearch.Click
        dgView.Focus()
        If dgView.VisibleRowCount > 0 Then
            dgView.Select(dgView.CurrentRowIndex)
        End If
    End Sub
    Private Sub lbSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbSearch.TextChanged
        dgView.Focus()
        If dgView.VisibleRowCount > 0 Then
            dgView.Select(dgView.CurrentRowIndex)
        End If
    End Sub


    Private Sub OperationsForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeGridColumns()

    End Sub

    ''' <summary>
    ''' Fill width is the grid width minus the row header, minus a scroll bar when the view holds
    ''' more rows than are visible, minus 4. For example, a 700-pixel grid with a 35-pixel header
    ''' and no scroll bar leaves 661, or 6.48 per unit when all six columns show.
    ''' </summary>
    Private Sub ResizeGridColumns()
        Dim FillWidth As Double = dgView.Width - dgView.TableStyles("Operations").RowHeaderWidth
        If Not IsNothing(dgView.DataSource) Then
            If CType(dgView.DataSource, DataView).Count > dgView.VisibleRowCount Then
                FillWidth -= SystemInformation.VerticalScrollBarWidth
            End If
        End If
        FillWidth -= 4

        Dim AssignedWidth As Integer
        Dim LastColumnName As String = dgView.TableStyles("Operations").GridColumnStyles(dgView.TableStyles("Operations").GridColumnStyles.Count - 1).MappingName

        dgView.TableStyles("Operations").GridColumnStyles(LastColumnName).Width = 0
        Dim i, CoefficientSum As Integer
        CoefficientSum = 0
        Dim ms As String
        ' Every column, the last included, adds its share to the sum. A column with any other
        ' mapping name adds nothing and keeps its width in the loop below.
        For i = 0 To dgView.TableStyles("Operations").GridColumnStyles.Count - 1

            ms = dgView.TableStyles("Operations").GridColumnStyles(i).MappingName

            If ms = "Code" Then
                CoefficientSum = CoefficientSum + WidthCoefficient.Code
            ElseIf ms = "Name" Then
                CoefficientSum = CoefficientSum + WidthCoefficient.Name
            ElseIf ms = "Measure1" Then
                CoefficientSum = CoefficientSum + WidthCoefficient.Measure1
            ElseIf ms = "Quantity" Then
                CoefficientSum = CoefficientSum + WidthCoefficient.Quantity
            ElseIf ms = "PriceIn" Then
                CoefficientSum = CoefficientSum + WidthCoefficient.PriceIn
            ElseIf ms = "PriceOut" Then
                CoefficientSum = CoefficientSum + WidthCoefficient.PriceOut
            End If


        Next
        FillWidth = FillWidth / CoefficientSum
        AssignedWidth = 0
        ' Every column but the last gets its share, rounded to whole pixels. With the 661 example
        ' in the order Code, Name, Measure1, Quantity, PriceIn, they take 91, 272, 65, 52 and 91.
        For i = 0 To dgView.TableStyles("Operations").GridColumnStyles.Count - 2
            Dim mapName As String = dgView.TableStyles("Operations").GridColumnStyles(i).MappingName

            If mapName = "Code" Then
                dgView.TableStyles("Operations").GridColumnStyles("Code").Width = (WidthCoefficient.Code * FillWidth)

                AssignedWidth = AssignedWidth + dgView.TableStyles("Operations").GridColumnStyles("Code").Width
            ElseIf mapName = "Name" Then
                dgView.TableStyles("Operations").GridColumnStyles("Name").Width = (WidthCoefficient.Name * FillWidth)

                AssignedWidth = AssignedWidth + dgView.TableStyles("Operations").GridColumnStyles("Name").Width
            ElseIf mapName = "Measure1" Then
                dgView.TableStyles("Operations").GridColumnStyles("Measure1").Width = (WidthCoefficient.Measure1 * FillWidth)

                AssignedWidth = AssignedWidth + dgView.TableStyles("Operations").GridColumnStyles("Measure1").Width
            ElseIf mapName = "Quantity" Then
                dgView.TableStyles("Operations").GridColumnStyles("Quantity").Width = (WidthCoefficient.Quantity * FillWidth)

                AssignedWidth = AssignedWidth + dgView.TableStyles("Operations").GridColumnStyles("Quantity").Width
            ElseIf mapName = "PriceIn" Then
                dgView.TableStyles("Operations").GridColumnStyles("PriceIn").Width = (WidthCoefficient.PriceIn * FillWidth)

                AssignedWidth = AssignedWidth + dgView.TableStyles("Operations").GridColumnStyles("PriceIn").Width
            ElseIf mapName = "PriceOut" Then
                dgView.TableStyles("Operations").GridColumnStyles("PriceOut").Width = (WidthCoefficient.PriceOut * FillWidth)

                AssignedWidth = AssignedWidth + dgView.TableStyles("Operations").GridColumnStyles("PriceOut").Width
            End If

        Next
        ' FillWidth * CoefficientSum is the fill width again, so subtracting the widths already assigned
        ' hands the last column any pixels lost to rounding.
        dgView.TableStyles("Operations").GridColumnStyles(LastColumnName).Width = (FillWidth * CoefficientSum - AssignedWidth)
    End Sub

    ''' <summary>
    ''' With ControlPressed False the list is only cleared. Otherwise each selected view row is
    ''' loaded and added unless IndexOf already finds it. LoadOperation overwrites the shared
    ''' record, so the final call leaves it on the current row.
    ''' </summary>
    Private Sub GetSelectedOperations(ByVal ControlPressed As Boolean)
        Dim dv As DataView, r, pos As Integer
        If ControlPressed = False Then
            m_Operation.SelectedOperations.Clear()
            Exit Sub
        End If
        dv = dgView.DataSource


        For r = 0 To dv.Count - 1
            If dgView.IsSelected(r) Then
                m_Operation.LoadOperation(r)
                pos = m_Operation.SelectedOperations.IndexOf(m_Operation.Operation)
                If pos = -1 Then m_Operation.SelectedOperations.Add(m_Operation.Operation)
            End If
        Next
        m_Operation.LoadOperation(dgView.CurrentRowIndex)

    End Sub
    ''' <summary>
    ''' With nothing selected, only the current row is reselected; otherwise the rows of the
    ''' selected items that the view shows.
    ''' </summary>
    Private Sub SetSelectedOperations()
        If m_Operation.SelectedOperations.Count = 0 Then

            If dgView.VisibleRowCount > 0 Then
                dgView.Select(dgView.CurrentRowIndex)
            End If
            Exit Sub
        End If
        Dim Op As Operations.TOperation, r As Integer
        ' Every view row is compared against every selected item's ID, and matching rows are
        ' selected; other rows keep their selection state.
        For r = 0 To CType(dgView.DataSource, DataView).Count - 1
            For Each Op In m_Operation.SelectedOperations
                If Op.ID = m_Operation.GetID(r) Then dgView.Select(r)
            Next
        Next
    End Sub
    ''' <summary>
    ''' When the shared object is picking an item, a double-click accepts it as OK does; otherwise
    ''' it edits the item, provided Edit is available.
    ''' </summary>
    Private Sub dgView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgView.DoubleClick
        If m_Operation.pInOperation Then
            Me.btnOK_Click(sender, e)
            Exit Sub
        End If
        If btnEdit.Enabled = True And btnEdit.Visible = True Then
            Me.btnEdit_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Each column is formatted in its own Try: a column missing from the grid makes the cast give
    ''' Nothing, and the resulting exception skips only that column.
    ''' </summary>
    Private Sub FormatCols()
        Try
            CType(dgView.TableStyles("Operations").GridColumnStyles("PriceIn"), DataGridTextBoxColumn).Format = m_Operation.pPriceFormat
        Catch ex As Exception
        End Try
        Try
            CType(dgView.TableStyles("Operations").GridColumnStyles("PriceOut"), DataGridTextBoxColumn).Format = m_Operation.pPriceFormat
        Catch ex As Exception
        End Try
        Try
            CType(dgView.TableStyles("Operations").GridColumnStyles("Quantity"), DataGridTextBoxColumn).Format = m_Operation.pQuantityFormat
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Acts on the flags the edit form left in RefreshGroups. None does nothing; the Reload bit
    ''' rebuilds the tree with the expanded codes and reselects oldGroupCode; a bit shared with All
    ''' makes the cursor return to oldOperationID afterwards.
    ''' </summary>
    Private Sub RefreshGroupsList(ByVal frmSender As Form, ByVal oldGroupCode As String, _
                                  ByVal oldOperationID As Integer)
        Dim tmp As ArrayList
        Dim needRefresh As Boolean
        If CType(frmSender, OperationsEditForm).RefreshGroups = OperationsEditForm.GroupsAction.None Then Exit Sub
        ' Expand events raised while LoadGroups rebuilds the tree add codes to ExpNodesCode.
        ' Swapping in this copy afterwards keeps each code only once.
        tmp = CType(ExpNodesCode.Clone, ArrayList)


        needRefresh = CType(frmSender, OperationsEditForm).RefreshGroups And _
            OperationsEditForm.GroupsAction.All
        If CType(frmSender, OperationsEditForm).RefreshGroups And OperationsEditForm.GroupsAction.Reload Then
            m_Operation.LoadGroups(trvGroups, tmp, oldGroupCode)
        End If

        If CType(frmSender, OperationsEditForm).FormResult = Windows.Forms.DialogResult.OK Then

            ' After OK, if the edit form's tree has no selection, the first root node is selected
            ' here, which raises AfterSelect.
            If IsNothing(CType(frmSender, OperationsEditForm).trvGroups.SelectedNode) Then
                trvGroups.SelectedNode = trvGroups.Nodes(0)
            End If


        End If
        ExpNodesCode.Clear()
        ExpNodesCode = tmp
        If needRefresh Then m_Operation.Find(oldOperationID)
    End Sub

    ''' <summary>
    ''' First updates SelectedOperations: with Ctrl held it adds the grid's selected rows, otherwise
    ''' it clears them. While the tree is hidden it stops there, unless the sender is a CheckBox. It
    ''' then filters by the group, reapplies the search text or refinds the previous item, refits
    ''' the columns and reselects the rows.
    ''' </summary>
    Private Sub trvGroups_AfterSelect(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvGroups.AfterSelect
        If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
            GetSelectedOperations(True)
        Else
            GetSelectedOperations(False)
        End If

        If Me.trvGroups.Visible = False And Not TypeOf (sender) Is CheckBox Then
            Exit Sub
        End If


        Dim currId, groupId As Integer

        If dgView.VisibleRowCount > 0 Then
            currId = m_Operation.GetID(dgView.CurrentRowIndex)
        End If

        ' Node names hold group IDs. Both no selected node and a node named "0" give the filter
        ' GroupID=-1, the value the form sets for no group.
        If Not IsNothing(trvGroups.SelectedNode) Then groupId = CInt(trvGroups.SelectedNode.Name)
        If groupId = 0 Then
            groupId = -1
        End If
        m_Operation.Filter = "GroupID=" & groupId

        If lbSearch.Text <> "" Then

            m_Operation.Find(lbSearch.Text, chbFilter.Checked)

        ElseIf currId <> 0 Then
            If dgView.VisibleRowCount > 0 Then
                m_Operation.Find(currId)
            End If
        End If


        ResizeGridColumns()
        If dgView.VisibleRowCount > 0 Then dgView.Select(dgView.CurrentRowIndex)
        SetSelectedOperations()

    End Sub

    Private Sub trvGroups_AfterExpand(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvGroups.AfterExpand
        ExpNodesCode.Add(e.Node.Tag)

    End Sub

    Private Sub trvGroups_AfterCollapse(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvGroups.AfterCollapse
        ' Remove drops the first equal code and does nothing when the code is absent.
        ExpNodesCode.Remove(e.Node.Tag)

    End Sub

    ' Pressing on a row and moving drags that item (its ID) towards the groups tree
    Private Sub dgView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgView.MouseMove
        If e.Button = MouseButtons.Left AndAlso dgView.HitTest(e.X, e.Y).Type = DataGrid.HitTestType.Cell Then
            ' The dragged data is a boxed Integer, the only type the tree's drag handlers accept.
            dgView.DoDragDrop(m_Operation.GetID(dgView.CurrentRowIndex), DragDropEffects.Move)
        End If
    End Sub

    Private Sub trvGroups_DragEnter(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles trvGroups.DragEnter
        ' DragEnter applies the same test as DragOver, so the drag effect is correct as soon as
        ' the pointer enters the tree.
        trvGroups_DragOver(sender, e)

    End Sub

    Private Sub trvGroups_DragOver(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles trvGroups.DragOver
        ' DragEventArgs carries screen coordinates, so they are converted to tree coordinates
        ' before the node lookup. A drop is allowed only over a node.
        If e.Data.GetDataPresent(GetType(Integer)) AndAlso _
                Not IsNothing(trvGroups.GetNodeAt(trvGroups.PointToClient(New Point(e.X, e.Y)))) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub
    Private Sub trvGroups_DragDrop(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.DragEventArgs) Handles trvGroups.DragDrop
        Dim Node As TreeNode = trvGroups.GetNodeAt(trvGroups.PointToClient(New Point(e.X, e.Y)))
        If e.Data.GetDataPresent(GetType(Integer)) AndAlso Not IsNothing(Node) Then
            ' The dropped ID and the target node's name, taken as a group ID, go to
            ' ChangeOperationGroup. The columns are refit afterwards, since the number of visible
            ' rows may change.
            m_Operation.ChangeOperationGroup(CInt(e.Data.GetData(GetType(Integer))), CInt(Node.Name))
            ResizeGridColumns()
        End If
    End Sub
End Class
