Partial Public Class OperationsEditForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Whether the dialog creates an item or changes the one in m_Operation. btnOK_Click zeroes the
    ''' prices and checks the name only for Add, and the Groups tab preselects the item's group only
    ''' for Edit.
    ''' </summary>
    Public Enum ActionType As Byte
        Add = 0
        Edit = 1
    End Enum

    ''' <summary>
    ''' Bit flags gathered in m_RefreshGroups with Or, so a rename followed by a selection leaves
    ''' both bits set: Reload (2) Or FindOnly (4) is All (6).
    ''' </summary>
    Public Enum GroupsAction As Byte
        None = 0
        Reload = 2
        FindOnly = 4
        All = Reload Or FindOnly
    End Enum

#Region "Controls Events"

    ''' <summary>
    ''' Copies the fields into m_Operation.Operation and refuses a duplicate code (and, when adding,
    ''' a duplicate name). It then writes the item with Add or Edit and closes with FormResult OK.
    ''' Each early Exit Sub leaves the dialog open with FormResult as Load set it.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' A name is required. The dialog switches to the first tab, where the name field is, and
        ' stays open.
        If tbName.Text = "" Then
            tabOperations.SelectedIndex = 0
            tbName.Focus()
            Exit Sub
        End If

        ' RTrim drops only trailing spaces, so the duplicate checks below compare the code and
        ' name in the form they are stored in.
        m_Operation.Operation.Code = RTrim(tbCode.Text)
        m_Operation.Operation.Name = RTrim(tbName.Text)
        m_Operation.Operation.BarCode1 = tbBarcode1.Text
        m_Operation.Operation.BarCode2 = tbBarcode2.Text
        m_Operation.Operation.BarCode3 = tbBarcode3.Text
        m_Operation.Operation.Catalog1 = tbCatalog1.Text
        m_Operation.Operation.Catalog2 = tbCatalog2.Text
        m_Operation.Operation.Catalog3 = tbCatalog3.Text
        m_Operation.Operation.Measure1 = cbMeasure1.Text
        m_Operation.Operation.Measure2 = cbMeasure2.Text
        ' A new item starts with the purchase price and all ten sale prices at zero. An edited
        ' item keeps the sale prices it had.
        If m_Action = ActionType.Add Then
            m_Operation.Operation.PriceIn = 0
            m_Operation.Operation.PriceOut1 = 0
            m_Operation.Operation.PriceOut2 = 0
            m_Operation.Operation.PriceOut3 = 0
            m_Operation.Operation.PriceOut4 = 0
            m_Operation.Operation.PriceOut5 = 0
            m_Operation.Operation.PriceOut6 = 0
            m_Operation.Operation.PriceOut7 = 0
            m_Operation.Operation.PriceOut8 = 0
            m_Operation.Operation.PriceOut9 = 0
            m_Operation.Operation.PriceOut10 = 0
        End If
        m_Operation.Operation.Description = tbDescription.Text
        If tbRatio.Text = "" Then tbRatio.Text = "0"
        Try
            m_Operation.Operation.Ratio = Convert.ToDouble(tbRatio.Text)
        Catch x As Exception
            m_Operation.Operation.Ratio = 0
        End Try
        If tbMinQtty.Text = "" Then tbMinQtty.Text = "0"
        Try
            m_Operation.Operation.MinQtty = Convert.ToDouble(tbMinQtty.Text)
        Catch x As Exception
            m_Operation.Operation.MinQtty = 0
        End Try
        If tbNominalQtty.Text = "" Then tbNominalQtty.Text = "0"
        Try
            m_Operation.Operation.NominalQtty = Convert.ToDouble(tbNominalQtty.Text)
        Catch x As Exception
            m_Operation.Operation.NominalQtty = 0
        End Try
        ' The combo's position becomes the OperationType value, so the order in which
        ' FillTypeCombo adds its entries decides the type that is stored.
        m_Operation.Operation.Type = CType(cbType.SelectedIndex, Operations.OperationType)
        m_Operation.Operation.IsVeryUsed = chbIsVeryUsed.Checked
        ' With three tabs, a new item starts in no group (-1). A node picked on the Groups tab
        ' below overrides this.
        If (tabOperations.TabCount = 3 AndAlso _
            m_Action = ActionType.Add) Then
            m_Operation.Operation.GroupID = -1
        End If
        ' The group chosen on the Groups tab; its node's Name is the group's ID (-1 for no group).
        If Not IsNothing(trvGroups.SelectedNode) Then
            ' A node is selected only once the Groups tab has been shown, since its tree is filled
            ' lazily. Otherwise the item keeps the GroupID it had.
            m_Operation.Operation.GroupID = CInt(trvGroups.SelectedNode.Name)
        End If
        ' 0 is stored as -1, the value used for no group. OperationsEditForm_Load does the same
        ' when the dialog opens.
        If m_Operation.Operation.GroupID = 0 Then
            m_Operation.Operation.GroupID = -1
        End If
        m_Operation.Operation.PriceIn = 0

        m_Operation.Validate()

        ' Add checks the code, then the name. Edit checks only the code, and only against rows
        ' with another ID, so the item's own unchanged code passes.
        Select Case m_Action
            Case ActionType.Add                 'Add new operation
                Dim sql As String
                Try
                    sql = "SELECT Code FROM Operations " & _
                        "WHERE Code = @p0"
                    ' ExecuteScalar returns Nothing when no row matches, so any value returned
                    ' means another item already has this code.
                    If Not IsNothing(m_Operation.CreateCommand(sql, m_Operation.Operation.Code).ExecuteScalar) Then
                        Refuse(tbCode, "strCodeExists", m_Operation.Operation.Code)
                        Exit Sub
                    End If
                    sql = "SELECT Name FROM Operations " & _
                        "WHERE Name = @p0"
                    If Not IsNothing(m_Operation.CreateCommand(sql, m_Operation.Operation.Name).ExecuteScalar) Then
                        Refuse(tbName, "strNameExists", m_Operation.Operation.Name)
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
                m_Operation.Add()

            Case ActionType.Edit                 'Edit operation
                Try
                    Dim sql As String = "SELECT Code FROM Operations " & _
                        "WHERE Code = @p0 " + _
                        "AND ID <> " + CStr(m_Operation.Operation.ID)
                    If Not IsNothing(m_Operation.CreateCommand(sql, m_Operation.Operation.Code).ExecuteScalar) Then
                        Refuse(tbCode, "strCodeExists", m_Operation.Operation.Code)
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
                m_Operation.Edit()

        End Select
        ' OK is recorded only after Add or Edit has run. Load set Cancel as the result for every
        ' other way of closing.
        FormResult = DialogResult.OK
        Close()

    End Sub

    ' Refuses a value that another item has: a message, and the dialog stays open on its field
    Private Sub Refuse(ByVal Field As TextBox, ByVal Key As String, ByVal Value As String)
        MessageBox.Show(m_Operation.GetResStringWithParams(Operations.Rm.GetString(Key), Value), Text)
        ' The code and name fields are on the first tab, so that tab is selected before Focus,
        ' which cannot reach a field on a hidden tab.
        tabOperations.SelectedIndex = 0
        Field.Focus()
    End Sub

    ''' <summary>
    ''' Lists the three fixed units from the resources first, then the measures already in use, and
    ''' selects selIndex.
    ''' </summary>
    Private Sub FillBaseMeasureCombo(ByRef cbMeasure As ComboBox, ByVal selIndex As Integer)
        cbMeasure.Items.Clear()
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaNumber"))
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaKg"))
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaLitre"))

        Dim myReader As IDataReader
        ' Rows whose measure is a single space are left out, and UNION merges values found in both
        ' columns. The Contains check below also skips values equal to a fixed unit: with Cola's
        ' "crate" and Water's "l", the list becomes pcs., kg, l, crate.
        Dim strSQL As String = "  SELECT DISTINCT Measure1 FROM Operations WHERE Measure1<>' ' "
        strSQL += " UNION "
        strSQL += " SELECT DISTINCT Measure2 FROM Operations WHERE Measure2<>' ' "

        Try
            myReader = m_Operation.CreateCommand(strSQL).ExecuteReader
            While myReader.Read
                If Not cbMeasure.Items.Contains(myReader(0).ToString) Then cbMeasure.Items.Add(myReader(0).ToString)
            End While
            myReader.Close()
            myReader.Dispose()
            ' Selection happens after the read, so selIndex may point at a measure that is in use.
            ' If selIndex is past the end, the Catch falls back to the first entry.
            cbMeasure.SelectedIndex = selIndex
        Catch ex As Exception
            myReader.Close()
            myReader.Dispose()
            cbMeasure.SelectedIndex = 0
        End Try
    End Sub

    ''' <summary>
    ''' Works like FillBaseMeasureCombo, but starts from the five fixed package units before adding
    ''' the same in-use values from both measure columns.
    ''' </summary>
    Private Sub FillExtraMeasureCombo(ByRef cbMeasure As ComboBox, ByVal selIndex As Integer)
        cbMeasure.Items.Clear()
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaPack"))
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaBox"))
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaPacking"))
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaPackage"))
        cbMeasure.Items.Add(Operations.Rm.GetString("strMeaCashbox"))

        Dim myReader As IDataReader
        Dim strSQL As String = "  SELECT DISTINCT Measure1 FROM Operations WHERE Measure1<>' ' "
        strSQL += " UNION "
        strSQL += " SELECT DISTINCT Measure2 FROM Operations WHERE Measure2<>' ' "

        Try
            myReader = m_Operation.CreateCommand(strSQL).ExecuteReader
            While myReader.Read
                If Not cbMeasure.Items.Contains(myReader(0).ToString) Then cbMeasure.Items.Add(myReader(0).ToString)
            End While
            myReader.Close()
            myReader.Dispose()
            cbMeasure.SelectedIndex = selIndex
        Catch ex As Exception
            myReader.Close()
            myReader.Dispose()
            cbMeasure.SelectedIndex = 0
        End Try
    End Sub

    ''' <summary>
    ''' The order of the entries is the OperationType value that btnOK_Click reads back, with index
    ''' 0 for strTypeAll. A selIndex above 5 or below -1 falls back to index 0 through the Catch.
    ''' </summary>
    Private Sub FillTypeCombo(ByVal selIndex As Integer)
        Try
            cbType.Items.Clear()
            cbType.Items.Add(Operations.Rm.GetString("strTypeAll"))
            cbType.Items.Add(Operations.Rm.GetString("strTypeColdKitchen"))
            cbType.Items.Add(Operations.Rm.GetString("strTypeWarmKitchen"))
            cbType.Items.Add(Operations.Rm.GetString("strTypeBar"))
            cbType.Items.Add(Operations.Rm.GetString("strTypeAirBar"))
            cbType.Items.Add(Operations.Rm.GetString("strTypeOther"))
            cbType.SelectedIndex = selIndex
        Catch x As Exception
            cbType.SelectedIndex = 0
        End Try

    End Sub

    ' The Groups tab fills its tree when it is first shown, on the item's own group when editing
    Private Sub tabOperations_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabOperations.SelectedIndexChanged
        ' The Count check keeps later visits to the tab from rebuilding the tree. "000" is the
        ' code LoadGroups is asked to select, the same code Closing stores when nothing is
        ' selected.
        If tabOperations.SelectedTab Is TabPage3 AndAlso trvGroups.Nodes.Count = 0 Then
            m_Operation.LoadGroups(trvGroups, ExpNodesCode, "000")
            ' Find searches every depth by node Name, which is the group ID, so -1 finds the
            ' no-group node. On Add, the selection LoadGroups made stays.
            Dim Found() As TreeNode = trvGroups.Nodes.Find(CStr(m_Operation.Operation.GroupID), True)
            If m_Action = ActionType.Edit AndAlso Found.Length > 0 Then trvGroups.SelectedNode = Found(0)
        End If
    End Sub

    Private Sub OperationsEditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each activation puts the cursor back in the code field.
        tbCode.Focus()
    End Sub

    Private Sub OperationsEditForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim expnodes As ArrayList
        Try
            ' Cancel stays the result unless btnOK_Click runs through to the end.
            Me.FormResult = DialogResult.Cancel
            ' The tree's Tag carries the list that OperationsEditForm_Closing stored, so expanded
            ' groups carry over to the next showing of the form.
            expnodes = CType(trvGroups.Tag, ArrayList)
            If m_Operation.Operation.GroupID = 0 Then
                m_Operation.Operation.GroupID = -1
            End If
            ' Clear empties the list held so far, then the stored list, if there is one, takes its
            ' place.
            ExpNodesCode.Clear()
            If Not IsNothing(expnodes) Then
                ExpNodesCode = expnodes
            End If
            tabOperations.SelectedIndex = 0
        Catch x As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The stored list holds the codes of the expanded nodes, followed by the selected group's
    ''' code, or "000" when nothing is selected.
    ''' </summary>
    Private Sub OperationsEditForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Not IsNothing(trvGroups.SelectedNode) Then
            ExpNodesCode.Add(trvGroups.SelectedNode.Tag)
        Else
            ExpNodesCode.Add("000")
        End If
        trvGroups.Tag = ExpNodesCode
    End Sub

    Private Sub OperationsEditForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Group shortcuts work only on the Groups tab: F2 adds a group, F3 renames it and Delete
        ' deletes it.
        If tabOperations.SelectedTab Is TabPage3 Then
            If e.KeyCode = Keys.F2 Then
                btnNewGroup_Click(sender, e)
            End If
            If e.KeyCode = Keys.F3 Then
                btnEditGroup_Click(sender, e)
            End If
            If e.KeyCode = Keys.Delete Then
                btnDeleteGroup_Click(sender, e)
            End If
        End If
        ' Inside the tree, the arrow keys keep moving between nodes. Elsewhere, Down and Up move
        ' to the next and previous field, as Tab and Shift+Tab would.
        If TypeOf Me.ActiveControl Is System.Windows.Forms.TreeView Then
            Exit Sub
        End If
        Select Case e.KeyCode
            Case Keys.Down
                System.Windows.Forms.SendKeys.Send("{TAB}")
            Case Keys.Up
                System.Windows.Forms.SendKeys.Send("+{TAB}")
        End Select
    End Sub

#End Region

#Region "Treeview Controls & Events"

    ''' <summary>
    ''' Asks for a name and inserts a group under the selected node; an empty answer, as Cancel
    ''' gives, adds nothing. A node must be selected, since its Tag is read before the prompt.
    ''' </summary>
    Private Sub btnNewGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewGroup.Click
        Dim strCode As String
        Dim expnodes As ArrayList
        ' The copy is taken before LoadGroups rebuilds the tree, because AfterExpand and
        ' AfterCollapse change ExpNodesCode as nodes open and close. The copy then replaces the
        ' list.
        expnodes = CType(ExpNodesCode.Clone, ArrayList)
        strCode = trvGroups.SelectedNode.Tag.ToString()
        Dim GroupName As String = InputBox(Operations.Rm.GetString("strNewGroup"), Text)
        If GroupName <> "" Then
            ' Under the selected group, or at the top for the root; the code after its last sibling's
            Dim ParentNode As TreeNode = trvGroups.SelectedNode, Last As Integer
            ' Each level adds three digits to the parent's code. The root's "000" is dropped, so
            ' top-level groups get three-digit codes.
            If strCode = "000" Then strCode = ""
            For Each Child As TreeNode In ParentNode.Nodes
                ' Last is the highest final three digits among the children, or 0 when there are
                ' none. Under 001, which holds 001001, the new code is 001002; at the root, with
                ' 001 and 002, it is 003.
                Last = Math.Max(Last, CInt(Strings.Right(CStr(Child.Tag), 3)))
            Next
            strCode = strCode & (Last + 1).ToString("000")
            m_Operation.CreateCommand("INSERT INTO OperationsGroups (Code, Name) VALUES (@p0, @p1)", strCode, GroupName).ExecuteNonQuery()
            ' The Reload bit records that the groups changed.
            m_RefreshGroups = m_RefreshGroups Or GroupsAction.Reload
            ' Rebuilds the tree with the new group selected.
            m_Operation.LoadGroups(trvGroups, expnodes, strCode)
            ExpNodesCode = expnodes
        End If
        trvGroups.Focus()
    End Sub

    ''' <summary>
    ''' Renames the selected group, offering its current name as the default answer. An empty answer
    ''' changes nothing.
    ''' </summary>
    Private Sub btnEditGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditGroup.Click
        Dim strCode As String
        Dim expnodes As ArrayList
        expnodes = CType(ExpNodesCode.Clone, ArrayList)
        strCode = trvGroups.SelectedNode.Tag.ToString()
        Dim GroupName As String = InputBox(Operations.Rm.GetString("strRenameGroup"), Text, trvGroups.SelectedNode.Text)
        If GroupName <> "" Then
            m_Operation.CreateCommand("UPDATE OperationsGroups SET Name = @p0 WHERE Code = @p1", GroupName, strCode).ExecuteNonQuery()
            m_RefreshGroups = m_RefreshGroups Or GroupsAction.Reload
            m_Operation.LoadGroups(trvGroups, expnodes, strCode)
            ExpNodesCode = expnodes
        End If
        trvGroups.Focus()
    End Sub

    ''' <summary>
    ''' Asks for confirmation first, with a different prompt when the group has subgroups;
    ''' GetNodeCount(True) counts descendants at every depth.
    ''' </summary>
    Private Sub btnDeleteGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDeleteGroup.Click
        Dim bres As Boolean
        Dim expnodes As ArrayList
        Dim Prompt As String = "strDelGroupPrompt"
        If trvGroups.SelectedNode.GetNodeCount(True) > 0 Then
            Prompt = "strDelGroupWithSubgroups"
        End If
        bres = MessageBox.Show(m_Operation.GetResStringWithParams(Operations.Rm.GetString(Prompt), trvGroups.SelectedNode.Text), _
            Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
        If Not bres Then
            trvGroups.Focus()
            Exit Sub
        End If
        Dim NewSelectedCode As String

        expnodes = CType(ExpNodesCode.Clone, ArrayList)

        ' The selection after deleting is chosen while the node still exists: the next sibling,
        ' else the previous one, else the parent, else the first top node.
        If Not trvGroups.SelectedNode.NextNode Is Nothing Then
            NewSelectedCode = CStr(trvGroups.SelectedNode.NextNode.Tag)
        ElseIf Not trvGroups.SelectedNode.PrevNode Is Nothing Then
            NewSelectedCode = CStr(trvGroups.SelectedNode.PrevNode.Tag)
        ElseIf Not trvGroups.SelectedNode.Parent Is Nothing Then
            NewSelectedCode = CStr(trvGroups.SelectedNode.Parent.Tag)
        Else
            NewSelectedCode = CStr(trvGroups.Nodes(0).Tag)
        End If
        m_RefreshGroups = m_RefreshGroups Or GroupsAction.Reload
        ' The group goes with its subgroups, and their items to no group
        Dim Codes As String = CStr(trvGroups.SelectedNode.Tag)
        If trvGroups.SelectedNode.GetNodeCount(True) > 0 Then
            ' Subgroup codes start with their parent's code, so the % pattern matches the group
            ' and every group below it; deleting 001 also removes 001001. Without subgroups, the
            ' pattern has no wildcard and matches that code alone.
            Codes = Codes & "%"
        End If
        ' Items move to no group (-1) first, while the subquery can still find the IDs of the
        ' groups about to be deleted.
        m_Operation.CreateCommand("UPDATE Operations SET GroupID = -1 WHERE GroupID IN " & _
            "(SELECT ID FROM OperationsGroups WHERE Code LIKE @p0)", Codes).ExecuteNonQuery()
        m_Operation.CreateCommand("DELETE FROM OperationsGroups WHERE Code LIKE @p0", Codes).ExecuteNonQuery()
        ' The module's item list is reloaded, since items changed group.
        m_Operation.Load()
        m_Operation.LoadGroups(trvGroups, expnodes, NewSelectedCode)
        ExpNodesCode.Clear()
        ExpNodesCode = expnodes
        trvGroups.Focus()
    End Sub

    Private Sub trvGroups_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvGroups.AfterExpand
        ' ExpNodesCode lists the expanded nodes by code. On collapse, ArrayList.Remove takes out
        ' the first equal entry.
        ExpNodesCode.Add(e.Node.Tag)
    End Sub

    Private Sub trvGroups_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvGroups.AfterCollapse
        ExpNodesCode.Remove(e.Node.Tag)
    End Sub

    Private Sub trvGroups_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvGroups.AfterSelect
        ' Picking a group sets the FindOnly bit in m_RefreshGroups.
        m_RefreshGroups = m_RefreshGroups Or GroupsAction.FindOnly
    End Sub

#End Region

End Class
