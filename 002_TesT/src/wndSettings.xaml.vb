' A settings window whose three check boxes bind to its own Boolean dependency properties, while
' three radio buttons choose a media size that is written to the application settings when the
' window closes. On load it shows the two-letter code of the current UI culture and fills the
' control captions from the localized resource strings. The language button switches the thread's
' UI culture between Russian and English, saves the choice and refills the captions through the
' same translation routine.
Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization
Imports System.Windows


Partial Public Class wndSettings
    Inherits System.Windows.Window


    ''' <summary>
    ''' Only a wrapper for code access; WPF bindings read and write chkShowVernProperty directly, so
    ''' logic placed in this getter or setter would be skipped by the check box binding.
    ''' </summary>
    Public Property chkShowVern As Boolean
        Get
            ' GetValue returns Object, and it is converted implicitly to Boolean. The property is
            ' registered without metadata, so it starts as False.
            Return GetValue(chkShowVernProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(chkShowVernProperty, value)
        End Set
    End Property
    ' зависимое свойство, хранит состояние чекбокса
    Public Shared Property chkShowVernProperty As DependencyProperty = _
        DependencyProperty.Register("chkShowVern", _
        GetType(Boolean), _
        GetType(wndSettings),
                                    Nothing)


    Public Property chkPoradok As Boolean
        Get
            Return GetValue(chkPoradokProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(chkPoradokProperty, value)
        End Set
    End Property
    ' зависимое свойство, хранит состояние чекбокса
    Public Shared Property chkPoradokProperty As DependencyProperty = _
        DependencyProperty.Register("chkPoradok", _
        GetType(Boolean), _
        GetType(wndSettings),
                                    Nothing)

    Public Property chkSaveInFile As Boolean
        Get
            Return GetValue(chkSaveInFileProperty)
        End Get
        Set(ByVal value As Boolean)
            SetValue(chkSaveInFileProperty, value)
        End Set
    End Property
    ' зависимое свойство, хранит состояние чекбокса
    Public Shared Property chkSaveInFileProperty As DependencyProperty = _
        DependencyProperty.Register("chkSaveInFile", _
        GetType(Boolean), _
        GetType(wndSettings),
                                    Nothing)

    Private Sub wndSettings_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        Try
            ' IsChecked is a nullable Boolean, so comparing with True treats an unset state the
            ' same as unchecked.
            If (radioSmall.IsChecked = True) Then
                My.Settings.MediaSize = 275
            Else
                If (radioMedium.IsChecked = True) Then
                    My.Settings.MediaSize = 500
                Else
                    If (radioLarge.IsChecked = True) Then
                        My.Settings.MediaSize = 700

                    Else
                        ' If no radio button is checked, the size falls back to 500, the same
                        ' value as the medium choice.
                        My.Settings.MediaSize = 500
                    End If
                End If
            End If
            ' The Try block swallows any error from setting or saving, so a failure never prevents
            ' the window from closing.
            My.Settings.Save()
        Catch
        End Try

    End Sub

    Private Sub wndSettings_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Takes the first two letters of the culture name, so "ru-RU" becomes "RU".
        If Thread.CurrentThread.CurrentUICulture.ToString().Substring(0, 2).ToUpper() = "EN" Then
            NextLang.Text = "EN"
        Else
            If Thread.CurrentThread.CurrentUICulture.ToString().Substring(0, 2).ToUpper() = "RU" Then
                NextLang.Text = "RU"
            Else
                NextLang.Text = Thread.CurrentThread.CurrentUICulture.ToString().Substring(0, 2).ToUpper()
            End If
        End If
        ' Captions are filled before the DataContext is assigned.
        translationIT()
        ' The window is its own DataContext, so the check box bindings resolve to the dependency
        ' properties above.
        Me.DataContext = Me
    End Sub

    '' переводим весь интерфейс ири смене языка самого интерфейса
    Public Sub translationIT()
        ' These lookups are repeated after every culture change, so the captions follow the new
        ' language.
        cboxPoradok.Content = My.Resources.LangTranslate.Settings2
        cboxVernie.Content = My.Resources.LangTranslate.Settings1
        cboxSohranat.Content = My.Resources.LangTranslate.Settings3

        'translation
        radioSmall.Content = My.Resources.LangTranslate.Small
        radioMedium.Content = My.Resources.LangTranslate.Medium
        radioLarge.Content = My.Resources.LangTranslate.Large
        SettingsText1.Text = My.Resources.LangTranslate.SettingsText1
    End Sub
    Private Sub wndSettings_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        ' DragMove needs the left button held down, which this handler guarantees.
        DragMove()
    End Sub
    ''' <summary>
    ''' Close raises Closing, so the media size is saved by that handler.
    ''' </summary>
    Private Sub closeWindow(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Switches between the two languages: RU goes to en-US, EN goes to ru-RU, and any other
    ''' culture such as de-DE goes to en-US. The culture is set first so that translationIT reads
    ''' the resources in the new language.
    ''' </summary>
    Private Sub changeLang(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            If (Thread.CurrentThread.CurrentUICulture.ToString().Substring(0, 2).ToUpper() = "RU") Then
                ' сначала задаём новую культуру:
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")

                NextLang.Text = "EN"
                My.Settings.CurLang = "EN"
                My.Settings.Save()
            Else
                If (Thread.CurrentThread.CurrentUICulture.ToString().Substring(0, 2).ToUpper() = "EN") Then
                    ' сначала задаём новую культуру:
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")

                    NextLang.Text = "RU"
                    My.Settings.CurLang = "RU"
                    My.Settings.Save()
                Else
                    ' сначала задаём новую культуру:
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")


                    NextLang.Text = "EN"
                    My.Settings.CurLang = "EN"
                    My.Settings.Save()
                End If
            End If
        Catch
        End Try
        ' Runs even if the switch threw, so the captions always match whatever culture is now
        ' current.
        translationIT()
    End Sub

End Class
