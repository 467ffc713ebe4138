Imports System.IO

''' <summary>
''' Prints the filtered item list through the preview and checks the text of the PDF that the print
''' produces.
''' </summary>
Public Class PrintTests

    <Fact>
    Public Sub PrintPutsTheListAsShownOnPaper()
        ResetDatabase("INSERT INTO Operations (Code, Name, Measure1, PriceIn) VALUES ('101', 'Cola', 'crate', 1.5), ('102', 'Water', 'l', 0.25), ('201', 'Cocoa', 'kg', 9)")
        Dim Items As Operations = StartModule()
        ' Two decimals, so the page shows 9.00 and 1.50.
        Items.pPriceFormat = "0.00"
        Dim Folder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim Before As DateTime = DateTime.Now
        WhenShown(Of OperationsForm)( _
            Sub(w)
                ' With the filter on and "co" typed, only Cocoa and Cola stay, so Water must not
                ' appear on the page.
                w.chbFilter.Checked = True
                For Each c As Char In "co"
                    Raise(w, "OnKeyPress", New KeyPressEventArgs(c))
                Next
                WhenShown(Of PrintPreviewDialog)( _
                    Sub(p)
                        ' Lets the preview render its pages before the toolbar's first button is
                        ' clicked to print them.
                        Application.DoEvents()                                    ' the preview's pages
                        Dim Bar As ToolBar = p.Controls.OfType(Of ToolBar).First
                        Raise(Bar, "OnButtonClick", New ToolBarButtonClickEventArgs(Bar.Buttons(0)))
                    End Sub)
                w.btnPrint.PerformClick()
            End Sub)
        Showing(Function() Items.ShowForm())

        Dim Page As String = ""                                                      ' the PDF printer's file
        ' Polls HOME/PDF for up to 20 seconds (100 × 200 ms) for a PDF written since the test
        ' began.
        For i As Integer = 1 To 100
            Threading.Thread.Sleep(200)
            If Not Directory.Exists(Folder) Then Continue For
            Dim Pdf As String = Directory.GetFiles(Folder, "*.pdf").FirstOrDefault(Function(f) File.GetLastWriteTime(f) >= Before)
            If Pdf Is Nothing Then Continue For
            Dim Text As New Process With {.StartInfo = New ProcessStartInfo("pdftotext", "-layout """ & Pdf & """ -") With {.RedirectStandardOutput = True, .UseShellExecute = False}}
            Text.Start()
            ' The -layout option keeps the columns aligned, so the pattern can match the header
            ' and rows by spaces; a text without Cola is read again on the next pass.
            Page = Text.StandardOutput.ReadToEnd()
            If Page.Contains("Cola") Then Exit For
        Next
        ' Rows come in name order, Cocoa before Cola, with prices in the 0.00 format and Qty 0.
        Assert.Matches("Code +Name +Measure *Price in +Price out +Qty\s+201 +Cocoa +kg +9\.00 +0\.00 +0\s+101 +Cola +crate +1\.50", Page)
        Assert.DoesNotContain("Water", Page)
    End Sub

End Class
