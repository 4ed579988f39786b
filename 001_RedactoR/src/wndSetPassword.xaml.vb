' A password dialog that closes with a true result when Enter is pressed in txtPassword or when
' SelectAndClose runs. On load, focus moves to the password box. Typed and pasted text pass the
' same test: only letters, digits and the backspace character are accepted.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls

Namespace RedactoR
Public Class wndSetPassword

    Private Sub SelectAndClose(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = True
    End Sub

    Private Sub wndSetPassword_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Me.Focus()
        txtPassword.Focus()
    End Sub

    Private Sub txtPassword_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles txtPassword.PreviewKeyDown
        If e.Key = Key.Enter Then
            ' Marking Enter as handled keeps it from reaching the box before the dialog closes.
            e.Handled = True
            Me.DialogResult = True
        End If
    End Sub

    ''' <summary>
    ''' Stops at the first disallowed character, so "ab1" passes and "a b" fails at the space; an
    ''' empty string passes.
    ''' </summary>
    Private Function IsTextAllowed(ByVal text As String) As Boolean

        Dim retval As Boolean = True
        For Each character As Char In text

            If Char.IsLetter(character) = True Or character = ChrW(System.Windows.Forms.Keys.Back) Or IsNumeric(character) = True Then
                retval = True

            Else
                retval = False
                Exit For
            End If

        Next

        Return retval

    End Function

    Private Sub pwdPastingHandler(sender As Object, e As DataObjectPastingEventArgs)
        If (e.DataObject.GetDataPresent(GetType(System.String))) Then
            Dim text As String = DirectCast(e.DataObject.GetData(GetType(System.String)), System.String)
            If Not IsTextAllowed(text) Then
                e.CancelCommand()
            End If
        Else
            ' Non-text clipboard data is always refused.
            e.CancelCommand()
        End If
    End Sub

    Private Sub pwdPreviewTextInputHandler(sender As Object, e As TextCompositionEventArgs)
        For Each character As Char In e.Text
            If Char.IsLetter(character) = True Or character = ChrW(System.Windows.Forms.Keys.Back) Or IsNumeric(character) = True Then
            Else
                ' A single disallowed character blocks the whole input, so "a!" inserts nothing.
                e.Handled = True
            End If

        Next
    End Sub
End Class
End Namespace
