' Shows translated help text in a window that closes itself when it loses focus, on any key press,
' or through closeMe. On deactivation it also hands focus back to the main window. Hyperlinks open
' their address through Process.Start, and every handler swallows its own exceptions.
Imports System.Windows, System.Windows.Input

Public Class wndHelp


    Private Sub wndHelp_Deactivated(sender As Object, e As EventArgs) Handles Me.Deactivated
        Try
            Me.Close()
        Catch
        End Try
        Try
            ' Only the first MainWindow found among the open windows is activated, so focus
            ' returns there rather than to whatever window took it.
            For Each win As Window In Application.Current.Windows
                If win.GetType Is GetType(MainWindow) Then
                    win.Activate()
                    Exit For
                End If
            Next
        Catch
        End Try
    End Sub

    Private Sub wndHelp_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            txtHelp.Text = My.Resources.LangTranslate.HelpText1
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Preview events fire before child controls see the key, so any key at all dismisses the help.
    ''' </summary>
    Private Sub wndHelp_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        Try
            Me.Close()
            e.Handled = True
        Catch
        End Try
    End Sub

    Private Sub Hyperlink_RequestNavigate(sender As Object, e As System.Windows.Navigation.RequestNavigateEventArgs)
        Try
            Process.Start(New ProcessStartInfo(e.Uri.AbsoluteUri))
            e.Handled = True
        Catch
        End Try
    End Sub

    Private Sub closeMe(sender As Object, e As MouseButtonEventArgs)
        Try
            Me.Close()
        Catch
        End Try
    End Sub
End Class
