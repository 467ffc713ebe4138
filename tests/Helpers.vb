Imports System.Reflection

' Shared by the tests: a database made afresh for each test, and the means to act on the module's
' modal windows while they are on screen (a timer that runs in their message loop).
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
Public Module Helpers

    Public ReadOnly ConnectionString As String = If(Environment.GetEnvironmentVariable("TELBEBEX_DB"), _
        "Host=127.0.0.1;Username=telbebex;Password=telbebex;Database=telbebex_test")

    Private Failure As Exception
    Private Pending As New List(Of Timer)

    ' Empties the tables, then runs the given statements
    Public Sub ResetDatabase(ByVal ParamArray Statements() As String)
        Query("TRUNCATE Operations, store, objects, OperationsGroups RESTART IDENTITY")
        For Each Statement As String In Statements
            Query(Statement)
        Next
    End Sub

    ' The first value that the statement returns
    Public Function Query(ByVal Statement As String) As Object
        Using Connection As New Npgsql.NpgsqlConnection(ConnectionString)
            Connection.Open()
            Return New Npgsql.NpgsqlCommand(Statement, Connection).ExecuteScalar()
        End Using
    End Function

    ' The module as a host starts it: Init on a new connection, then Load
    Public Function StartModule(Optional ByVal InOperation As Boolean = False) As Operations
        Dim Items As New Operations
        Assert.True(Items.Init(New Npgsql.NpgsqlConnection(ConnectionString), InOperation))
        Assert.True(Items.Load())
        Return Items
    End Function

    Public Function ItemsWindow(ByVal Items As Operations) As OperationsForm
        Return GetType(Operations).GetField("m_OperationsForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Items)
    End Function

    ' Runs Action on the first visible window of type T (that Where accepts) once it shows, and
    ' closes the window if it is still open afterwards.
    Public Sub WhenShown(Of T As Form)(ByVal Action As Action(Of T), Optional ByVal Where As Func(Of T, Boolean) = Nothing)
        Dim Timer As New Timer With {.Interval = 50}
        AddHandler Timer.Tick, _
            Sub()
                Dim Window As T = Application.OpenForms.OfType(Of T).FirstOrDefault( _
                    Function(f) f.Visible AndAlso (Where Is Nothing OrElse Where(f)))
                If Window Is Nothing Then Return
                Timer.Stop()
                Try
                    Action(Window)
                Catch ex As Exception
                    If Failure Is Nothing Then Failure = ex
                End Try
                If Window.Visible Then Window.Close()
            End Sub
        Pending.Add(Timer)
        Timer.Start()
    End Sub

    ' Answers the next message box with the button of that text; Message gets its text
    Public Sub Answer(ByVal ButtonText As String, Optional ByVal Message As Action(Of String) = Nothing)
        WhenShown(Of Form)( _
            Sub(Box)
                If Message IsNot Nothing Then Message(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
                Box.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = ButtonText).PerformClick()
            End Sub, Function(f) f.GetType.Name = "MessageBoxForm")
    End Sub

    ' Answers the next input box with Text
    Public Sub Reply(ByVal Text As String)
        WhenShown(Of Form)( _
            Sub(Box)
                Box.Controls.OfType(Of TextBox).First.Text = Text
                Box.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
            End Sub, Function(f) f.GetType Is GetType(Form))
    End Sub

    ' Makes the call that shows the windows, then raises what the actions on them raised
    Public Function Showing(Of R)(ByVal Show As Func(Of R)) As R
        Failure = Nothing
        Showing = Show()
        For Each Timer As Timer In Pending
            Timer.Dispose()
        Next
        Pending.Clear()
        If Failure IsNot Nothing Then Throw New Exception(Failure.ToString)
    End Function

    ' Raises a control's event as the user's key or mouse would (OnKeyPress, OnKeyDown, ...)
    Public Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        Target.GetType.GetMethod(Method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    ' The grid's rows as shown, one column's values
    Public Function Column(ByVal Grid As DataGrid, ByVal Index As Integer) As String()
        Return Enumerable.Range(0, CType(Grid.DataSource, DataView).Count).Select(Function(r) Grid(r, Index).ToString).ToArray
    End Function

End Module
