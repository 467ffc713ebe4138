''' <summary>
''' xUnit tests of the item dialog and of the New, Edit and Delete buttons of the items window, run
''' against a database. For each test, the constructor passes ResetDatabase seed rows: Base (1),
''' Cola (101, measure crate, catalogue C-77) and Water (102, measure l, blank catalogue). Most
''' tests go through InDialog, which opens the window, clicks a button and fills in the dialog that
''' opens. The saved rows are then checked with Query.
''' </summary>
Public Class EditTests

    Public Sub New()
        ResetDatabase("INSERT INTO Operations (Code, Name) VALUES ('1', 'Base')", _
            "INSERT INTO Operations (Code, Name, Measure1, Catalog2) VALUES ('101', 'Cola', 'crate', 'C-77'), ('102', 'Water', 'l', ' ')")
    End Sub

    ' Opens the items window and, in it, the dialog that Click opens; Dialog fills it in
    Private Function InDialog(ByVal Items As Operations, ByVal Click As Func(Of OperationsForm, Button), ByVal Dialog As Action(Of OperationsEditForm), Optional ByVal Row As Integer = 0) As String()
        Dim Names As String()
        WhenShown(Of OperationsForm)( _
            Sub(Window)
                WhenShown(Of OperationsEditForm)(Dialog)
                ' Row picks the item to act on; in these tests, row 2 is Water, as
                ' EditSavesTheDialog asserts.
                Window.dgView.CurrentRowIndex = Row
                Click(Window).PerformClick()
                Names = Column(Window.dgView, 1)
                ' Overwriting Names(0) lets callers check which item became current after the
                ' dialog closed.
                Names(0) = Names(Window.dgView.CurrentRowIndex) ' the current row first
            End Sub)
        Showing(Function() Items.ShowForm())
        Return Names
    End Function

    <Fact>
    Public Sub NewItemIsAddedAndCurrent()
        Dim Names = InDialog(StartModule(), Function(w) w.btnNew, _
            Sub(d)
                d.tbCode.Text = "103"
                d.tbName.Text = "Juice"
                d.cbMeasure1.Text = "box"
                d.tbDescription.Text = "Kid's size"
                d.btnOK.PerformClick()
            End Sub)
        Assert.Equal("Juice", Names(0))
        ' The apostrophe in the description is stored as typed. The free-text measure "box", which
        ' is in neither fixed list, is kept.
        Assert.Equal("box", Query("SELECT Measure1 FROM Operations WHERE Code = '103' AND Name = 'Juice' AND Description = 'Kid''s size'"))
    End Sub

    <Fact>
    Public Sub EditSavesTheDialog()
        Dim Names = InDialog(StartModule(), Function(w) w.btnEdit, _
            Sub(d)
                Assert.Equal("Water", d.tbName.Text)
                d.tbName.Text = "Water 0.5"
                d.tbDescription.Text = "Kid's size"
                d.btnOK.PerformClick()
            End Sub, 2)
        Assert.Contains("Water 0.5", Names)
        Assert.Equal("Water 0.5", Query("SELECT Name FROM Operations WHERE Code = '102'"))
    End Sub

    <Fact>
    Public Sub DeleteAsksAndOnlyYesDeletes()
        Dim Items As Operations = StartModule()
        Dim Message As String
        WhenShown(Of OperationsForm)( _
            Sub(Window)
                Window.dgView.CurrentRowIndex = 1
                ' The first answer is No, so the count must still be 3. Only the second press,
                ' answered Yes, deletes Cola, the item in row 1, whose name the prompt shows.
                Answer("No", Sub(m) Message = m)
                Window.btnDelete.PerformClick()
                Assert.Equal(3L, Query("SELECT count(*) FROM Operations"))
                Answer("Yes")
                Window.btnDelete.PerformClick()
            End Sub)
        Showing(Function() Items.ShowForm())
        Assert.Contains("Cola", Message)
        Assert.Equal(0L, Query("SELECT count(*) FROM Operations WHERE Name = 'Cola'"))
    End Sub

    <Fact>
    Public Sub FindByBarcodeFindsACatalogueNumberAndNotABlank()
        ' The doubled quote stores O'K-1, so the search below must match a value that contains an
        ' apostrophe.
        Query("UPDATE Operations SET BarCode3 = 'O''K-1' WHERE Name = 'Water'")
        Dim Items As Operations = StartModule()
        ' FindByBarcode also matches a catalogue column, here Cola's Catalog2. A single space must
        ' not match Water's blank Catalog2.
        Assert.True(Items.FindByBarcode("C-77"))
        Assert.Equal("Cola", Items.Operation.Name)
        Assert.True(Items.FindByBarcode("O'K-1"))
        Assert.Equal("Water", Items.Operation.Name)
        Assert.False(Items.FindByBarcode("nothing"))
        Assert.False(Items.FindByBarcode(" "))
    End Sub

    <Fact>
    Public Sub DuplicateCodeOrNameIsRefusedAndTheDialogStaysOpen()
        Query("UPDATE Operations SET Name = 'Kid''s' WHERE Name = 'Water'")
        ' Three clashes are tried: an existing code, an existing name, and a name with an
        ' apostrophe. Each must show the "already exists" message, keep the dialog open and leave
        ' the count at 3.
        For Each Duplicate In {({"101", "Lemonade"}), ({"104", "Cola"}), ({"104", "Kid's"})}
            Dim Message As String, StillOpen As Boolean
            InDialog(StartModule(), Function(w) w.btnNew, _
                Sub(d)
                    d.tbCode.Text = Duplicate(0)
                    d.tbName.Text = Duplicate(1)
                    Answer("OK", Sub(m) Message = m)
                    d.btnOK.PerformClick()
                    StillOpen = d.Visible
                End Sub)
            Assert.True(StillOpen)
            Assert.Contains("already exists", Message)
            Assert.Equal(3L, Query("SELECT count(*) FROM Operations"))
        Next
    End Sub

    <Fact>
    Public Sub EditingKeepsOtherItemsCodesOut()
        Query("UPDATE Operations SET Code = '1''0' WHERE Name = 'Base'")
        ' Water is given Base's code and Cola's code in turn. The dialog must stay open and Water
        ' must keep 102, including for the apostrophe in 1'0.
        For Each Code In {"101", "1'0"}
            Dim StillOpen As Boolean
            InDialog(StartModule(), Function(w) w.btnEdit, _
                Sub(d)
                    d.tbCode.Text = Code
                    Answer("OK")
                    d.btnOK.PerformClick()
                    StillOpen = d.Visible
                End Sub, 2)
            Assert.True(StillOpen)
            Assert.Equal("102", Query("SELECT Code FROM Operations WHERE Name = 'Water'"))
        Next
    End Sub

    <Fact>
    Public Sub MeasuresOfferTheFixedOnesAndThoseInUse()
        Dim Dialog As New OperationsEditForm(StartModule(), Nothing, False)
        ' The three fixed units come first, then crate from Cola; Water's l is already a fixed
        ' unit and is not repeated.
        Assert.Equal({"pcs.", "kg", "l", "crate"}, Dialog.cbMeasure1.Items.Cast(Of String))
    End Sub

End Class
