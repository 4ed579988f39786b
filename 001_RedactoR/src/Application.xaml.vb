' Shows any exception that reaches the WPF dispatcher unhandled in a message box, joining the
' sender's text, the exception message and a localized resource string.
Namespace RedactoR
Class Application

    ' Start-up event. Handle any start-up actions here

    Private Sub Application_DispatcherUnhandledException(sender As Object, e As System.Windows.Threading.DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException
        MsgBox(sender.ToString + vbNewLine + e.Exception.Message + My.Resources.transl.UnhandledError)

    End Sub

    Private Sub Application_Startup(sender As Object, e As System.Windows.StartupEventArgs) Handles Me.Startup

    End Sub

End Class

End Namespace
