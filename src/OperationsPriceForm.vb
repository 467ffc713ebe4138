''' <summary>
''' The price window: the purchase price and the ten sale prices (one per partner price group) of
''' every item, edited in a grid and written back on OK.
''' </summary>
Public Class OperationsPriceForm

    Private Shared ReadOnly PriceColumns() As String = {"PriceIn", "PriceOut1", "PriceOut2", "PriceOut3", _
        "PriceOut4", "PriceOut5", "PriceOut6", "PriceOut7", "PriceOut8", "PriceOut9", "PriceOut10"}

    Private m_Operation As Operations
    Private m_Prices As DataTable

    Public Sub New(ByRef Operation As Operations)
        MyBase.New()
        m_Operation = Operation
        InitializeComponent()

        ' Code and Name are shown read only beside the prices; the ID stays hidden.
        Dim Style As New DataGridTableStyle
        Style.MappingName = "Prices"
        For Each ColumnName As String In New String() {"Code", "Name"}
            Dim Column As New DataGridTextBoxColumn
            Column.MappingName = ColumnName
            Column.HeaderText = Operations.Rm.GetString("str" & ColumnName)
            Column.ReadOnly = True
            Column.Width = If(ColumnName = "Name", 120, 50)
            Style.GridColumnStyles.Add(Column)
        Next
        For Each ColumnName As String In PriceColumns
            Dim Column As New DataGridTextBoxColumn
            Column.MappingName = ColumnName
            Column.HeaderText = Operations.Rm.GetString("strPriceOut") & " " & Mid(ColumnName, 9)
            Column.Width = 66
            Style.GridColumnStyles.Add(Column)
        Next
        Style.GridColumnStyles(2).HeaderText = Operations.Rm.GetString("strPriceIn")
        dgPrices.TableStyles.Add(Style)
    End Sub

    ' The prices are read fresh each time the window opens
    Private Sub OperationsPriceForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_Prices = New DataTable("Prices")
        m_Prices.Load(m_Operation.CreateCommand("SELECT ID, Code, Name, " & String.Join(", ", PriceColumns) & _
            " FROM Operations ORDER BY Name, Code").ExecuteReader)
        m_Prices.DefaultView.AllowNew = False
        m_Prices.DefaultView.AllowDelete = False
        dgPrices.DataSource = m_Prices
    End Sub

    ' Writes the changed rows back and reloads the module's list
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        BindingContext(m_Prices).EndCurrentEdit()
        Dim Sets(PriceColumns.Length - 1) As String
        For i As Integer = 0 To PriceColumns.Length - 1
            Sets(i) = PriceColumns(i) & " = @p" & (i + 3).ToString
        Next
        ' The row's items are the parameters: @p0 is the ID, @p3 to @p13 the prices.
        Dim strSQL As String = "UPDATE Operations SET " & String.Join(", ", Sets) & " WHERE ID = @p0"
        For Each Row As DataRow In m_Prices.Select("", "", DataViewRowState.ModifiedCurrent)
            m_Operation.CreateCommand(strSQL, Row.ItemArray).ExecuteNonQuery()
        Next
        m_Operation.Load()
        DialogResult = DialogResult.OK
    End Sub

    ' Esc closes the window even while a cell is being edited
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
