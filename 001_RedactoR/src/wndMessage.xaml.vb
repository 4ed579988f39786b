' Shows a short-lived message that closes on the first key press, mouse button release or loss of
' activation, then hands focus back to the main window.
Imports System.Windows

Namespace RedactoR
Public Class wndMessage

    Private Sub wndMessage_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            For Each wnd As Window In Application.Current.Windows
                If wnd.GetType Is GetType(MainWindow) Then
                    ' Focus goes to the first open MainWindow; any failure here is ignored.
                    CType(wnd, MainWindow).Focus()
                    Exit For
                End If
            Next
        Catch
        End Try
    End Sub

    Private Sub wndMessage_Deactivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivated
        Try
            Me.Close()
        Catch
        End Try
    End Sub

    Private Sub wndMessage_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.PreviewKeyDown
        Try
            Me.Close()
            ' Marked handled so the dismissing key does not go on to controls in this window.
            e.Handled = True
        Catch
        End Try
    End Sub

    Private Sub wndMessage_PreviewMouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.PreviewMouseUp
        Try
            Me.Close()
        Catch
        End Try
    End Sub

End Class
End Namespace
