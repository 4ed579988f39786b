' Dialog whose two routed-event handlers close it with DialogResult True or False; pressing the
' left mouse button anywhere on it drags the window.
Imports System.Windows

Namespace RedactoR
Public Class wndDescription

    Private Sub SelectAndClose(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = True
    End Sub

    Private Sub closeWindow(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = False
    End Sub

    Private Sub wndDescription_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        ' DragMove needs the left button held down, which this event provides.
        Me.DragMove()
    End Sub
End Class
End Namespace
