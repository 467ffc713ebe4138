''' <summary>
''' Drives the items window as a user and a host would: picking rows, keys, type-ahead search and
''' filter, sorting, and prices and quantities per object and price group. Each test opens the
''' window through InWindow, whose action runs inside ShowForm's modal loop. An action that opens a
''' further dialog registers its own WhenShown first, since that dialog blocks until it is closed.
''' Rows are shown in name order: Coffee, Cola, Lemon cola, Tea, Water.
''' </summary>
Public Class PickingTests

    Public Sub New()
        ' Cola has 5 in object 1 and 7 in object 2, and Water has 3 in object 2; the prices differ
        ' per item, so each sort and price group gives its own order.
        ResetDatabase("INSERT INTO objects (Name) VALUES ('Shop'), ('Bar')", _
            "INSERT INTO Operations (Code, Name, PriceIn, PriceOut1, PriceOut2, PriceOut3, Catalog1) VALUES " & _
            "('101', 'Cola', 5, 1, 2, 3, 'K-1'), ('102', 'Water', 1, 4, 5, 6, ' '), ('201', 'Coffee', 3, 7, 8, 9, ' '), ('202', 'Tea', 2, 1, 1, 1, ' '), ('301', 'Lemon cola', 4, 1, 1, 1, ' ')", _
            "INSERT INTO store VALUES (1, 1, 5), (2, 1, 7), (2, 2, 3)")
    End Sub

    ' Shows the items window, runs Action in it and returns what ShowForm returned
    Private Function InWindow(ByVal Items As Operations, ByVal Action As Action(Of OperationsForm)) As DialogResult
        WhenShown(Of OperationsForm)(Action)
        Return Showing(Function() Items.ShowForm())
    End Function

    Private Sub Type(ByVal Window As OperationsForm, ByVal Text As String)
        For Each c As Char In Text
            ' One OnKeyPress per character, raised on the form itself; ChrW(8) acts as Backspace
            ' in the tests below.
            Raise(Window, "OnKeyPress", New KeyPressEventArgs(c))
        Next
    End Sub

    ' A key as the message loop hands it to the focused grid, before the grid's own handling
    Private Sub Press(ByVal Window As OperationsForm, ByVal Key As Keys)
        ' The Keys value goes in wParam as the virtual-key code; lParam stays zero, so no repeat
        ' count or scan code is passed.
        Window.dgView.PreProcessMessage(Message.Create(Window.dgView.Handle, &H100, New IntPtr(Key), IntPtr.Zero))  ' WM_KEYDOWN
    End Sub

    Private Function CurrentName(ByVal Window As OperationsForm) As String
        Return Window.dgView(Window.dgView.CurrentRowIndex, 1).ToString
    End Function

    <Fact>
    Public Sub OkPicksTheCurrentRowAndTheSelectedRows()
        Dim Items As Operations = StartModule()
        Dim Result = InWindow(Items, _
            Sub(w)
                ' Row 0, Coffee, starts selected as the current row; unselecting it leaves the
                ' selection at just Cola and Tea.
                w.dgView.UnSelect(0)                   ' as a click on another row does
                w.dgView.CurrentRowIndex = 3          ' by name: Coffee, Cola, Lemon cola, Tea, Water
                w.dgView.Select(1)
                w.dgView.Select(3)
                w.btnOK.PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, Result)
        ' Operation follows the current row, and SelectedOperations follows the selected rows in
        ' grid order.
        Assert.Equal("Tea", Items.Operation.Name)
        Assert.Equal({"Cola", "Tea"}, Items.SelectedOperations.Cast(Of Operations.TOperation).Select(Function(o) o.Name))
    End Sub

    <Fact>
    Public Sub DoubleClickPicksInOperationModeAndEditsOtherwise()
        Dim Items As Operations = StartModule(True)
        ' In operation mode a double-click on the first row, Coffee, closes the window with OK.
        Assert.Equal(DialogResult.OK, InWindow(Items, Sub(w) Raise(w.dgView, "OnDoubleClick", EventArgs.Empty)))
        Assert.Equal("Coffee", Items.Operation.Name)

        Items = StartModule()
        Dim Edited As String
        InWindow(Items, _
            Sub(w)
                ' This is registered before the double-click, which opens the edit dialog modally;
                ' the helper closes that dialog once the name is read.
                WhenShown(Of OperationsEditForm)(Sub(d) Edited = d.tbName.Text)
                Raise(w.dgView, "OnDoubleClick", EventArgs.Empty)
            End Sub)
        Assert.Equal("Coffee", Edited)
    End Sub

    <Fact>
    Public Sub EnterEscAndF3FromTheGridActAsOkCancelAndEdit()
        Dim Items As Operations = StartModule()
        Assert.Equal(DialogResult.OK, InWindow(Items, _
            Sub(w)
                Type(w, "wa")
                ' Typing "wa" moves to Water, the only name that starts so, and Enter closes the
                ' window with OK.
                Press(w, Keys.Enter)
            End Sub))
        Assert.Equal("Water", Items.Operation.Name)
        Dim Closed As DialogResult, Edited As String
        ' The reopened window starts again on its first row, Coffee, which F3 opens for editing.
        InWindow(Items, _
            Sub(w)
                WhenShown(Of OperationsEditForm)(Sub(d) Edited = d.tbName.Text)
                Press(w, Keys.F3)
                Press(w, Keys.Escape)
                ' This is read inside the action, because once the helper closes the window Cancel
                ' would follow anyway.
                Closed = w.DialogResult
            End Sub)
        Assert.Equal("Coffee", Edited)
        Assert.Equal(DialogResult.Cancel, Closed)
    End Sub

    <Fact>
    Public Sub TypingSearchesByCodeOrNameAndFilterKeepsTheMatches()
        Dim Found As New List(Of String)
        InWindow(StartModule(), _
            Sub(w)
                ' "co" matches no code, so the name search lands on Coffee; two backspaces and
                ' "20" then match code 201 first.
                Type(w, "co")
                Found.Add(w.lbSearch.Text & ":" & CurrentName(w))
                Type(w, ChrW(8) & ChrW(8) & "20")
                Found.Add(w.lbSearch.Text & ":" & CurrentName(w))
                ' With the filter on, only the rows matching the search text stay: codes 201 and
                ' 202.
                w.chbFilter.Checked = True
                Found.Add(String.Join(",", Column(w.dgView, 1)))
                ' As the expected list shows, a leading "~" matches anywhere in the name, so "col"
                ' keeps Cola and Lemon cola.
                Type(w, ChrW(8) & ChrW(8) & "~col")
                Found.Add(String.Join(",", Column(w.dgView, 1)))
                Type(w, "x")                                        ' no match, then the matches again
                Found.Add(w.dgView.VisibleRowCount.ToString)
                ' Backspace drops the "x" so "~col" matches two rows again; four more backspaces
                ' clear the search and all five rows return.
                Type(w, ChrW(8))
                Found.Add(w.dgView.VisibleRowCount.ToString)
                Type(w, ChrW(8) & ChrW(8) & ChrW(8) & ChrW(8))
                Found.Add(String.Join(",", Column(w.dgView, 1)))
                w.dgView.CurrentRowIndex = 3                        ' as a click on the row does
                Found.Add(CurrentName(w))
            End Sub)
        Assert.Equal({"co:Coffee", "20:Coffee", "Coffee,Tea", "Cola,Lemon cola", "0", "2", "Coffee,Cola,Lemon cola,Tea,Water", "Tea"}, Found)
    End Sub

    <Fact>
    Public Sub SortingByTheComboOrAHeaderClickOrdersTheGrid()
        Dim Orders As New List(Of String)
        InWindow(StartModule(), _
            Sub(w)
                ' Index 3 is Price in, so the names come out by PriceIn: Water 1, Tea 2, Coffee 3,
                ' Lemon cola 4, Cola 5.
                w.cbSort.SelectedIndex = 3                          ' Price in
                Orders.Add(String.Join(",", Column(w.dgView, 1)))
                Dim Header = w.dgView.GetCellBounds(0, 0)          ' the Code header, above the first cell
                ' A point 5 pixels above the first cell's top falls in the Code header; clicking
                ' it sorts by code and sets the combo to Code.
                Raise(w.dgView, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, Header.X + 5, Header.Y - 5, 0))
                Orders.Add(String.Join(",", Column(w.dgView, 0)))
                Orders.Add(w.cbSort.Text)
            End Sub)
        Dim Items As Operations = StartModule()
        Dim Styles = ItemsWindow(Items).dgView.TableStyles("Operations").GridColumnStyles
        ' The column is removed before the window shows, which shifts the combo's entries, so
        ' Price out is then chosen by its text and not by index.
        Styles.Remove(Styles("PriceIn"))                           ' the window drops its Price in entry
        InWindow(Items, _
            Sub(w)
                w.cbSort.SelectedItem = "Price out"
                Orders.Add(String.Join(",", Column(w.dgView, 1)))
            End Sub)
        ' Price out here is PriceOut1: three items at 1, then Water at 4 and Coffee at 7.
        Assert.Equal({"Water,Tea,Coffee,Lemon cola,Cola", "101,102,201,202,301", "Code", "Lemon cola,Tea,Cola,Water,Coffee"}, Orders)
    End Sub

    <Fact>
    Public Sub FindAndFilterFromTheHost()
        Dim Items As Operations = StartModule()
        ' A number is looked up as the item's id: 3 is Coffee.
        Assert.Equal(Operations.SearchResultsType.ExactMatch, Items.Find(3).Result)
        Assert.Equal("Coffee", Items.Operation.Name)
        Items.Filter = "Code LIKE '2%'"
        ' Cola, id 1, has code 101, which lies outside the filter, and the result is only
        ' PartialMatch.
        Assert.Equal(Operations.SearchResultsType.PartialMatch, Items.Find(1).Result)
        Dim Names As String()
        InWindow(Items, Sub(w) Names = Column(w.dgView, 1))
        Assert.Equal({"Coffee", "Tea"}, Names)
        ' Tea, code 202, passes the filter, so the match is exact again once the window is gone.
        Assert.Equal(Operations.SearchResultsType.ExactMatch, Items.Find(4).Result)  ' after the window closed
        Assert.Equal("Tea", Items.Operation.Name)
    End Sub

    <Fact>
    Public Sub GroupCodeAndOperationIDOpenTheWindowOnThatItem()
        Dim Items As Operations = StartModule()
        ' OperationID 4 is Tea, and the window opens with Tea as the current row.
        Items.GroupCode = "000"
        Items.OperationID = 4
        Dim Current As String
        InWindow(Items, Sub(w) Current = CurrentName(w))
        Assert.Equal("Tea", Current)
    End Sub

    <Fact>
    Public Sub CompleteFillsInTheFirstMatchingName()
        Dim Items As Operations = StartModule()
        Dim Box As New TextBox With {.Text = "Le"}
        Items.Complete(Box)
        Assert.Equal("Lemon cola", Box.Text)
        ' The completed part is selected, so the next keystroke replaces it.
        Assert.Equal("mon cola", Box.SelectedText)
    End Sub

    <Fact>
    Public Sub PricesAndQuantitiesFollowTheObjectAndThePriceGroup()
        Dim Items As Operations = StartModule()
        Items.Find("Cola")
        ' The index is zero-based: 2 gives Cola's PriceOut3, which is 3.
        Assert.Equal(3.0, Items.PriceOut(2))
        Assert.Equal(2.0, Items.Operation.Qtty - 10)         ' all stores: 5 + 7
        ' Loading for object 2 limits quantities to that object, where Cola has 7.
        Assert.True(Items.Load(2))
        Items.Find("Cola")
        Assert.Equal(7.0, Items.Operation.Qtty)
        Dim Prices As String()
        InWindow(Items, Sub(w) Prices = Column(w.dgView, 4))
        ' Column 4 follows PriceOut1 in name order: Coffee 7, Cola 1, Lemon cola 1, Tea 1, Water
        ' 4.
        Assert.Equal({"7", "1", "1", "1", "4"}, Prices)       ' PriceOut1, by name
        ' The third argument picks price group 2, so both the column and PriceOut use PriceOut3.
        Assert.True(Items.Load(2, False, 2))
        Items.Find("Cola")
        Assert.Equal(3.0, Items.PriceOut(Items.Operation, 2))
        InWindow(Items, Sub(w) Prices = Column(w.dgView, 4))
        Assert.Equal({"9", "3", "1", "1", "6"}, Prices)       ' PriceOut3
    End Sub

End Class
