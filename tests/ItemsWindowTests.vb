''' <summary>
''' Checks the items window as ShowForm presents it, and what Init returns on a connection that
''' cannot open. Each test starts from the rows the constructor writes. The window is read by a
''' WhenShown action registered before ShowForm, because ShowForm only returns once the window
''' closes, and the helper's closing of it gives Cancel.
''' </summary>
Public Class ItemsWindowTests

    Public Sub New()
        ' RESTART IDENTITY gives the objects ids 1 and 2; both store rows hold quantity for Cola,
        ' 5 and 7, so its Qty is 12, while Water has none and shows 0.
        ResetDatabase("INSERT INTO objects (Name) VALUES ('Shop'), ('Bar')", _
            "INSERT INTO Operations (Code, Name, Measure1, PriceIn, PriceOut1, PriceOut2) VALUES ('101', 'Cola', 'pcs.', 1, 2, 3), ('102', 'Water', 'l', 1, 2, 3)", _
            "INSERT INTO store VALUES (1, 1, 5), (2, 1, 7)")
    End Sub

    <Fact>
    Public Sub ShowFormShowsTheItemsWithTheirSummedQuantity()
        Dim Items As Operations = StartModule()
        Dim Mappings, Headers, Names, Quantities As String()
        WhenShown(Of OperationsForm)( _
            Sub(Window)
                Dim Columns = Window.dgView.TableStyles("Operations").GridColumnStyles.Cast(Of DataGridColumnStyle)
                Mappings = Columns.Select(Function(c) c.MappingName).ToArray
                Headers = Columns.Select(Function(c) c.HeaderText).ToArray
                Names = Column(Window.dgView, 1)
                Quantities = Column(Window.dgView, 5)
            End Sub)
        Assert.Equal(DialogResult.Cancel, Showing(Function() Items.ShowForm()))
        Assert.Equal({"Code", "Name", "Measure1", "PriceIn", "PriceOut", "Quantity"}, Mappings)
        Assert.Equal({"Code", "Name", "Measure", "Price in", "Price out", "Qty"}, Headers)
        Assert.Equal({"Cola", "Water"}, Names)
        Assert.Equal({"12", "0"}, Quantities)
    End Sub

    <Fact>
    Public Sub TheColumnsShareTheGridWhenTheRowsScroll()
        ' 61 more rows (200 to 260) overflow the grid's height, so a vertical scroll bar takes
        ' part of the width the columns can share.
        Query("INSERT INTO Operations (Code, Name) SELECT g::text, 'Item ' || g FROM generate_series(200, 260) g")
        Dim Widths As Integer(), Room As Integer
        WhenShown(Of OperationsForm)( _
            Sub(Window)
                Widths = Window.dgView.TableStyles("Operations").GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.Width).ToArray
                Room = Window.dgView.Width - Window.dgView.TableStyles("Operations").RowHeaderWidth - SystemInformation.VerticalScrollBarWidth
            End Sub)
        Showing(Function() StartModule().ShowForm())
        Assert.All(Widths, Sub(w) Assert.True(w > 0))
        ' The columns may leave at most 10 pixels of the room unused and must never exceed it.
        Assert.InRange(Widths.Sum, Room - 10, Room)
    End Sub

    <Fact>
    Public Sub InitAnswersFalseForAConnectionThatCannotOpen()
        Dim Items As New Operations
        ' Port 1 with a two-second timeout makes Open fail quickly; Init must report that as False
        ' rather than throw.
        Assert.False(Items.Init(New Npgsql.NpgsqlConnection(ConnectionString & ";Port=1;Timeout=2")))
    End Sub

End Class
