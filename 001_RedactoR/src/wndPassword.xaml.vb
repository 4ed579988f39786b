' Asks for a password in a modal window: Enter or the button sets DialogResult to True, which
' closes a window shown with ShowDialog and reports True to the caller. Typed and pasted text is
' limited to letters and digits.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Namespace RedactoR
Public Class wndPassword

    Private Sub SelectAndClose(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.DialogResult = True
    End Sub

    Private Sub wndPassword_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The window is focused first and then the box, so typing goes straight into txtPassword.
        Me.Focus()
        txtPassword.Focus()
    End Sub

    Private Sub txtPassword_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles txtPassword.PreviewKeyDown
        If e.Key = System.Windows.Input.Key.Enter Then
            e.Handled = True
            Me.DialogResult = True
        End If
    End Sub

    Private Function IsTextAllowed(ByVal text As String) As Boolean
        For Each ch As Char In text.ToCharArray
            ' IsNumeric on a single character accepts digits; backspace is also let through, and
            ' an empty text passes.
            If Not (Char.IsLetter(ch) Or ch = ControlChars.Back Or IsNumeric(ch)) Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub pwdPastingHandler(ByVal sender As Object, ByVal e As DataObjectPastingEventArgs)
        ' Clipboard data that is not text is always refused, and text is refused whole if any
        ' character fails.
        If e.DataObject.GetDataPresent(GetType(String)) Then
            Dim text As String = CStr(e.DataObject.GetData(GetType(String)))
            If Not IsTextAllowed(text) Then
                e.CancelCommand()
            End If
        Else
            e.CancelCommand()
        End If
    End Sub

    Private Sub pwdPreviewTextInputHandler(ByVal sender As Object, ByVal e As TextCompositionEventArgs)
        For Each ch As Char In e.Text.ToCharArray
            If Not (Char.IsLetter(ch) Or ch = ControlChars.Back Or IsNumeric(ch)) Then
                ' One disallowed character blocks the whole input, not just that character.
                e.Handled = True
            End If
        Next
    End Sub

End Class
End Namespace
