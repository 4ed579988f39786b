' Prompts for a password and sets DialogResult to True, either on Enter in the password box or
' through SelectAndClose. Setting it closes a window opened with ShowDialog.
Imports System.Windows, System.Windows.Controls, System.Windows.Input

Public Class wndPassword
    Private Sub SelectAndClose(sender As Object, e As RoutedEventArgs)
        DialogResult = True
    End Sub

    Private Sub txtPassword_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles txtPassword.PreviewKeyDown
        If e.Key = Key.Enter Then
            e.Handled = True
            DialogResult = True
        End If
    End Sub

    Private Sub wndPassword_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Me.Title = My.Resources.LangTranslate.wndPasswordTitle
        ' Focuses the window first, then the box, so typing goes straight into it.
        Me.Focus()
        txtPassword.Focus()
    End Sub

End Class
