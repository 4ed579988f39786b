Imports System.Windows, System.Windows.Input
''' <summary>
''' The video counterpart of wndIMG. The caller must set videourl, a full path, before the window
''' loads.
''' </summary>
Public Class wndVideo
    Public videourl As String

    Private Sub wndVideo_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            My.Settings.posYvideo = Me.Top
            My.Settings.posXvideo = Me.Left
            My.Settings.Save()
        Catch
        End Try
    End Sub

    Private Sub wndVideo_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            Me.Width = My.Settings.MediaSize
            Me.Height = My.Settings.MediaSize
            video1.Volume = My.Settings.VideoVolume
        Catch
            Me.Width = 500
            Me.Height = 500
        End Try
        ' The MediaElement plays as soon as its source is set.
        video1.Source = New Uri(videourl, UriKind.RelativeOrAbsolute)
    End Sub

    Private Sub wndVideo_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseDoubleClick
        ' MainWindow owns this window and gets its open-video caption back.
        DirectCast(Owner, MainWindow).btnOpenVideo.Content = My.Resources.LangTranslate.OpenVid
        Me.Close()
    End Sub

    Private Sub wndVideo_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.PreviewKeyDown
        If e.Key = Key.Space Or e.Key = Key.Enter Then
            DirectCast(Owner, MainWindow).opmed()
            e.Handled = True
        End If
    End Sub

    Private Sub wndVideo_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles Me.PreviewMouseDown
        If e.LeftButton = MouseButtonState.Pressed Then Me.DragMove()
    End Sub
End Class
