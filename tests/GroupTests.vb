''' <summary>
''' Tests of the group tree in the items window and on the edit dialog's Groups tab. The seed rows
''' hold Drinks (001) with its subgroup Soft (001001), and Food (002); their IDs 1, 2 and 3 place
''' Cola and Water in Soft, Juice in Drinks and Bread in Food, while Salt is in no group (-1). Node
''' finds a group's node by its ID, and OnGroupsTab opens Salt's dialog on that tab. The tests check
''' the stored rows with Query and the names the window lists.
''' </summary>
Public Class GroupTests

    Public Sub New()
        ResetDatabase("INSERT INTO OperationsGroups (Code, Name) VALUES ('001', 'Drinks'), ('001001', 'Soft'), ('002', 'Food')", _
            "INSERT INTO Operations (Code, Name, GroupID) VALUES ('101', 'Cola', 2), ('102', 'Juice', 1), ('103', 'Bread', 3), ('104', 'Salt', -1), ('105', 'Water', 2)")
    End Sub

    Private Function Node(ByVal Tree As TreeView, ByVal Code As String) As TreeNode
        ' Tree nodes are named by group ID, so the ID looked up for Code finds the node at any
        ' depth.
        Return Tree.Nodes.Find(Query("SELECT ID FROM OperationsGroups WHERE Code = '" & Code & "'").ToString, True)(0)
    End Function

    ' Opens the items window, the dialog of Salt (Edit) and its Groups tab; Action acts there
    Private Sub OnGroupsTab(ByVal Items As Operations, ByVal Action As Action(Of OperationsEditForm))
        WhenShown(Of OperationsForm)( _
            Sub(w)
                WhenShown(Of OperationsEditForm)( _
                    Sub(d)
                        ' Index 2 is the Groups tab, and its first showing fills the tree.
                        d.tabOperations.SelectedIndex = 2
                        Action(d)
                    End Sub)
                ' Salt is the current row, being the only item of the root that the window starts
                ' on.
                w.btnEdit.PerformClick()
            End Sub)
        Showing(Function() Items.ShowForm())
    End Sub

    <Fact>
    Public Sub TheTreeNestsTheGroupsByCodeAndSelectingOneShowsItsItems()
        Dim Seen As New List(Of String)
        WhenShown(Of OperationsForm)( _
            Sub(w)
                Dim Root As TreeNode = w.trvGroups.Nodes(0)
                ' Records, in order: the root with its children, the root's items, Soft's items,
                ' all items with chbGroups off, and Soft's items again once it is back on.
                Seen.Add(Root.Text & ":" & String.Join(",", Root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text & "(" & String.Join(",", n.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text)) & ")")))
                Seen.Add(String.Join(",", Column(w.dgView, 1)))
                w.trvGroups.SelectedNode = Node(w.trvGroups, "001001")
                Seen.Add(String.Join(",", Column(w.dgView, 1)))
                w.chbGroups.Checked = False
                Seen.Add(String.Join(",", Column(w.dgView, 1)))
                w.chbGroups.Checked = True
                Seen.Add(String.Join(",", Column(w.dgView, 1)))
            End Sub)
        Showing(Function() StartModule().ShowForm())
        ' Selecting Soft lists Cola and Water, while unticking chbGroups lists all five items.
        Assert.Equal({"(no group):Drinks(Soft),Food()", "Salt", "Cola,Water", "Bread,Cola,Juice,Salt,Water", "Cola,Water"}, Seen)
    End Sub

    <Fact>
    Public Sub AnItemSavedWithAGroupChosenGoesIntoIt()
        OnGroupsTab(StartModule(), _
            Sub(d)
                ' Salt is in no group, so the node named -1 is preselected. Picking Food, ID 3,
                ' and pressing OK stores 3.
                Assert.Equal("-1", d.trvGroups.SelectedNode.Name)     ' Salt's own: no group
                d.trvGroups.SelectedNode = Node(d.trvGroups, "002")
                d.btnOK.PerformClick()
            End Sub)
        Assert.Equal(3, Query("SELECT GroupID FROM Operations WHERE Name = 'Salt'"))
    End Sub

    <Fact>
    Public Sub ExpandedAndSelectedGroupsComeBackOnTheNextOpening()
        Dim Items As Operations = StartModule()
        WhenShown(Of OperationsForm)( _
            Sub(w)
                ' These are expanded and selected on the first opening. The second ShowForm on the
                ' same Items must show 001 still open, Soft selected and its items listed.
                Node(w.trvGroups, "001").Expand()
                w.trvGroups.SelectedNode = Node(w.trvGroups, "001001")
            End Sub)
        Showing(Function() Items.ShowForm())
        Dim Expanded As Boolean, Selected, Names As String
        WhenShown(Of OperationsForm)( _
            Sub(w)
                Expanded = Node(w.trvGroups, "001").IsExpanded
                Selected = w.trvGroups.SelectedNode.Text
                Names = String.Join(",", Column(w.dgView, 1))
            End Sub)
        Showing(Function() Items.ShowForm())
        Assert.True(Expanded)
        Assert.Equal("Soft", Selected)
        Assert.Equal("Cola,Water", Names)
    End Sub

    <Fact>
    Public Sub NewGroupsTakeTheNextCodeUnderTheSelectedNode()
        OnGroupsTab(StartModule(), _
            Sub(d)
                d.trvGroups.SelectedNode = Node(d.trvGroups, "001")
                ' 001 already holds 001001, so Hot becomes 001002. At the root, after 001 and 002,
                ' Spices becomes 003 through the F2 key.
                Reply("Hot")
                d.btnNewGroup.PerformClick()
                Assert.Equal("Hot", d.trvGroups.SelectedNode.Text)
                d.trvGroups.SelectedNode = d.trvGroups.Nodes(0)
                Reply("Spices")
                Raise(d, "OnKeyDown", New KeyEventArgs(Keys.F2))
            End Sub)
        Assert.Equal("001002", Query("SELECT Code FROM OperationsGroups WHERE Name = 'Hot'"))
        Assert.Equal("003", Query("SELECT Code FROM OperationsGroups WHERE Name = 'Spices'"))
    End Sub

    <Fact>
    Public Sub RenameAsksForTheNewName()
        OnGroupsTab(StartModule(), _
            Sub(d)
                d.trvGroups.SelectedNode = Node(d.trvGroups, "001001")
                ' The rename keeps the code 001001 and changes only the name.
                Reply("Soft drinks")
                d.btnEditGroup.PerformClick()
            End Sub)
        Assert.Equal("Soft drinks", Query("SELECT Name FROM OperationsGroups WHERE Code = '001001'"))
    End Sub

    <Fact>
    Public Sub DeleteTakesTheSubgroupsAndTheirItemsGoToNoGroupOnlyOnYes()
        Dim Message, Names As String
        WhenShown(Of OperationsForm)( _
            Sub(w)
                ' With Drinks selected, Juice, its only item, is the one edited.
                w.trvGroups.SelectedNode = Node(w.trvGroups, "001")           ' Juice, edited here
                WhenShown(Of OperationsEditForm)( _
                    Sub(d)
                        d.tabOperations.SelectedIndex = 2
                        ' The No answer leaves all three groups. The Yes answer removes Drinks
                        ' together with Soft, which is why the subgroup prompt appears.
                        Answer("No", Sub(m) Message = m)
                        d.btnDeleteGroup.PerformClick()
                        Assert.Equal(3L, Query("SELECT count(*) FROM OperationsGroups"))
                        Answer("Yes")
                        d.btnDeleteGroup.PerformClick()
                        d.btnCancel.PerformClick()
                    End Sub)
                w.btnEdit.PerformClick()
                ' After Cancel, the window shows the root again: Cola, Juice and Water have moved
                ' there beside Salt, while Bread stays in Food.
                Names = w.trvGroups.SelectedNode.Text & ":" & String.Join(",", Column(w.dgView, 1)) & ":" & w.dgView.VisibleRowCount
            End Sub)
        Showing(Function() StartModule().ShowForm())
        Assert.Contains("subgroups", Message)
        Assert.Equal("002", Query("SELECT string_agg(Code, ',') FROM OperationsGroups"))
        Assert.Equal("(no group):Cola,Juice,Salt,Water:4", Names)
    End Sub

    <Fact>
    Public Sub DroppingAnItemOnAGroupMovesIt()
        Dim Names As String
        WhenShown(Of OperationsForm)( _
            Sub(w)
                ' The root is expanded so that Food's node has bounds to aim at. The point is
                ' converted to screen coordinates, which are what DragEventArgs carries.
                w.trvGroups.Nodes(0).Expand()
                Dim Target As Rectangle = Node(w.trvGroups, "002").Bounds
                Dim At As Point = w.trvGroups.PointToScreen(New Point(Target.X + 2, Target.Y + 2))
                Dim Drop As New DragEventArgs(New DataObject(4), 0, At.X, At.Y, DragDropEffects.Move, DragDropEffects.Move)
                Raise(w.trvGroups, "OnDragOver", Drop)
                ' DragOver must accept the move before the drop. Afterwards, Salt is in Food (ID
                ' 3) and the root lists no items.
                Assert.Equal(DragDropEffects.Move, Drop.Effect)
                Raise(w.trvGroups, "OnDragDrop", Drop)
                Names = String.Join(",", Column(w.dgView, 1))
            End Sub)
        Showing(Function() StartModule().ShowForm())
        Assert.Equal(3, Query("SELECT GroupID FROM Operations WHERE Name = 'Salt'"))
        Assert.Equal("", Names)                                         ' the root's items: none left
    End Sub

End Class
