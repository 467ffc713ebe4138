''' <summary>
''' Checks that prices typed into the price window reach both the Operations table and the module's
''' loaded data when accepted, and that cancelled edits change nothing.
''' </summary>
Public Class PriceWindowTests

    Public Sub New()
        ResetDatabase("INSERT INTO Operations (Code, Name) VALUES ('101', 'Cola'), ('102', 'Water')")
    End Sub

    <Fact>
    Public Sub AcceptedPricesAreSavedAndReloadedCancelledOnesAreNot()
        Dim Items As Operations = StartModule()
        WhenShown(Of OperationsPriceForm)( _
            Sub(Window)
                ' as the user types them: Cola's PriceIn and PriceOut1, then Water's PriceOut3
                Window.dgPrices(0, 2) = 1.2
                ' Columns 2, 3 and 5 of a row are PriceIn, PriceOut1 and PriceOut3, as the queries
                ' below confirm; prices left untouched stay 0.
                Window.dgPrices(0, 3) = 2.5
                ' The current cell moves to Water's row before the edit there, as a user's click
                ' would.
                Window.dgPrices.CurrentCell = New DataGridCell(1, 5)
                Window.dgPrices(1, 5) = 4
                Window.btnOK.PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, Showing(Function() Items.ShowPriceForm(Nothing)))
        Assert.Equal("1.2 2.5 0 0", Query("SELECT concat_ws(' ', PriceIn, PriceOut1, PriceOut2, PriceOut3) FROM Operations WHERE Name = 'Cola'"))
        Assert.Equal("0 0 0 4", Query("SELECT concat_ws(' ', PriceIn, PriceOut1, PriceOut2, PriceOut3) FROM Operations WHERE Name = 'Water'"))
        ' Find reads the module's own data, so these values show that the saved prices reached it
        ' as well as the table.
        Items.Find("Cola")
        Assert.Equal(1.2, Items.Operation.PriceIn)
        Assert.Equal(2.5, Items.Operation.PriceOut1)

        WhenShown(Of OperationsPriceForm)( _
            Sub(Window)
                Window.dgPrices(0, 2) = 9
                Window.btnCancel.PerformClick()
            End Sub)
        Assert.Equal(DialogResult.Cancel, Showing(Function() Items.ShowPriceForm(Nothing)))
        ' PriceIn keeps 1.2 after the cancelled 9.
        Assert.Equal(1.2, Query("SELECT PriceIn FROM Operations WHERE Name = 'Cola'"))
    End Sub

End Class
