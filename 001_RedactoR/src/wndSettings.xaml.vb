' Edits the main window's current settings row through controls that are bound to it when the
' window loads. Closing writes "0" for a blank time or minimum-points box, and the close button
' stores the timing radio choice in timeOnQuestion before closing. A language button switches the
' thread UI culture between English and Russian, saves the choice to My.Settings and relabels the
' controls through getTranslation. Key and paste handlers keep the numeric boxes to digits, and
' secINmin shows the time in minutes and seconds.
Imports System.Xaml
Imports System.Threading
Imports System.Windows
Imports System.Windows.Input


Namespace RedactoR
Public Class wndSettings

    ''' <summary>
    ''' Set in Loaded; if no MainWindow is open it stays Nothing, and the Try blocks in Closing
    ''' absorb the resulting error.
    ''' </summary>
    Dim parentw As MainWindow

    Private Sub wndSettings_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A blank box would otherwise leave an empty string in the row, so "0" is written instead;
        ' errors from a missing current row or parent are ignored.
        Try
            If txtVremya.Text = "" Then _
                CType(parentw.SettingsBs.Current, DataRowView)("time") = "0"
        Catch
        End Try
        Try
            If txtMinPoints.Text = "" Then _
                CType(parentw.SettingsBs.Current, DataRowView)("MinPoints") = "0"
        Catch
        End Try

    End Sub

    Private Sub wndSettings_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' The first two letters of the culture name pick the label, e.g. "ru-RU" gives "RU"; any
        ' other culture shows its own two letters.
        If Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper = "EN" Then
            NextLang.Text = "EN"
        ElseIf Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper = "RU" Then
            NextLang.Text = "RU"
        Else
            NextLang.Text = Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper
        End If
        ' Only the first MainWindow found is used, and every control gets the same current row, so
        ' edits go straight into that row.
        For Each w As Window In Application.Current.Windows
            If w.GetType Is GetType(MainWindow) Then
                parentw = w
                opisanie.DataContext = parentw.SettingsBs.Current
                txtVremya.DataContext = parentw.SettingsBs.Current
                cboxVernie.DataContext = parentw.SettingsBs.Current
                cboxSohranat.DataContext = parentw.SettingsBs.Current
                cboxPoradok.DataContext = parentw.SettingsBs.Current
                cboxBlock.DataContext = parentw.SettingsBs.Current

                radioNaTest.DataContext = parentw.SettingsBs.Current
                txtResult.DataContext = parentw.SettingsBs.Current
                txtMinPoints.DataContext = parentw.SettingsBs.Current
                Exit For

            End If
        Next

        ' When the bound value leaves radioNaTest unchecked, the other option is checked so the
        ' pair does not show both off.
        If radioNaTest.IsChecked = False Then
            radioNaVopros.IsChecked = True
        End If
        ' Runs after binding, so secINmin reads the bound time value.
        getTranslation()
    End Sub

    Private Sub wndSettings_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        DragMove()
    End Sub

    ''' <summary>
    ''' Clicking the label selects its radio button.
    ''' </summary>
    Private Sub lblNaTest_PreviewMouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles lblNaTest.PreviewMouseLeftButtonDown
        radioNaTest.IsChecked = True
    End Sub

    Private Sub lblNaVopros_PreviewMouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles lblNaVopros.PreviewMouseLeftButtonDown
        radioNaVopros.IsChecked = True
    End Sub

    ''' <summary>
    ''' Only the top-row keys D0 to D9, Left, Right and Back get through; numpad digits, Delete and
    ''' Tab are all marked handled and ignored.
    ''' </summary>
    Private Sub txtVremya_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles txtVremya.PreviewKeyDown
        Dim chik As Boolean = False
        For i As Integer = 0 To 9
            If e.Key.ToString = "D" & i.ToString Then
                chik = True
            End If
        Next
        If e.Key = Key.Left Or e.Key = Key.Right Then chik = True
        If e.Key = Key.Back Then chik = True
        If chik = False Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Checked radioNaTest stores True and anything else stores False; errors from a missing row or
    ''' column are swallowed. Me.Close then raises the Closing handler.
    ''' </summary>
    Private Sub closeWindow(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        For Each w As Window In Application.Current.Windows
            If w.GetType Is GetType(MainWindow) Then
                Dim mainWnd As MainWindow
                mainWnd = w
                Try
                    Dim dw As DataRowView = CType(mainWnd.SettingsBs.Current, DataRowView)
                    If radioNaTest.IsChecked = True Then
                        dw("timeOnQuestion") = True
                    Else
                        dw("timeOnQuestion") = False
                    End If
                Catch

                End Try
            End If
        Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' RU switches to EN, EN to RU, and any other culture falls back to EN; each branch saves
    ''' CurLang so the choice persists.
    ''' </summary>
    Private Sub changeLang(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            If Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper = "RU" Then
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
                NextLang.Text = "EN"
                My.Settings.CurLang = "EN"
                My.Settings.Save()
            ElseIf Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper = "EN" Then
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("ru-RU")
                NextLang.Text = "RU"
                My.Settings.CurLang = "RU"
                My.Settings.Save()
            Else
                Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US")
                NextLang.Text = "EN"
                My.Settings.CurLang = "EN"
                My.Settings.Save()
            End If

        Catch
        End Try
        ' Reapplies all text after the culture change, even if that change failed.
        getTranslation()
    End Sub

    ''' <summary>
    ''' Two text boxes get their descriptions in Tag, the rest in Content; secINmin is called last
    ''' because its unit words also come from the resources.
    ''' </summary>
    Sub getTranslation()
        txtResult.Tag = My.Resources.transl.endTestDesc
        opisanie.Tag = My.Resources.transl.startTestDesc
        lblTime.Content = My.Resources.transl.setTimeLimit
        lblTime2.Content = My.Resources.transl.seconds
        lblNaVopros.Content = My.Resources.transl.onquestion
        lblNaTest.Content = My.Resources.transl.ontest
        cboxVernie.Content = My.Resources.transl.ShowRight
        cboxPoradok.Content = My.Resources.transl.RandomOrder
        cboxSohranat.Content = My.Resources.transl.SaveInFile
        txtLock.Text = My.Resources.transl.Lock
        lblShowIf.Content = My.Resources.transl.ShowDescIf
        secINmin()

    End Sub

    ''' <summary>
    ''' Turns the seconds in txtVremya into a "minutes min seconds sec" readout; blank input gives a
    ''' blank readout.
    ''' </summary>
    Sub secINmin()
        If txtVremya.Text.Trim = "" Then
            txtMinSec.Text = ""
            Exit Sub
        End If
        ' The key and paste filters let only digits in. A number too big for an Integer leaves
        ' the text blank.
        ' Example: 125 gives Floor(2.083) = 2 minutes and 125 Mod 60 = 5 seconds.
        Try
            Dim minut As Integer = Math.Floor(CType(txtVremya.Text, Integer) / 60)
            Dim sec As Integer = CType(txtVremya.Text, Integer) Mod 60
            txtMinSec.Text = minut & " " & My.Resources.transl.min & " " & sec & " " & My.Resources.transl.sec
        Catch
            txtMinSec.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Non-string data is always refused; string data is refused when IsTextAllowed fails, e.g.
    ''' "12a" because of the "a".
    ''' </summary>
    Private Sub PastingHandler(ByVal sender As Object, ByVal e As DataObjectPastingEventArgs)
        If (e.DataObject.GetDataPresent(GetType(String))) Then
            Dim text As String = CType(e.DataObject.GetData(GetType(String)), String)
            If (Not Me.IsTextAllowed(text)) Then
                e.CancelCommand()
            End If
        Else
            e.CancelCommand()
        End If
    End Sub

    Private Function IsTextAllowed(ByVal text As String) As Boolean
        ' Every character must pass IsNumeric, so "123" passes and "1 2" fails on the space. Empty
        ' text skips the loop and returns True.
        For Each zn As Char In text.ToCharArray
            If IsNumeric(zn) Then
                If text.IndexOf("-") <> -1 Then
                    Return False
                End If
                If text.IndexOf(".") <> -1 Then
                    Return False
                End If
            Else
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Updates the readout on every edit, including pastes.
    ''' </summary>
    Private Sub txtVremyaTextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs)
        secINmin()
    End Sub

    ''' <summary>
    ''' Uses the same digit and arrow filter as txtVremya.
    ''' </summary>
    Private Sub txtMinPoints_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles txtMinPoints.PreviewKeyDown
        Dim chik As Boolean = False
        For i As Integer = 0 To 9
            If e.Key.ToString = "D" & i.ToString Then
                chik = True
            End If
        Next
        If e.Key = Key.Left Or e.Key = Key.Right Then chik = True
        If e.Key = Key.Back Then chik = True
        If chik = False Then
            e.Handled = True
        End If
    End Sub

End Class
End Namespace
