' Shows one image from imgurl in a borderless window that sizes itself to the rendered image and
' can be dragged with the left mouse button. It saves its position to user settings when closing.
' Space or Enter calls opmed on the first open MainWindow. A double-click closes the window and
' resets that window's image button caption.
Imports System.Windows, System.Windows.Input, System.Globalization
Imports System.Windows.Controls, System.Windows.Media.Imaging
Public Class wndIMG
    ''' <summary>
    ''' Must be set before the window loads, because Loaded builds the image Uri from it as a
    ''' relative or absolute address.
    ''' </summary>
    Public imgurl As String

    Private Sub wndIMG_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Settings up stuff...
        Try
            ' Writes the window position to user settings on every close.
            My.Settings.posYimg = Me.Top
            My.Settings.posXimg = Me.Left
            My.Settings.Save()
        Catch
        End Try
    End Sub

    Private Sub wndIMG_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Dim myBitmapImage As New BitmapImage()
        myBitmapImage.BeginInit()
        ' OnLoad decodes the whole image into memory at EndInit, so the source is not kept open
        ' after loading.
        myBitmapImage.CacheOption = BitmapCacheOption.OnLoad
        myBitmapImage.UriSource = New Uri(imgurl, UriKind.RelativeOrAbsolute)
        myBitmapImage.EndInit()
        image1.Source = myBitmapImage

        Try
            ' The size first becomes the saved MediaSize square and is then replaced by the image
            ' control's rendered size; any exception falls back to a 500 by 500 window.
            Me.Height = My.Settings.MediaSize
            Me.Width = My.Settings.MediaSize
            Me.Width = image1.ActualWidth
            Me.Height = image1.ActualHeight
        Catch
            Me.Width = 500
            Me.Height = 500
        End Try
    End Sub

    Private Sub wndIMG_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDoubleClick
        ' After this window closes, the main window's image button gets back its OpenIMG caption.
        Me.Close()
        For Each win As Window In Application.Current.Windows
            If win.GetType Is GetType(MainWindow) Then
                DirectCast(win, MainWindow).btnOpenIMG.Content = My.Resources.LangTranslate.OpenIMG
                Exit For
            End If
        Next
    End Sub

    Private Sub wndIMG_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        If e.Key = Key.Space Or e.Key = Key.Enter Then
            For Each win As Window In Application.Current.Windows
                If win.GetType Is GetType(MainWindow) Then
                    DirectCast(win, MainWindow).opmed()
                    Exit For
                End If
            Next
            e.Handled = True
        End If

    End Sub

    Private Sub wndIMG_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.PreviewMouseDown
        ' A left-button press starts a drag, since the borderless window has no title bar to move it
        ' by. DragMove works only while the left button is held down.
        If e.LeftButton = MouseButtonState.Pressed Then Me.DragMove()
    End Sub

    ''' <summary>
    ''' Keeps the window snapped to the image's rendered size whenever the size changes.
    ''' </summary>
    Private Sub wndIMG_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        Try
            Me.Width = image1.ActualWidth
            Me.Height = image1.ActualHeight
        Catch
        End Try
    End Sub
End Class
