Imports System.Windows.Input
''' <summary>
''' Shows the description of the question just answered. The caller sets the DataContext to the
''' test's view, so the binding reads the current question. A click or any key closes it.
''' </summary>
Public Class wndAnswerDesc

    Private Sub wndAnswerDesc_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        Me.Close()
        e.Handled = True
    End Sub

    Private Sub wndAnswerDesc_PreviewMouseUp(sender As Object, e As MouseButtonEventArgs) Handles Me.PreviewMouseUp
        Me.Close()
    End Sub
End Class
