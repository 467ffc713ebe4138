' The host's part for the items module: open the connection, Init, Load, then show the items
' window (or, with the argument "prices", the price window) and print what the user chose.
' The connection string comes from TELBEBEX_DB, by default the database on this machine.
Module Program

    <STAThread()> _
    Function Main(ByVal args() As String) As Integer
        Dim ConnectionString As String = Environment.GetEnvironmentVariable("TELBEBEX_DB")
        If ConnectionString = "" Then ConnectionString = "Host=127.0.0.1;Username=telbebex;Password=telbebex;Database=telbebex"

        Dim Items As New Operations
        If Not Items.Init(New Npgsql.NpgsqlConnection(ConnectionString)) Then
            Console.WriteLine("Cannot open the database: " & ConnectionString)
            Return 1
        End If
        Items.pPriceFormat = "0.00"
        Items.Load()

        If args.Length > 0 AndAlso args(0) = "prices" Then
            Console.WriteLine(Items.ShowPriceForm(Nothing).ToString)
            Return 0
        End If

        Dim Result As DialogResult = Items.ShowForm()
        Console.WriteLine(Result.ToString)
        If Result = DialogResult.OK Then
            Console.WriteLine(Items.Operation.Code & " " & Items.Operation.Name)
            Console.WriteLine(Items.SelectedOperations.Count & " selected")
        End If
        Return 0
    End Function

End Module
