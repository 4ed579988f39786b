' Code-behind for a settings dialog. On load it fills the label captions from localized resources.
' Clicking a label checks the radio button paired with it. Dragging the window background moves
' the window. Two handlers close the dialog by setting DialogResult to True or False, so the
' window must be opened with ShowDialog.
Imports System.Windows

Namespace RedactoR
Partial Public Class wndWebSettings

    ''' <summary>
    ''' Setting DialogResult to True closes the window and makes ShowDialog return True.
    ''' </summary>
    Private Sub SelectAndClose(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = True
    End Sub

    ''' <summary>
    ''' Captions are read from the resource class when the window loads, so they match its current
    ''' culture.
    ''' </summary>
    Private Sub wndWebSettings_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        lblVkakomOkne.Content = My.Resources.transl.setOpenImages
        lblVotdelnomOkne.Content = My.Resources.transl.setInNewWindow
        lblVokneTesta.Content = My.Resources.transl.setInTestWindow
        lblTipDisigna.Content = My.Resources.transl.setQuestionsDesign
        lblClassicDgn.Content = My.Resources.transl.setClassic
        lblRainbowDgn.Content = My.Resources.transl.setRainbow
    End Sub

    Private Sub CloseWnd(sender As Object, e As RoutedEventArgs)
        Me.DialogResult = False
    End Sub


    ''' <summary>
    ''' The tunnelling preview event reaches this handler before the label's children, so the click
    ''' still checks the radio button if a child handles it.
    ''' </summary>
    Private Sub lblClassicDgn_PreviewMouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblClassicDgn.PreviewMouseLeftButtonDown
        radioClassicDgn.IsChecked = True
    End Sub

    Private Sub lblVokneTesta_PreviewMouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblVokneTesta.PreviewMouseLeftButtonDown
        radioVokneTesta.IsChecked = True
    End Sub

    Private Sub lblVotdelnomOkne_PreviewMouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblVotdelnomOkne.PreviewMouseLeftButtonDown
        radioVotdelnom.IsChecked = True
    End Sub

    Private Sub lblRainbowDgn_PreviewMouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblRainbowDgn.PreviewMouseLeftButtonDown
        radioRainbowDgn.IsChecked = True
    End Sub

    ''' <summary>
    ''' DragMove needs the left button to be pressed, and this event guarantees it.
    ''' </summary>
    Private Sub wndWebSettings_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        Me.DragMove()
    End Sub
End Class
End Namespace
