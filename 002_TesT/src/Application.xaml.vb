Class Application

    ' The file a user opens while the program isn't running comes as the first argument;
    ' MainWindow_Loaded opens it.
    Public Shared CommandLineArgs As String = ""

    Private Sub Application_Startup(sender As Object, e As System.Windows.StartupEventArgs) Handles Me.Startup
        If e.Args.Length > 0 Then CommandLineArgs = IO.Path.GetFullPath(e.Args(0))
    End Sub

End Class
