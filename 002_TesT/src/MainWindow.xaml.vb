Imports System.Text
Imports System.Xml
Imports System.Security.Cryptography
Imports System.IO
Imports System.Globalization
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

Partial Public Class MainWindow

    ''' <summary>
    ''' Folder of the opened test file, taken as everything before the last backslash of its path;
    ''' image and video names from the current row are resolved against it.
    ''' </summary>
    Private CurDir As String
    ''' <summary>
    ''' Holds two tables built by createFillDataSet: table 0 has one row per question, and the first
    ''' row of table 1 carries the test-wide settings. openTestFile clears it and fills it from the
    ''' decrypted XML.
    ''' </summary>
    Private ds As DataSet

    ''' <summary>
    ''' Digits of the options picked for the current question, in the order they were picked and
    ''' each at most once; e.g. picking option 3 and then option 1 gives "31". proverka compares it
    ''' with the row's "right" value and stores it in rez.
    ''' </summary>
    Private kodotveta As String = ""

    ''' <summary>
    ''' vsego is the number of question rows and stays 0 until a file with rows is loaded. CurPos is
    ''' the row position of the current question and indexes rez, rezvr and ball. voprosNomer counts
    ''' how many questions have been taken from mixedQuestions.
    ''' </summary>
    Private vernOtvetov, oshibOtvetov, danoOtvetov, vsego, CurPos, voprosNomer As Integer
    Private TestISover As Boolean = True 'Вычисление конца теста
    ''' <summary>
    ''' Both arrays are indexed by row position. rez keeps the answer given (digits or typed text),
    ''' and rezvr keeps the seconds used or the marker "-=TimeIsOver=-". koneztesta writes both into
    ''' the saved answer file.
    ''' </summary>
    Private rez(), rezvr() As String 'Массив дополнительных ответов
    ''' <summary>
    ''' When True, hidePustie restarts the countdown at the full limit for every question and
    ''' proverka records time per question; when False one countdown runs across the whole test.
    ''' </summary>
    Private navopros As Boolean = False
    ''' <summary>
    ''' danovr is the time limit in seconds read from the info row, with 0 meaning no timer. konez
    ''' is the seconds left, counted down by TmrTick2. posled is the value of konez at the previous
    ''' answer, so the difference gives the time used on one question.
    ''' </summary>
    Private danovr, konez, posled As Single 'Полное время, остаток, последнее время
    ''' <summary>
    ''' When True, each answer is followed by the coloured result animation driven by TmrSeeResult,
    ''' and the right and wrong counters are visible.
    ''' </summary>
    Private ShowVernie As Boolean = False
    ''' <summary>
    ''' RNDPoradokSET is the value read from the file or the settings dialog. RNDPoradok is copied
    ''' from it only when a test starts, so changing the setting during a run does not change the
    ''' order in use.
    ''' </summary>
    Private RNDPoradok As Boolean = False, RNDPoradokSET As Boolean = False 'Случайный порядок вопроса
    Private SaveOtvety As Boolean = False 'Сохранять ответы
    ''' <summary>
    ''' Only when True may the settings dialog change ShowVernie, SaveOtvety and RNDPoradokSET;
    ''' otherwise those checkboxes are disabled and the dialog's values are ignored.
    ''' </summary>
    Private blokirovka As Boolean = False 'Блокировка
    Private opisanieVkonze As String 'Описание в конце
    ''' <summary>
    ''' The final result text opisanieVkonze is added to the end screen only when the total score is
    ''' strictly greater than this value.
    ''' </summary>
    Private MinPoints4Opisanie As Single 'Минимальное кол-во баллов для опимания
    ''' <summary>
    ''' Sum of the best reachable points over all rows, computed in openTestFile; when it is 0, the
    ''' end screen shows no score line.
    ''' </summary>
    Private maxball As Single = 0 'Максимальное кол-во баллов
    ''' <summary>
    ''' Points earned per question, indexed by row position and summed by koneztesta.
    ''' </summary>
    Dim ball() As Single
    ''' <summary>
    ''' Tick counter of the result animation, reset to 0 by hidePustie for each question.
    ''' TmrSeeResultTick2 ends the animation once the counter passes 9 or runs out of ordered
    ''' options.
    ''' </summary>
    Dim miga As Integer
    ''' <summary>
    ''' Row positions in the order they are asked when random order is on. btnStartTest_Click fills
    ''' and shuffles it, and nextQuestion reads it through voprosNomer.
    ''' </summary>
    Dim mixedQuestions() As Integer   'Для рандомного порядка
    Private testURI As String
    ''' <summary>
    ''' Compared with the password typed when a loaded test is started again; openTestFile sets it
    ''' to empty.
    ''' </summary>
    Private testPass As String = "" 'Пароль теста
    ''' <summary>
    ''' Set by openTestFile and cleared on the first start, so the start-password prompt is skipped
    ''' the first time a freshly opened test is run.
    ''' </summary>
    Private TestGoesFirstTime As Boolean = False 'Тест запущен первый раз
    ''' <summary>
    ''' Password passed to Decrypt and Decrypt8. User input is right-padded with "0" to eight
    ''' characters before use, and the value is reset before each new file is opened.
    ''' </summary>
    Private fullPassword As String = "00000000" 'Полный пароль
    ''' <summary>
    ''' Number of password prompts shown for the current file; openTestFile gives up with a message
    ''' after four prompts.
    ''' </summary>
    Private popitok As Integer = 0 'Попытки ввода пароля
    ''' <summary>
    ''' One-second countdown. Its Elapsed handler is attached in MainWindow_Loaded and runs off the
    ''' UI thread, so TmrTick marshals the work to the UI thread.
    ''' </summary>
    Private Tmr As New System.Timers.Timer
    ''' <summary>
    ''' Drives the answer-result animation every 250 or 400 ms. While it is enabled, proverka and
    ''' the answer button do nothing.
    ''' </summary>
    Private TmrSeeResult As New System.Timers.Timer
    ''' <summary>
    ''' Default collection view over the question table. Its current item is the question on screen
    ''' and is bound through TestGrid; nextQuestion moves its position.
    ''' </summary>
    Private testView As ICollectionView

    ''' <summary>
    ''' Parameterless delegates used to hand TmrTick2 and TmrSeeResultTick2 to Dispatcher.Invoke.
    ''' </summary>
    Public Delegate Sub TmrSetterDelegate()
    Public Delegate Sub TmrSeeResultSetterDelegate()

    ''' <summary>
    ''' Sets the UI culture before any resource string is read, so My.Resources.LangTranslate
    ''' returns Russian or English text. A saved CurLang of "RU" picks Russian and any other saved
    ''' value picks English; with nothing saved, the system UI culture decides.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Dim LangWas As String = ""
        Try
            LangWas = My.Settings.CurLang.Trim
        Catch ex As Exception

        End Try
        Try
            If LangWas = "" Then
                ' e.g. a system culture "ru-RU" gives "RU" and selects Russian, while "de-DE"
                ' gives "DE" and switches to English.
                If System.Threading.Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper <> "RU" Then
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
                Else
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")
                End If

            ElseIf LangWas = "RU" Then
                System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")
            Else
                System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")

            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' System.Timers.Timer raises Elapsed off the UI thread, so the tick is run synchronously
    ''' through the window's Dispatcher before any control is touched.
    ''' </summary>
    Private Sub TmrTick(ByVal sender As Object, ByVal e As EventArgs)
        Me.Dispatcher.Invoke(System.Windows.Threading.DispatcherPriority.Normal, _
         New TmrSetterDelegate(AddressOf TmrTick2))
    End Sub

    ''' <summary>
    ''' Runs once per second while the countdown is active. It decrements konez, turns the time
    ''' label red in the last fifth of the limit, shows the remaining time and, at zero, forces a
    ''' check of the current question.
    ''' </summary>
    Public Sub TmrTick2()
        ' On the first tick at full time, black text left red from a previous question or run is
        ' restored.
        If konez = danovr Then vrem.Foreground = Brushes.Black
        konez -= 1
        ' e.g. with danovr = 300, the label turns red once konez drops below 60.
        If danovr / 5 > konez Then
            vrem.Foreground = Brushes.Red
        End If
        ' Below one minute the raw seconds are shown; otherwise minutes and seconds, with a zero
        ' padding seconds below 10. For example, 125 shows "2:05" and 130 shows "2:10".
        If konez < 60 Then
            vrem.Content = CStr(konez)
        Else
            If konez - Int(konez / 60) * 60 >= 10 Then
                vrem.Content = Int(konez / 60) & ":" & (konez - Int(konez / 60) * 60)
            Else
                vrem.Content = Int(konez / 60) & ":0" & (konez - Int(konez / 60) * 60)
            End If
        End If
        progressTime.Value = konez
        ' The marker stops proverka from overwriting the time for this question. proverka then
        ' scores whatever is currently selected and either moves on or, with a whole-test
        ' countdown, ends the test.
        If konez <= 0 Then
            rezvr(CurPos) = "-=TimeIsOver=-"
            proverka()
        End If
    End Sub


    ''' <summary>
    ''' Persists the font slider value so MainWindow_Loaded can restore it. Errors while saving are
    ''' swallowed so they cannot block closing.
    ''' </summary>
    Private Sub MainWindow_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            My.Settings.FontSize = sliderFontSize.Value
            My.Settings.Save()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Opens the first file dropped on the window. The password state is reset first, so the new
    ''' file starts with the default password and a fresh prompt count.
    ''' </summary>
    Private Sub MainWindow_Drop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.Drop
        Dim x() As String
        Try
            ' If the dropped data is not a file list, the conversion fails and the drop is
            ' ignored.
            x = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        Catch ex As Exception
            Exit Sub
        End Try
        If Not x Is Nothing Then
            fullPassword = "00000000"
            popitok = 0
            openTestFile(x(0))
        End If


    End Sub
    ''' <summary>
    ''' The data set must exist before any file is opened, because openTestFile clears and fills it.
    ''' Timer handlers are attached once here, then the timer intervals and the saved font size are
    ''' applied.
    ''' </summary>
    Private Sub MainWindow_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        createFillDataSet()

        GetTranslation()
        Try

            AddHandler Tmr.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf TmrTick)
            AddHandler TmrSeeResult.Elapsed, New System.Timers.ElapsedEventHandler(AddressOf TmrSeeResultTick)
        Catch ex As Exception

        End Try

        Try
            sliderFontSize.Value = My.Settings.FontSize    'Размер шрифта

        Catch ex As Exception

        End Try
        Try
            Me.Activate()
            Tmr.Interval = 1000
            TmrSeeResult.Interval = 250
        Catch ex As Exception

        End Try
        Try

            ' A file opened through application activation arrives as a URI string in
            ' ActivationData, and LocalPath turns it into a file path. Any exception here falls
            ' through to the command-line check below.
            If System.AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData IsNot Nothing AndAlso System.AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData.Length > 0 Then
                Dim d() As String = System.AppDomain.CurrentDomain.SetupInformation.ActivationArguments.ActivationData
                Dim sFile As String = ""
                sFile = d(0)
                Dim uriOriginalString As New Uri(sFile)
                sFile = uriOriginalString.LocalPath
                openTestFile(sFile)

                ' Returning here keeps the command-line path from opening a second file.
                Exit Sub

            End If
        Catch ex As Exception

        End Try
        Try    'ЭТОТ МЕТОД ИСПОЛЬЗУЕТСЯ если открываешь файл на компе, а программа не открыта
            ' Fallback for a file passed on the command line.
            If Application.CommandLineArgs <> "" Then
               openTestFile(Application.CommandLineArgs)
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reapplies every caption from the resources for the current UI culture; it is called after
    ''' loading and after the settings dialog. Buttons whose media window is currently open get
    ''' their "close" caption.
    ''' </summary>
    Public Sub GetTranslation()
        btnAnswer.Content = My.Resources.LangTranslate.GiveAnsw
        btnOpenTest.Content = My.Resources.LangTranslate.OpenTest
        btnStartTest.Content = My.Resources.LangTranslate.StartTest
        btnSettings.Content = My.Resources.LangTranslate.Settings
        Me.Title = My.Resources.LangTranslate.Test
        btnOpenIMG.Content = My.Resources.LangTranslate.OpenIMG
        btnOpenVideo.Content = My.Resources.LangTranslate.OpenVid
        For Each winHelp As System.Windows.Window In Application.Current.Windows
            If winHelp.GetType Is GetType(wndVideo) Then
                btnOpenVideo.Content = My.Resources.LangTranslate.CloseVid
            ElseIf winHelp.GetType Is GetType(wndIMG) Then
                btnOpenIMG.Content = My.Resources.LangTranslate.CloseIMG
            End If

        Next
        ' Before a test is loaded the labels show bare captions; afterwards the current counts are
        ' appended and the compact labels are updated too.
        If vsego = 0 Then
            lblVernix.Content = My.Resources.LangTranslate.RightAnsw
            lblOstalosVoprosov.Content = My.Resources.LangTranslate.RemainQuest
            lblVsegoVoprosov.Content = My.Resources.LangTranslate.NumberOfQuest
            lblOshibok.Content = My.Resources.LangTranslate.WrongAnsw
        Else
            lblVernix.Content = My.Resources.LangTranslate.RightAnsw & " " & vernOtvetov.ToString
            lblOstalosVoprosov.Content = My.Resources.LangTranslate.RemainQuest & " " & (vsego - danoOtvetov).ToString
            lblVsegoVoprosov.Content = My.Resources.LangTranslate.NumberOfQuest & " " & vsego.ToString
            lblOshibok.Content = My.Resources.LangTranslate.WrongAnsw & " " & oshibOtvetov.ToString

            lblVsegoVoprosov2.Content = vsego.ToString
            lblVernix2.Content = vernOtvetov.ToString
            lblOshibok2.Content = oshibOtvetov.ToString

        End If
        sliderFontSize.ToolTip = My.Resources.LangTranslate.SliderFontToolTip
        btnOpenIMG.ToolTip = My.Resources.LangTranslate.orPressSpace
        btnOpenVideo.ToolTip = My.Resources.LangTranslate.orPressSpace


    End Sub


    ''' <summary>
    ''' Opens the settings dialog modally, prefilled with the current flags and the saved media
    ''' size. The returned flags are taken over only when blokirovka allows it, and counter
    ''' visibility is then matched to ShowVernie.
    ''' </summary>
    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSettings.Click
        Try


            Dim wndSet As New TesT.wndSettings
            wndSet.Owner = Me
            wndSet.chkShowVern = ShowVernie
            wndSet.chkSaveInFile = SaveOtvety
            wndSet.chkPoradok = RNDPoradokSET
            If Not blokirovka Then
                wndSet.cboxPoradok.IsEnabled = False
                wndSet.cboxSohranat.IsEnabled = False
                wndSet.cboxVernie.IsEnabled = False
            End If
            Dim sz As Double
            Try
                sz = My.Settings.MediaSize
            Catch ex As Exception

            End Try

            ' A stored size of 700 selects the large option and 275 the small one; any other
            ' value, including 0 when the setting cannot be read, selects the medium one.
            If sz = 700 Then
                wndSet.radioLarge.IsChecked = True
            ElseIf sz = 275 Then
                wndSet.radioSmall.IsChecked = True
            Else
                wndSet.radioMedium.IsChecked = True
            End If
            ' ShowDialog blocks until the dialog closes, so the flags read afterwards reflect the
            ' user's choices.
            wndSet.ShowDialog()
            If blokirovka Then
                ShowVernie = wndSet.chkShowVern
                SaveOtvety = wndSet.chkSaveInFile
                RNDPoradokSET = wndSet.chkPoradok
            End If
        Catch ex As Exception

        End Try
        ' Hiding the counters also closes the hint popup, which shows the same numbers.
        If blokirovka Then
            If Not ShowVernie Then
                lblOshibok.Visibility = System.Windows.Visibility.Hidden
                lblVernix.Visibility = System.Windows.Visibility.Hidden
                hintpopup.IsOpen = False
            Else
                lblOshibok.Visibility = System.Windows.Visibility.Visible
                lblVernix.Visibility = System.Windows.Visibility.Visible
            End If
        End If

        GetTranslation()
    End Sub

    ''' <summary>
    ''' Moves focus to the first option when no option has focus, so up and down navigation starts
    ''' from the top.
    ''' </summary>
    Private Sub UpDownCmdExecuted(ByVal sender As Object, ByVal e As ExecutedRoutedEventArgs)
        If Not ans1.IsFocused And Not ans2.IsFocused And Not ans3.IsFocused And Not ans4.IsFocused And Not ans5.IsFocused _
        And Not ans6.IsFocused And Not ans7.IsFocused Then
            ans1.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Same thread marshalling as TmrTick, for the result animation.
    ''' </summary>
    Private Sub TmrSeeResultTick(ByVal sender As Object, _
   ByVal e As System.Timers.ElapsedEventArgs)
        Me.Dispatcher.Invoke(System.Windows.Threading.DispatcherPriority.Normal, _
         New TmrSeeResultSetterDelegate(AddressOf TmrSeeResultTick2))
    End Sub
    ''' <summary>
    ''' Runs one animation step for the current question, driven by miga. Free-text questions blink
    ''' the expected answer; option questions blink or reveal the right options. Green or red shows
    ''' whether the stored answer was right, and when the steps are used up overfor moves on.
    ''' </summary>
    Public Sub TmrSeeResultTick2()

        Dim drV As DataRowView = testView.CurrentItem
        ' A non-empty ownAnswer marks a free-text question. The expected answer replaces the
        ' question text, which drops the text binding until SetBindVopr restores it.
        If drV("ownAnswer").ToString.Trim.ToUpper <> "" Then
            Try
                vopr.VerticalContentAlignment = VerticalAlignment.Center
                vopr.HorizontalContentAlignment = HorizontalAlignment.Center
                voprtxt.Text = drV("ownAnswer").ToString
                ' Colour shows on even ticks and is transparent on odd ones, giving a blink. Ticks
                ' run from miga 0 to 9, so the text flashes on ticks 2, 4, 6 and 8, and overfor
                ' runs after about 2.5 s at 250 ms per tick.
                If miga = 2 Or miga = 4 Or miga = 6 Or miga = 8 Or miga = 10 Then
                    ' Same rule as proverkasvoiotvet: a trimmed, case-insensitive match against
                    ' any of the four accepted answers, where an empty answer is never right.
                    If rez(CurPos).Trim <> "" And (rez(CurPos).Trim.ToUpper = drV("ownAnswer").ToString.Trim.ToUpper _
               Or rez(CurPos).Trim.ToUpper = drV("ownAnswer2").ToString.Trim.ToUpper _
               Or rez(CurPos).Trim.ToUpper = drV("ownAnswer3").ToString.Trim.ToUpper _
               Or rez(CurPos).Trim.ToUpper = drV("ownAnswer4").ToString.Trim.ToUpper) Then
                        vopr.Foreground = Brushes.Green
                    Else
                        vopr.Foreground = Brushes.Red
                    End If
                Else
                    vopr.Foreground = Brushes.Transparent
                End If
            Catch

            End Try
            miga += 1
            If miga > 9 Then overfor()
        Else
            ' On the first tick every option label is hidden, so only the right ones become
            ' visible.
            If miga = 0 Then
                otv1.Foreground = Brushes.Transparent
                otv2.Foreground = Brushes.Transparent
                otv3.Foreground = Brushes.Transparent
                otv4.Foreground = Brushes.Transparent
                otv5.Foreground = Brushes.Transparent
                otv6.Foreground = Brushes.Transparent
                otv7.Foreground = Brushes.Transparent
            End If
            ' Turns the "right" string into option numbers. "132" gives {1, 3, 2}; a leading "-"
            ' is skipped, so "-132" gives the same digits but takes the order-sensitive branch
            ' below.
            Dim pravil() As Integer = {0}
            Dim sRight As String = drV("right").ToString
            If sRight.Substring(0, 1) <> "-" Then
                ReDim pravil(sRight.Length - 1)
                For j = 0 To sRight.Length - 1
                    pravil(j) = CInt(sRight.Substring(j, 1))
                Next

            ElseIf sRight.Length > 1 Then
                ReDim pravil(sRight.Length - 2)
                For j = 1 To sRight.Length - 1
                    pravil(j - 1) = CInt(sRight.Substring(j, 1))
                Next
            End If
            ' An unordered answer counts as right when the stored answer has as many digits as the
            ' key and contains each key digit, so "31" matches "13".
            If sRight.Substring(0, 1) <> "-" Then
                Dim otvetil As Boolean = True

                If rez(CurPos).Length = sRight.Length Then
                    For i = 0 To pravil.Length - 1
                        If rez(CurPos).IndexOf(pravil(i)) < 0 Then otvetil = False
                    Next
                Else
                    otvetil = False

                End If
                ' All right options blink together on even ticks, green if the whole answer
                ' matched and red otherwise.
                If miga = 2 Or miga = 4 Or miga = 6 Or miga = 8 Or miga = 10 Then 'Добавила чтобы под конец сменился цвет
                    If otvetil Then
                        For i = 0 To pravil.Length - 1
                            CType(mainDockPanel.FindName("otv" & pravil(i).ToString), Label).Foreground = Brushes.Green
                        Next
                    Else
                        For i = 0 To pravil.Length - 1
                            CType(mainDockPanel.FindName("otv" & pravil(i).ToString), Label).Foreground = Brushes.Red
                        Next
                    End If
                Else
                    For i = 0 To pravil.Length - 1
                        CType(mainDockPanel.FindName("otv" & pravil(i).ToString), Label).Foreground = Brushes.Transparent
                    Next
                End If
            Else
                ' Ordered answers are revealed one option per tick in key order. For "-312", ticks
                ' 0, 1 and 2 colour otv3, otv1 and otv2, and tick 3 restores black text and moves
                ' on.
                If miga > pravil.Length - 1 Then
                    setFontBlack()
                    overfor()
                    Exit Sub
                End If
                Dim TekLabel As Label = CType(mainDockPanel.FindName("otv" & pravil(miga).ToString), Label)

                ' An ordered answer counts only when the picked digits match the key exactly and
                ' in order; key "-312" needs the picks 3, 1, 2.
                If sRight = "-" & rez(CurPos) Then
                    TekLabel.Foreground = Brushes.Green

                Else
                    TekLabel.Foreground = Brushes.Red
                End If
            End If
            ' Stops after ten ticks for either kind of option question.
            miga += 1
            If miga > 9 Then
                setFontBlack()
                overfor()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Undoes the colouring of the result animation; called when the animation ends and when a test
    ''' starts.
    ''' </summary>
    Public Sub setFontBlack()
        otv1.Foreground = Brushes.Black
        otv2.Foreground = Brushes.Black
        otv3.Foreground = Brushes.Black
        otv4.Foreground = Brushes.Black
        otv5.Foreground = Brushes.Black
        otv6.Foreground = Brushes.Black
        otv7.Foreground = Brushes.Black
    End Sub
    ''' <summary>
    ''' Finishes the result animation and advances. It stops TmrSeeResult, closes the helper windows
    ''' and shows the answer description if the row has one. It then restores the question binding
    ''' and either ends the test (whole-test time used up) or shows the next question.
    ''' </summary>
    Public Sub overfor()
        TmrSeeResult.Enabled = False 'Выключение таймера
        Try
            For Each winHelp As System.Windows.Window In Application.Current.Windows
                If winHelp.GetType Is GetType(wndIMG) Or winHelp.GetType Is GetType(wndVideo) Or winHelp.GetType Is GetType(wndHelp) Then
                    winHelp.Close()
                End If
            Next
        Catch
        End Try
        Try
            If CType(testView.CurrentItem, DataRowView).Item("description").ToString.Trim <> "" Then

                Dim newwind As New wndAnswerDesc
                newwind.Owner = Me

                ' The description window is bound to the view, whose current item is still the
                ' answered question; the move to the next question happens only after ShowDialog
                ' returns.
                newwind.DataContext = testView
                newwind.ShowDialog()
            End If
        Catch
        End Try

        SetBindVopr()
        kodotveta = ""
        ' Same end condition as in proverka: a whole-test countdown that reached zero ends the
        ' test instead of showing another question.
        If konez <= 0 And Not navopros And danovr > 0 Then
            koneztesta()
        Else
            nextQuestion()
            hidePustie()
            nomerasboku()
            If testView.IsCurrentAfterLast Then

                TestISover = True
                koneztesta()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the question text to the current item's "vopros" column and the font size to the
    ''' slider. It is needed after code assigns voprtxt.Text directly, which replaces the binding.
    ''' </summary>
    Public Sub SetBindVopr()
        Try

            vopr.Foreground = Brushes.Black
            Dim myBinding As New Binding


            myBinding.UpdateSourceTrigger = UpdateSourceTrigger.Default
            myBinding.Mode = BindingMode.OneWay
            myBinding.Path = New PropertyPath("vopros")


            ' With no Source set, the binding resolves against the inherited DataContext, so it
            ' follows the view's current item.
            voprtxt.SetBinding(AccessText.TextProperty, myBinding)

            vopr.VerticalContentAlignment = VerticalAlignment.Center
            vopr.HorizontalContentAlignment = HorizontalAlignment.Left
            voprtxt.TextAlignment = TextAlignment.Center

            Dim fontBinding As New Binding
            fontBinding.ElementName = "sliderFontSize"
            fontBinding.Path = New PropertyPath("Value")
            vopr.SetBinding(Label.FontSizeProperty, fontBinding)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Ignored while the result animation runs or when no test is in progress.
    ''' </summary>
    Private Sub btnAnswer_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAnswer.Click
        If Not TmrSeeResult.Enabled Then             'Пока не обновился виджет по поводу ответа, то кнопка не работает
            If Not TestISover Then        '===Check for correct answer===
                proverka()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switches the layout to free-text input. Every option row is collapsed and made unfocusable,
    ''' the question row takes the space, and the text box is emptied, shown and focused.
    ''' </summary>
    Public Sub daiSvoiOtvet()
        row7.Height = New GridLength(0)
        ans7.Focusable = False
        row6.Height = New GridLength(0)
        ans6.Focusable = False
        row5.Height = New GridLength(0)
        ans5.Focusable = False
        row4.Height = New GridLength(0)
        ans4.Focusable = False
        row3.Height = New GridLength(0)
        ans3.Focusable = False
        row2.Height = New GridLength(0)
        ans2.Focusable = False
        row1.Height = New GridLength(0)
        ans1.Focusable = False

        rowvopros.Height = New GridLength(1, GridUnitType.Star)
        voprtxt.TextAlignment = TextAlignment.Center
        vopr.HorizontalContentAlignment = HorizontalAlignment.Center
        txtSvoiOtvet.Text = ""
        txtSvoiOtvet.Visibility = Visibility.Visible
        txtSvoiOtvet.Focus()

    End Sub
    ''' <summary>
    ''' Scores a typed answer. The trimmed text goes into rez and is compared case-insensitively
    ''' with up to four accepted answers. A match adds the row's "point" value (0 if it cannot be
    ''' read); a mismatch or empty text counts as a mistake with 0 points.
    ''' </summary>
    Public Sub proverkasvoiotvet()
        ' An upper-cased copy is kept in kodotveta, while rez keeps the original case for the
        ' saved file.
        kodotveta = txtSvoiOtvet.Text.Trim.ToUpper
        rez(CurPos) = txtSvoiOtvet.Text.Trim
        txtSvoiOtvet.Visibility = Visibility.Hidden
        Dim drV As DataRowView = testView.CurrentItem
        If txtSvoiOtvet.Text.Trim <> "" And (txtSvoiOtvet.Text.Trim.ToUpper = drV("ownAnswer").ToString.Trim.ToUpper _
                Or txtSvoiOtvet.Text.Trim.ToUpper = drV("ownAnswer2").ToString.Trim.ToUpper _
                Or txtSvoiOtvet.Text.Trim.ToUpper = drV("ownAnswer3").ToString.Trim.ToUpper _
                Or txtSvoiOtvet.Text.Trim.ToUpper = drV("ownAnswer4").ToString.Trim.ToUpper) Then
            vernOtvetov += 1
            Try
                ball(CurPos) = CType(drV("point").ToString, Single)
            Catch ef As Exception

                ball(CurPos) = 0

            End Try

        Else
            oshibOtvetov += 1
            ball(CurPos) = 0
        End If
        ' With results shown, the animation takes over and overfor advances later. Otherwise the
        ' next question appears at once, or the test ends if the whole-test time has run out.
        If ShowVernie Then
            TmrSeeResult.Interval = 250
            TmrSeeResult.Enabled = True
            Exit Sub

        End If
            If konez <= 0 And danovr > 0 And Not navopros Then
                koneztesta()
            Else
                voprtxt.TextAlignment = TextAlignment.Left
                kodotveta = ""
                nomerasboku()
                nextQuestion()
                hidePustie()
            End If

    End Sub
    ''' <summary>
    ''' Checks the current answer when no result animation is running. It stops the countdown,
    ''' records the time, and scores either typed text or the picked digits against the row's
    ''' "right" value. It then updates the counters and ball and either animates or advances.
    ''' </summary>
    Public Sub proverka()
        If Not TmrSeeResult.Enabled Then             'для Вернее ответа
            Tmr.Stop()
            ' Counted before scoring, so a question whose time ran out still counts as answered.
            danoOtvetov += 1
            ' Per-question timing stores the time used since this question's countdown started.
            ' Whole-test timing stores the time since the previous answer and then remembers the
            ' current value; e.g. posled 300 and konez 260 store 40.
            If navopros Then
                If rezvr(CurPos) <> "-=TimeIsOver=-" Then rezvr(CurPos) = danovr - konez
            Else
                If rezvr(CurPos) <> "-=TimeIsOver=-" Then rezvr(CurPos) = posled - konez
                posled = konez
            End If
            ' A visible text box means a free-text question, which has its own scoring path.
            If txtSvoiOtvet.Visibility = Visibility.Visible Then
                proverkasvoiotvet()
                Exit Sub
            End If
            ' The picked digits are stored before scoring, so they reach the saved file even if
            ' scoring fails.
            rez(CurPos) = kodotveta

            Dim drV As DataRowView = testView.CurrentItem
            Dim CurRight As Int64 = 99999
            'Проверка баллов
            Try


                ' A "right" value that is not an integer (empty or text) makes this conversion
                ' throw. The catch then only adds the points of each picked option and advances,
                ' with no right or wrong count and no result animation.
                CurRight = CType(drV("right"), Int64)
            Catch
                Dim CurBall As Single = 0
                For i = 0 To kodotveta.Length - 1
                    Try
                        ' Point columns that are empty or unreadable are skipped, so they add
                        ' nothing.
                        CurBall = CType(drV("point" & kodotveta.Substring(i, 1)).ToString, Single)

                        ball(CurPos) = ball(CurPos) + CurBall

                    Catch ef As Exception


                    End Try
                Next
                If konez <= 0 And danovr > 0 And Not navopros Then
                    koneztesta()
                Else
                    kodotveta = ""
                    nomerasboku()
                    nextQuestion()
                    hidePustie()
                End If


                Exit Sub

            End Try
            ' A single digit with a minus, such as "-3", becomes 3 and is scored like an ordinary
            ' answer. Longer negatives such as "-132" stay on the ordered path.
            If CurRight < 0 And CurRight.ToString.Length = 2 Then CurRight = Math.Abs(CurRight)
            If CurRight < 0 Then 'Проверка на то, что есть подчёркивание =-

                Try

                    ' The key without its minus must equal the picked digits exactly, including
                    ' their order.
                    If drV("right").ToString.Substring(1) = kodotveta Then
                        If drV("right").ToString <> "" Then
                            vernOtvetov += 1
                        End If
                    Else
                        If drV("right").ToString <> "" Then oshibOtvetov += 1
                    End If
                    Dim ballone As Single = 0

                    ' For an ordered answer, the full "point" value is given only when the order
                    ' matched. With fewer than two picks, Substring(1, 1) throws and the catch
                    ' sets the score to 0; the right or wrong counter has already been updated by
                    ' then.
                    If kodotveta.Length > 1 Then
                        If Math.Abs(CurRight).ToString = kodotveta Then
                            ballone = CType(drV("point").ToString, Single)
                        End If
                    Else
                        ballone = CType(drV("point" & kodotveta.Substring(1, 1)).ToString, Single)
                    End If

                    ball(CurPos) = ballone

                Catch ef As Exception

                    ball(CurPos) = 0


                End Try

            Else
                ' An unordered answer is right when every picked digit appears in the key and the
                ' counts are equal. With key 13, picks "31" are right, while "1" or "134" are
                ' wrong.
                ball(CurPos) = 0
                Dim i As Integer

                Dim otvetil As Boolean = True
                Dim currBall As Single = 0
                For i = 0 To kodotveta.Length - 1
                    If CurRight.ToString.IndexOf(kodotveta.Substring(i, 1)) < 0 Then otvetil = False
                Next
                If CurRight.ToString.Length <> kodotveta.Length Then otvetil = False
                If drV("right").ToString <> "" Then
                    If otvetil Then
                        vernOtvetov += 1
                    Else
                        oshibOtvetov += 1
                    End If
                End If
                ' Points are summed over the picked options whether or not the answer was right,
                ' so a row can give partial points, or fewer points when point values are
                ' negative.
                For i = 0 To kodotveta.Length - 1
                    Try

                        currBall = CType(drV("point" & kodotveta.Substring(i, 1)).ToString, Single)

                        ball(CurPos) = ball(CurPos) + currBall

                    Catch ef As Exception

                    End Try
                Next
            End If
            ' Ordered answers animate at 400 ms per tick because they reveal one option per tick;
            ' the others blink at 250 ms.
            If ShowVernie Then
                If drV("right").ToString.Substring(0, 1) = "-" Then
                    TmrSeeResult.Interval = 400
                Else
                    TmrSeeResult.Interval = 250
                End If

                TmrSeeResult.Enabled = True
            Else
                If konez <= 0 And danovr > 0 And Not navopros Then
                    koneztesta()
                Else
                    kodotveta = ""
                    nomerasboku()
                    nextQuestion()
                    hidePustie()
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Clicking an option toggles its number in kodotveta. The number is the fourth character of
    ''' the element's name, so "ans3" gives 3. Picking the same option again removes it: clicking 2,
    ''' 5 and then 2 leaves "5".
    ''' </summary>
    Private Sub ans_MouseDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles ans1.MouseDown, _
     ans2.MouseDown, ans3.MouseDown, ans4.MouseDown, ans5.MouseDown, ans6.MouseDown, ans7.MouseDown
        If Not TestISover Then             'Если ответ дан, не разрешать жмякать
            Dim b As Border = sender
            b.Focus()
            Dim i As Integer
            i = CInt(Mid(b.Name, 4, 1))
            If InStr(kodotveta, CStr(i)) = 0 Then            'Цифры есть только один раз
                kodotveta = kodotveta & CStr(i)
            Else
                kodotveta = Replace(kodotveta, CStr(i), "")
            End If
            nomerasboku()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the pick-order badges. All seven Ransw labels are cleared, then each picked option's
    ''' label gets the star image and its position in kodotveta; "31" puts 1 on Ransw3 and 2 on
    ''' Ransw1.
    ''' </summary>
    Public Sub nomerasboku()
        If Not TestISover Then             'Если ответ дан

            Dim i As Integer
            For i = 1 To 7
                Dim lbl As Label = CType(mainDockPanel.FindName("Ransw" & i.ToString), Label)
                lbl.Background = Brushes.Transparent
                lbl.Content = ""
            Next
            If Len(kodotveta) <> 0 Then
                For i = 1 To Len(kodotveta)
                    Try
                        Dim myImageBrush As New ImageBrush
                        ' The image is loaded through a pack URI, i.e. from a resource built into
                        ' the application.
                        myImageBrush.ImageSource = _
                        New BitmapImage _
                    (New Uri("pack://application:,,,/bgstar.png"))
                        Dim lbl As Label = CType(mainDockPanel.FindName("Ransw" & Mid(kodotveta, i, 1)), Label)
                        lbl.Background = myImageBrush
                        lbl.Content = i.ToString
                    Catch

                    End Try
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' The Left and Right arrow keys toggle the focused option exactly as a mouse click does.
    ''' </summary>
    Private Sub ans1_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles ans1.PreviewKeyDown, _
        ans2.PreviewKeyDown, ans3.PreviewKeyDown, ans4.PreviewKeyDown, ans5.PreviewKeyDown, ans6.PreviewKeyDown, ans7.PreviewKeyDown
        If Not TestISover Then             'Если ответ дан, не разрешать жмякать
            If e.Key = Key.Left Or e.Key = Key.Right Then
                Dim b As Border = sender
                Dim i As Integer
                i = CInt(Mid(b.Name, 4, 1))
                If InStr(kodotveta, CStr(i)) = 0 Then            'Цифры есть только один раз
                    kodotveta = kodotveta & CStr(i)

                Else
                    kodotveta = Replace(kodotveta, CStr(i), "")
                End If
                nomerasboku()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Ends the test only once, guarded by TestISover. It closes helper windows and optionally
    ''' saves the answers as XML. It then collapses the option rows and replaces the question text
    ''' with a summary: score, maximum and, above the threshold, the result description.
    ''' </summary>
    Public Sub koneztesta()
        If Not TestISover Then
            TestISover = True
            Try
                For Each winHelp As System.Windows.Window In Application.Current.Windows
                    If winHelp.GetType Is GetType(wndIMG) Or winHelp.GetType Is GetType(wndVideo) Or winHelp.GetType Is GetType(wndHelp) Then
                        winHelp.Close()
                    End If
                Next
            Catch
            End Try
            ' Counters are revealed at the end only if at least one row has a "right" value, since
            ' otherwise there is nothing to count.
            Dim AllRight As Boolean = True
            For Each row As DataRow In ds.Tables(0).Rows
                Try
                    If row("right").ToString <> "" Then
                        AllRight = False
                        Exit For
                    End If
                Catch

                End Try
            Next
            'Сохранение ответов в файл
            If SaveOtvety Then
                Dim saveAnswerFile As New Forms.SaveFileDialog
                saveAnswerFile.Title = My.Resources.LangTranslate.DialogSaveTitle
                saveAnswerFile.Filter = My.Resources.LangTranslate.DialogResultFileNames

                saveAnswerFile.FileName = ""

                If saveAnswerFile.ShowDialog() = Forms.DialogResult.OK Then

                    Dim settings As New XmlWriterSettings    'Сохранение ответов (XML)
                    settings.Indent = True
                    settings.OmitXmlDeclaration = False
                    ' The file has a Test root with one Question element per row, in row order
                    ' rather than the order asked, each holding Answer and Time. Unanswered rows
                    ' get an empty Answer and, when a limit is set, the "-=TimeIsOver=-" marker.
                    Dim xmlWriter1 As XmlWriter = XmlWriter.Create(saveAnswerFile.FileName, settings)
                    Try
                        xmlWriter1.WriteStartDocument()                     'Начальный тэг
                        xmlWriter1.WriteStartElement("Test")
                        For j = 0 To UBound(rez)
                            xmlWriter1.WriteStartElement("Question")
                            If Not rez(j) Is Nothing Then
                                xmlWriter1.WriteElementString("Answer", rez(j))
                            Else
                                xmlWriter1.WriteElementString("Answer", "")
                            End If
                            If danovr = 0 Then
                                xmlWriter1.WriteElementString("Time", "-=NoTimeLimit=-")
                            Else
                                If Not rezvr(j) Is Nothing Then
                                    xmlWriter1.WriteElementString("Time", rezvr(j))
                                Else
                                    xmlWriter1.WriteElementString("Time", "-=TimeIsOver=-")
                                End If
                            End If
                            xmlWriter1.WriteEndElement() 'вопрос
                        Next
                        xmlWriter1.WriteEndElement() 'Тест
                        xmlWriter1.WriteEndDocument()
                        xmlWriter1.Flush()
                        xmlWriter1.Close()
                    Finally
                        If xmlWriter1 IsNot Nothing Then
                            xmlWriter1.Close()
                        End If
                    End Try
                End If
            End If
            If Not AllRight Then
                lblOshibok.Visibility = Windows.Visibility.Visible
                lblVernix.Visibility = Windows.Visibility.Visible
            End If

            btnOpenIMG.Visibility = Windows.Visibility.Hidden
            btnOpenVideo.Visibility = Windows.Visibility.Hidden

            row1.Height = New GridLength(0)
            ans1.Focusable = False
            row2.Height = New GridLength(0)
            ans2.Focusable = False
            row3.Height = New GridLength(0)
            ans3.Focusable = False
            row4.Height = New GridLength(0)
            ans4.Focusable = False
            row5.Height = New GridLength(0)
            ans5.Focusable = False
            row6.Height = New GridLength(0)
            ans6.Focusable = False
            row7.Height = New GridLength(0)
            ans7.Focusable = False

            rowvopros.Height = New GridLength(1, GridUnitType.Star)
            txtSvoiOtvet.Visibility = Visibility.Collapsed
            voprtxt.TextAlignment = TextAlignment.Center

            vopr.VerticalContentAlignment = VerticalAlignment.Center
            vopr.HorizontalContentAlignment = HorizontalAlignment.Center


            ' Example: with ball = {2, 0, 3}, maxball 10 and MinPoints4Opisanie 4, the total 5 is
            ' above the threshold, so the summary shows 5 of 10 followed by the result
            ' description. A total of exactly 4 would leave the description out.
            Dim bal As Single
            For i = 0 To ball.Length - 1
                bal = bal + ball(i)

            Next
            If bal > MinPoints4Opisanie Then
                If maxball <> 0 Then
                    voprtxt.Text = My.Resources.LangTranslate.konezText1 & Environment.NewLine & My.Resources.LangTranslate.konezText2 & " " & _
                        bal.ToString & " " & My.Resources.LangTranslate.konezText3 & " " & maxball.ToString & Environment.NewLine & Environment.NewLine & opisanieVkonze
                Else
                    voprtxt.Text = My.Resources.LangTranslate.konezText1 & Environment.NewLine & opisanieVkonze
                End If

            Else
                If maxball <> 0 Then
                    voprtxt.Text = My.Resources.LangTranslate.konezText1 & Environment.NewLine & My.Resources.LangTranslate.konezText2 & " " & _
                    bal.ToString & " " & My.Resources.LangTranslate.konezText3 & " " & maxball.ToString
                Else
                    voprtxt.Text = My.Resources.LangTranslate.konezText1  'End!
                End If

            End If

            ' Final counter values, written to both the long and the compact labels.
            lblVsegoVoprosov.Content = My.Resources.LangTranslate.NumberOfQuest & " " & vsego.ToString
            lblVernix.Content = My.Resources.LangTranslate.RightAnsw & " " & vernOtvetov.ToString
            lblOshibok.Content = My.Resources.LangTranslate.WrongAnsw & " " & oshibOtvetov.ToString
            lblOstalosVoprosov.Content = My.Resources.LangTranslate.RemainQuest & " " & (vsego - danoOtvetov).ToString

            lblVsegoVoprosov2.Content = vsego.ToString
            lblVernix2.Content = vernOtvetov.ToString
            lblOshibok2.Content = oshibOtvetov.ToString

        End If
    End Sub
    ''' <summary>
    ''' Same toggle as the option borders, for grids whose names carry the number as the third
    ''' character, so "ra4" gives 4.
    ''' </summary>
    Private Sub ra1_PreviewMouseDown(ByVal sender As System.Object, _
ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ra1.PreviewMouseDown, _
ra2.PreviewMouseDown, ra3.PreviewMouseDown, ra4.PreviewMouseDown, ra5.PreviewMouseDown, ra6.PreviewMouseDown, ra7.PreviewMouseDown
        If Not TestISover Then             'Если ответ дан
            Dim b As Grid = sender
            Dim i As Integer
            i = CInt(Mid(b.Name, 3, 1))
            If InStr(kodotveta, CStr(i)) = 0 Then            'Цифры есть только один раз
                kodotveta = kodotveta & CStr(i)
            Else
                kodotveta = Replace(kodotveta, CStr(i), "")
            End If
            nomerasboku()

        End If
    End Sub
    ''' <summary>
    ''' Opens the help window non-modally; overfor and koneztesta close it together with the media
    ''' windows.
    ''' </summary>
    Private Sub openHelp(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim wndhlp As New wndHelp
        wndhlp.Owner = Me
        wndhlp.Show()
    End Sub
    ''' <summary>
    ''' When results are shown, hovering shows a popup with logo.jpg from the program folder and the
    ''' current counts, 35 pixels below the mouse. Nothing is shown if the file is missing.
    ''' </summary>
    Private Sub showIMGHint(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)    'ShowRight
        If ShowVernie Then
            Dim myFileName As String = System.AppDomain.CurrentDomain.BaseDirectory & "\logo.jpg"
            If (New FileInfo(myFileName).Exists) Then
                Dim imgHint As New BitmapImage()
                imgHint.BeginInit()
                ' OnLoad reads the whole image at EndInit, so the file is not kept open
                ' afterwards.
                imgHint.CacheOption = BitmapCacheOption.OnLoad
                imgHint.UriSource = New Uri(myFileName, UriKind.RelativeOrAbsolute)
                imgHint.EndInit()
                imageHint.Source = imgHint
                lblVsegoVoprosov2.Content = vsego.ToString
                lblVernix2.Content = vernOtvetov.ToString
                lblOshibok2.Content = oshibOtvetov.ToString
                hintpopup.PlacementTarget = panelOtvety
                hintpopup.Placement = System.Windows.Controls.Primitives.PlacementMode.MousePoint
                hintpopup.VerticalOffset = 35
                hintpopup.IsOpen = True

            End If

        End If
    End Sub
    Private Sub hideIMGHint(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
        hintpopup.IsOpen = False    'ShowRight
    End Sub
    ''' <summary>
    ''' Decodes Base64 text and decrypts it with AES. The key and IV come from Rfc2898DeriveBytes
    ''' over the password, with the password's UTF-8 bytes as the salt, and the plaintext is read as
    ''' UTF-8. With a wrong password, either the decryption or the later XML parse throws;
    ''' openTestFile relies on that to try the next method.
    ''' </summary>
    Public Shared Function Decrypt(encryptedString As String, password As String) As String
        Dim decryptedString As String = String.Empty
        Dim encryptedStream As Byte() = Convert.FromBase64String(encryptedString)
        Dim salt As Byte() = Encoding.UTF8.GetBytes(password)
        Using aesAlg As New AesManaged()
            Dim key As New Rfc2898DeriveBytes(password, salt)
            ' The largest legal sizes are chosen, a 128-bit block and a 256-bit key. So 32 key
            ' bytes and then the next 16 bytes for the IV are drawn from the derived stream.
            aesAlg.BlockSize = aesAlg.LegalBlockSizes(0).MaxSize
            aesAlg.KeySize = aesAlg.LegalKeySizes(0).MaxSize
            aesAlg.Key = key.GetBytes(CInt(aesAlg.KeySize / 8.0))
            aesAlg.IV = key.GetBytes(CInt(aesAlg.BlockSize / 8.0))
            Using decryptor As ICryptoTransform = aesAlg.CreateDecryptor()
                Using msDecrypt As New MemoryStream()
                    ' Closing the CryptoStream writes the final block and strips the padding;
                    ' MemoryStream.ToArray still works after the stream is closed.
                    Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Write)
                        csDecrypt.Write(encryptedStream, 0, encryptedStream.Length)
                        csDecrypt.Flush()
                        csDecrypt.Close()
                        Dim decryptedBytes As Byte() = msDecrypt.ToArray()
                        decryptedString = New UTF8Encoding().GetString(decryptedBytes)
                    End Using
                End Using
            End Using
        End Using
        Return decryptedString
    End Function


    ''' <summary>
    ''' Same as Decrypt, except the derivation is reset after the key is drawn. The IV is therefore
    ''' the first 16 bytes of the same stream that produced the key. openTestFile tries it when
    ''' Decrypt fails.
    ''' </summary>
    Public Shared Function Decrypt8(encryptedString As String, password As String) As String
        Dim decryptedString As String = String.Empty
        Dim encryptedStream As Byte() = Convert.FromBase64String(encryptedString)
        Dim salt As Byte() = Encoding.UTF8.GetBytes(password)
        Using aesAlg As New AesManaged()
            Dim key As New Rfc2898DeriveBytes(password, salt)
            aesAlg.BlockSize = aesAlg.LegalBlockSizes(0).MaxSize
            aesAlg.KeySize = aesAlg.LegalKeySizes(0).MaxSize
            aesAlg.Key = key.GetBytes(CInt(aesAlg.KeySize / 8.0))
            key.Reset()
            aesAlg.IV = key.GetBytes(CInt(aesAlg.BlockSize / 8.0))
            Using decryptor As ICryptoTransform = aesAlg.CreateDecryptor()
                Using msDecrypt As New MemoryStream()
                    Using csDecrypt As New CryptoStream(msDecrypt, decryptor, CryptoStreamMode.Write)
                        csDecrypt.Write(encryptedStream, 0, encryptedStream.Length)
                        csDecrypt.Flush()
                        csDecrypt.Close()
                        Dim decryptedBytes As Byte() = msDecrypt.ToArray()
                        decryptedString = New UTF8Encoding().GetString(decryptedBytes)
                    End Using
                End Using
            End Using
        End Using
        Return decryptedString
    End Function


    ''' <summary>
    ''' Builds the schema before any file is read. Table "test" gets seven per-option point columns
    ''' plus an overall "point" (Single), and string columns for the question, options, media, key,
    ''' description and accepted answers. Table "info" gets the test-wide settings, and ds.ReadXml
    ''' in openTestFile fills both tables.
    ''' </summary>
    Public Sub createFillDataSet()
        ds = New DataSet
        Dim dt As DataTable = New DataTable("test")
        Dim dcPoint() As String = {"point1", "point2", "point3", "point4", "point5", "point6", "point7", "point"}
        Dim dc As DataColumn
        For i = 0 To UBound(dcPoint)
            dc = New DataColumn(dcPoint(i), Type.GetType("System.Single"))
            dt.Columns.Add(dc)
        Next
        Dim dcStrings() As String = {"vopros", "otvet2", "otvet3", "otvet4", "otvet5", "otvet6", "otvet7", "otvet1", "photo", "ownAnswer", _
        "videoaudio", "right", "description", "ownAnswer2", "ownAnswer3", "ownAnswer4"}
        For i = 0 To UBound(dcStrings)
            dc = New DataColumn(dcStrings(i), Type.GetType("System.String"))
            dt.Columns.Add(dc)
        Next
        ds.Clear()
        Try
            ds.Tables.Add(dt)
        Catch
        End Try
        Dim dt2 As DataTable = New DataTable("info")

        Dim dc_info As DataColumn
        dc_info = New DataColumn("info", Type.GetType("System.String"))
        dt2.Columns.Add(dc_info)
        Dim dc_result As DataColumn
        dc_result = New DataColumn("result", Type.GetType("System.String"))
        dt2.Columns.Add(dc_result)
        Dim dc_time As DataColumn
        dc_time = New DataColumn("time", Type.GetType("System.Single"))
        dt2.Columns.Add(dc_time)

        Dim dc_timeOnQuestion As DataColumn
        dc_timeOnQuestion = New DataColumn("timeOnQuestion", Type.GetType("System.Boolean"))
        dt2.Columns.Add(dc_timeOnQuestion)
        Dim dc_ShowRight As DataColumn
        dc_ShowRight = New DataColumn("ShowRight", Type.GetType("System.Boolean"))
        dt2.Columns.Add(dc_ShowRight)
        Dim dc_RandomOrder As DataColumn
        dc_RandomOrder = New DataColumn("RandomOrder", Type.GetType("System.Boolean"))
        dt2.Columns.Add(dc_RandomOrder)


        Dim dc_SaveAnswers As DataColumn  'Сохранять ответы
        dc_SaveAnswers = New DataColumn("SaveAnswers", Type.GetType("System.Boolean"))
        dt2.Columns.Add(dc_SaveAnswers)

        Dim dc_Lock As DataColumn  'Блокировка
        dc_Lock = New DataColumn("lock", Type.GetType("System.Boolean"))
        dt2.Columns.Add(dc_Lock)

        Dim dc_MinBalls As DataColumn  'Минимальное кол-во очков
        dc_MinBalls = New DataColumn("MinPoints", Type.GetType("System.Single"))
        dt2.Columns.Add(dc_MinBalls)

        Try
            ds.Tables.Add(dt2)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Toggles the image window. If one is open it is closed; otherwise the current row's "photo"
    ''' file under CurDir is opened at the saved position, if it exists.
    ''' </summary>
    Private Sub btnOpenIMG_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOpenIMG.Click
        Dim winIMG As wndIMG
        For Each winHelp As System.Windows.Window In Application.Current.Windows
            If winHelp.GetType Is GetType(wndIMG) Then
                winHelp.Close()
                btnOpenIMG.Content = My.Resources.LangTranslate.OpenIMG
                Exit Sub
            End If
        Next
        Dim picName As String
        picName = CType(testView.CurrentItem, DataRowView)("photo").ToString
        ' An empty photo name points at the folder itself, for which FileInfo.Exists is False, so
        ' no window opens.
        Dim info As FileInfo = New FileInfo(CurDir & "\" & picName)
        If info.Exists Then
            Try
                winIMG = New wndIMG
                winIMG.Owner = Me
                winIMG.imgurl = CurDir & "\" & picName
                winIMG.WindowStartupLocation = System.Windows.WindowStartupLocation.Manual

                ' If the saved position cannot be read, the window keeps its default placement.
                Try
                    winIMG.Left = My.Settings.posXimg
                    winIMG.Top = My.Settings.posYimg
                Catch ef As Exception

                End Try

                winIMG.Show()
                btnOpenIMG.Content = My.Resources.LangTranslate.CloseIMG
            Catch

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Same toggle as btnOpenIMG_Click for the video window, using the "videoaudio" file.
    ''' </summary>
    Private Sub btnOpenVideo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOpenVideo.Click
        Dim winVideo As wndVideo
        For Each winHelp As System.Windows.Window In Application.Current.Windows
            If winHelp.GetType Is GetType(wndVideo) Then
                winHelp.Close()
                btnOpenVideo.Content = My.Resources.LangTranslate.OpenVid
                Exit Sub
            End If
        Next
        Dim videoName As String
        videoName = CType(testView.CurrentItem, DataRowView)("videoaudio").ToString
        Dim info As FileInfo = New FileInfo(CurDir & "\" & videoName)
        If info.Exists Then
            Try
                winVideo = New wndVideo
                winVideo.Owner = Me
                winVideo.videourl = CurDir & "\" & videoName
                winVideo.WindowStartupLocation = System.Windows.WindowStartupLocation.Manual
                Try
                    winVideo.Left = My.Settings.posXvideo
                    winVideo.Top = My.Settings.posYvideo
                Catch ef As Exception

                End Try
                winVideo.Show()
                btnOpenVideo.Content = My.Resources.LangTranslate.CloseVid
            Catch

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Switches between the maximized and the normal window state.
    ''' </summary>
    Private Sub MaxMinCmdExecuted(ByVal sender As System.Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        If Me.WindowState = WindowState.Maximized Then
            Me.WindowState = WindowState.Normal
        Else
            Me.WindowState = WindowState.Maximized
        End If
    End Sub


    Private Sub OpenMedia(ByVal sender As System.Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        opmed()

    End Sub
    ''' <summary>
    ''' Cycles the media windows on the Space key. With both buttons visible the states go: nothing,
    ''' image, image and video, video only, nothing. With only one button visible it alternates
    ''' between that window and nothing.
    ''' </summary>
    Public Sub opmed()
        Try
            Me.Activate()
        Catch
        End Try

        Try
            Dim winIMGOpened, winVidOpened As Boolean
            winIMGOpened = False
            winVidOpened = False
            For Each winHelp As System.Windows.Window In Application.Current.Windows
                If winHelp.GetType Is GetType(wndIMG) Then
                    winIMGOpened = True
                ElseIf winHelp.GetType Is GetType(wndVideo) Then
                    winVidOpened = True
                End If
            Next


            If winIMGOpened And winVidOpened Then
                For Each winHelp As System.Windows.Window In Application.Current.Windows
                    If winHelp.GetType Is GetType(wndIMG) Then
                        winHelp.Close()
                        btnOpenIMG.Content = My.Resources.LangTranslate.OpenIMG
                    End If
                Next
                Exit Sub
            End If
            If Not winIMGOpened And winVidOpened Then
                For Each winHelp As System.Windows.Window In Application.Current.Windows
                    If winHelp.GetType Is GetType(wndVideo) Then
                        winHelp.Close()
                        btnOpenVideo.Content = My.Resources.LangTranslate.OpenVid
                    End If
                Next
                Exit Sub
            End If
            If Not winIMGOpened And Not winVidOpened And btnOpenIMG.Visibility = Visibility.Visible Then    'Пока выключено все
                ' Raising Click reuses the button's handler, so the file check and the caption
                ' change stay in one place.
                btnOpenIMG.RaiseEvent(New System.Windows.RoutedEventArgs(Button.ClickEvent))
                Exit Sub
            End If
            If Not winVidOpened And btnOpenVideo.Visibility = Visibility.Visible Then
                btnOpenVideo.RaiseEvent(New System.Windows.RoutedEventArgs(Button.ClickEvent))
                Exit Sub
            End If
            If winIMGOpened And Not winVidOpened And btnOpenIMG.Visibility = Visibility.Visible Then
                For Each winHelp As System.Windows.Window In Application.Current.Windows
                    If winHelp.GetType Is GetType(wndIMG) Then
                        winHelp.Close()
                        btnOpenIMG.Content = My.Resources.LangTranslate.OpenIMG
                    End If
                Next
                Exit Sub
            End If
            If Not winIMGOpened And winVidOpened Then
                For Each winHelp As System.Windows.Window In Application.Current.Windows
                    If winHelp.GetType Is GetType(wndVideo) Then
                        winHelp.Close()
                        btnOpenVideo.Content = My.Resources.LangTranslate.OpenVid
                    End If
                Next
                Exit Sub
            End If
        Catch
        End Try



    End Sub


    ''' <summary>
    ''' Space on any of these buttons runs the media cycle; marking the key handled keeps the button
    ''' from also being clicked.
    ''' </summary>
    Private Sub Buttons_PreviewKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles _
       btnOpenIMG.PreviewKeyDown, btnSettings.PreviewKeyDown, btnStartTest.PreviewKeyDown, btnOpenTest.PreviewKeyDown, btnOpenVideo.PreviewKeyDown, btnAnswer.PreviewKeyDown
        If e.Key = Key.Space Then
            opmed()
            e.Handled = True
        End If


    End Sub


    ''' <summary>
    ''' Resets the per-run counters and position and refreshes all counter labels; called when a
    ''' file is loaded and when a test starts.
    ''' </summary>
    Public Sub show0statistic()


        danoOtvetov = 0
        vernOtvetov = 0
        oshibOtvetov = 0
        kodotveta = ""
        CurPos = 0
        voprosNomer = 0
        lblVsegoVoprosov.Content = My.Resources.LangTranslate.NumberOfQuest & " " & vsego.ToString
        lblVernix.Content = My.Resources.LangTranslate.RightAnsw & " " & vernOtvetov.ToString
        lblOshibok.Content = My.Resources.LangTranslate.WrongAnsw & " " & oshibOtvetov.ToString
        lblOstalosVoprosov.Content = My.Resources.LangTranslate.RemainQuest & " " & (vsego - danoOtvetov).ToString

        lblVsegoVoprosov2.Content = vsego.ToString
        lblVernix2.Content = vernOtvetov.ToString
        lblOshibok2.Content = oshibOtvetov.ToString
    End Sub
    ''' <summary>
    ''' Starts or restarts the loaded test. On a restart of a password-protected test it asks for
    ''' the password. It then resets the countdown, counters and per-question arrays, builds the
    ''' question order, restores the option rows and shows the first question.
    ''' </summary>
    Private Sub btnStartTest_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnStartTest.Click
        If vsego <> 0 Then

            If Not TestGoesFirstTime AndAlso testPass <> "" Then
                Dim passwordWnd As New wndPassword
                passwordWnd.Title = My.Resources.LangTranslate.wndPasswordTitle
                passwordWnd.Owner = Me

                ' Cancelling the dialog or entering a wrong password leaves the previous state
                ' untouched.
                If passwordWnd.ShowDialog = False Then
                    Exit Sub
                End If
                If passwordWnd.txtPassword.Password <> testPass Then
                    MsgBox("Неверный пароль!")
                    Exit Sub
                End If
            End If

            ' Stops a result animation left from an earlier run so it cannot advance the new one.
            If TmrSeeResult.Enabled Then TmrSeeResult.Enabled = False
            TestGoesFirstTime = False
            setFontBlack()
            ' Both start at the full limit, so in whole-test mode the first recorded time is
            ' measured from the start.
            konez = danovr
            posled = konez
            progressTime.Maximum = danovr
            show0statistic()
            ' The arrays are recreated for every run, so answers, times and points from an earlier
            ' run are discarded.
            ReDim rez(0 To vsego - 1), rezvr(0 To vsego - 1), ball(0 To vsego - 1)
            ReDim mixedQuestions(0 To vsego - 1)
            For i = 0 To vsego - 1
                mixedQuestions(i) = i
            Next
            RNDPoradok = RNDPoradokSET
            If RNDPoradok Then
                Dim rand As New Random
                ' Shuffles with 1001 random swaps of two positions, which may be the same
                ' position. The first swap always involves position 0; with a single row the order
                ' stays {0}.
                For i = 0 To 1000
                    Dim RanStart = rand.Next(vsego)
                    Dim RanEnd = rand.Next(vsego)
                    If i = 0 Then RanStart = 0      'Если начало с первого все сохраняется

                    Dim mixTemp As Integer = mixedQuestions(RanStart)
                    mixedQuestions(RanStart) = mixedQuestions(RanEnd)
                    mixedQuestions(RanEnd) = mixTemp
                Next
            End If
            ' Binding the grid to the view makes every bound element follow the view's current
            ' item.
            TestGrid.DataContext = testView

            SetBindVopr()
            btnOpenVideo.Visibility = Windows.Visibility.Hidden
            btnOpenIMG.Visibility = Windows.Visibility.Hidden
            txtSvoiOtvet.Visibility = Windows.Visibility.Collapsed
            rowvopros.Height = New GridLength(1, GridUnitType.Auto)
            ans1.Focusable = True
            row1.Height = New GridLength(1, GridUnitType.Star)
            ans2.Focusable = True
            row2.Height = New GridLength(1, GridUnitType.Star)
            ans3.Focusable = True
            row3.Height = New GridLength(1, GridUnitType.Star)
            ans4.Focusable = True
            row4.Height = New GridLength(1, GridUnitType.Star)
            ans5.Focusable = True
            row5.Height = New GridLength(1, GridUnitType.Star)
            ans6.Focusable = True
            row6.Height = New GridLength(1, GridUnitType.Star)
            ans7.Focusable = True
            row7.Height = New GridLength(1, GridUnitType.Star)
            If Not ShowVernie Then
                lblOshibok.Visibility = System.Windows.Visibility.Hidden
                lblVernix.Visibility = System.Windows.Visibility.Hidden
            Else
                lblOshibok.Visibility = System.Windows.Visibility.Visible
                lblVernix.Visibility = System.Windows.Visibility.Visible
            End If

            TestISover = False
            ' In fixed order the view starts at the first row, matching CurPos 0 set by
            ' show0statistic. In random order, nextQuestion jumps to mixedQuestions(0) and sets
            ' CurPos to it.
            If Not RNDPoradok Then
                testView.MoveCurrentToFirst()
            Else
                nextQuestion()
            End If
            nomerasboku()
            hidePustie()
        End If
    End Sub
    ''' <summary>
    ''' Refreshes the counters and moves to the next question: the next row in fixed order, or the
    ''' next entry of mixedQuestions in random order. When the position passes the last row the test
    ''' ends; otherwise the previous question's media windows are closed.
    ''' </summary>
    Public Sub nextQuestion()
        lblVsegoVoprosov.Content = My.Resources.LangTranslate.NumberOfQuest & " " & vsego.ToString
        lblVernix.Content = My.Resources.LangTranslate.RightAnsw & " " & vernOtvetov.ToString
        lblOshibok.Content = My.Resources.LangTranslate.WrongAnsw & " " & oshibOtvetov.ToString
        lblOstalosVoprosov.Content = My.Resources.LangTranslate.RemainQuest & " " & (vsego - danoOtvetov).ToString

        lblVsegoVoprosov2.Content = vsego.ToString
        lblVernix2.Content = vernOtvetov.ToString
        lblOshibok2.Content = oshibOtvetov.ToString
        If Not RNDPoradok Then
            CurPos += 1
            testView.MoveCurrentToNext()
        Else
            ' All shuffled entries have been used; with 5 rows, voprosNomer 5 ends the test.
            If voprosNomer > mixedQuestions.Length - 1 Then
                koneztesta()
                Exit Sub
            End If
            CurPos = mixedQuestions(voprosNomer)
            ' CurPos is kept equal to the view position, so rez, rezvr and ball stay indexed by
            ' row.
            testView.MoveCurrentToPosition(CurPos)
        End If
        voprosNomer += 1
        If testView.IsCurrentAfterLast Then
            koneztesta()
            Exit Sub
        End If
        Try
            For Each winHelp As System.Windows.Window In Application.Current.Windows
                If winHelp.GetType Is GetType(wndIMG) Or winHelp.GetType Is GetType(wndVideo) Then
                    winHelp.Close()
                End If
            Next
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Loads a test file. The whole file is read as text, decrypted with fullPassword (Decrypt,
    ''' then Decrypt8) and parsed into ds. If both fail, the user is asked for a password and the
    ''' method calls itself again. After loading, it computes maxball, reads the info row into the
    ''' settings fields, shows the intro text, collapses the option rows and counts the rows.
    ''' </summary>
    Public Sub openTestFile(ByVal testU As String)
        If testU.Trim <> "" Then
            Dim infofile As FileInfo = New FileInfo(testU)
            If infofile.Exists Then
                ' Any running countdown or result animation is stopped before the data behind it
                ' is replaced.
                If Tmr.Enabled Then Tmr.Enabled = False
                If TmrSeeResult.Enabled Then TmrSeeResult.Enabled = False 'Выключение таймера
                If testU <> "" Then CurDir = testU.Substring(0, testU.LastIndexOf("\"))
                If CurDir.Trim <> "" Then
                    Dim IsRead As String = ""
                    Dim isreadfiledecrypt As String
                    Try
                        Using reader As StreamReader = New StreamReader(testU, False)
                            IsRead = reader.ReadToEnd
                        End Using
                        isreadfiledecrypt = Decrypt(IsRead, fullPassword)

                        Dim sre3 As New IO.StringReader(isreadfiledecrypt)
                        Dim xmlFile3 As New XmlTextReader(sre3)
                        ' DTDs are ignored and no external resolver is used while the decrypted
                        ' XML is parsed.
                        xmlFile3.DtdProcessing = DtdProcessing.Ignore
                        xmlFile3.XmlResolver = Nothing
                        ds.Clear()
                        ds.ReadXml(xmlFile3)

                    Catch

                        Try

                            isreadfiledecrypt = Decrypt8(IsRead, fullPassword)

                            Dim sre3 As New IO.StringReader(isreadfiledecrypt)
                            Dim xmlFile3 As New XmlTextReader(sre3)
                            xmlFile3.DtdProcessing = DtdProcessing.Ignore
                            xmlFile3.XmlResolver = Nothing
                            ds.Clear()
                            ds.ReadXml(xmlFile3)

                        Catch
                            ' At most four prompts are shown for one file (popitok 0 to 3); the
                            ' next failure shows the error message and stops.
                            If popitok > 3 Then
                                MsgBox(My.Resources.LangTranslate.wrongFilePassword)
                                Exit Sub
                            End If
                            popitok += 1
                            Dim passwordWnd As New wndPassword
                            passwordWnd.Title = My.Resources.LangTranslate.wndPasswordTitle
                            passwordWnd.Owner = Me
                            If passwordWnd.ShowDialog = False Then Exit Sub
                            Dim passwordgiven As String = passwordWnd.txtPassword.Password


                            ' Blank input returns to the default password. Shorter input is padded
                            ' with "0" to eight characters, so "abc" becomes "abc00000"; longer
                            ' input is used as typed.
                            If passwordgiven.Trim = "" Then
                                fullPassword = "00000000"

                            Else
                                fullPassword = passwordgiven
                                For i = passwordgiven.Length To 7
                                    fullPassword = fullPassword & "0"
                                Next

                            End If


                            ' The retry runs the whole load again with the new password and the
                            ' same prompt count.
                            openTestFile(testU)
                            Exit Sub

                        End Try


                    End Try
                    '****Нахождение максимального кол-ва очков***
                    Try
                        ' Maximum score per row: a free-text row adds its positive "point" value.
                        ' An unordered row (non-negative key, a single digit with a minus, or a
                        ' key that is not an integer) adds the positive option points whose option
                        ' text is present. An ordered row adds its positive "point". E.g. options
                        ' 1 to 3 with points 2, -1 and 3 give 5.
                        maxball = 0
                        For Each drver As DataRow In ds.Tables(0).Rows
                            Dim pointDan As Single = 0
                            Dim DanRight As Long = 0
                            Try
                                ' A key that cannot be read as Long (empty or text) leaves 0,
                                ' which falls into the unordered branch.
                                DanRight = drver("right")
                            Catch

                            End Try
                            'Для текстового ответа
                            If drver("ownAnswer").ToString.Length > 0 Then
                                If Not drver("point") Is DBNull.Value Then
                                    Try
                                        If CType(drver("point"), Single) > 0 Then
                                            pointDan = CType(drver("point"), Single)

                                        End If
                                    Catch

                                    End Try
                                End If
                                'Для обычного сюда и для верных = -12345
                            ElseIf DanRight >= 0 Or (DanRight < 0 And DanRight.ToString.Length = 2) Then
                                If Not drver("point1") Is DBNull.Value And drver("otvet1").ToString <> "" Then
                                    If CType(drver("point1"), Single) > 0 Then

                                        pointDan = CType(drver("point1"), Single)
                                    End If
                                Else
                                    pointDan = 0
                                End If
                                ' Both branches add only positive values from options that have
                                ' text, so the result is their sum.
                                For j = 2 To 7
                                    If pointDan = 0 Then
                                        If Not drver("point" & j.ToString) Is DBNull.Value And drver("otvet" & j.ToString).ToString <> "" Then
                                            If CType(drver("point" & j.ToString), Single) > 0 Then
                                                pointDan = CType(drver("point" & j.ToString), Single)
                                            End If
                                        End If
                                    Else
                                        If Not drver("point" & j.ToString) Is DBNull.Value And drver("otvet" & j.ToString).ToString <> "" Then
                                            If CType(drver("point" & j.ToString), Single) > 0 Then
                                                pointDan = pointDan + CType(drver("point" & j.ToString), Single)
                                            End If
                                        End If
                                    End If
                                Next
                            ElseIf DanRight < 0 Then
                                If Not drver("point") Is DBNull.Value Then
                                    Try
                                        If CType(drver("point"), Single) > 0 Then
                                            pointDan = CType(drver("point"), Single)

                                        End If
                                    Catch

                                    End Try
                                End If
                            End If
                            If pointDan <> 0 Then
                                maxball += pointDan
                            End If
                        Next
                    Catch
                        MsgBox(My.Resources.LangTranslate.MaxBallError)
                    End Try
                    ' Reset so the start-password prompt is not shown for a freshly opened file.
                    testPass = ""
                    TestGoesFirstTime = True
                    Try
                        Dim drInfo As DataRow = ds.Tables(1).Rows(0)
                        If drInfo("timeOnQuestion").ToString.Trim <> "" Then
                            Try
                                ' navopros is the negation of the stored value; an unreadable
                                ' value leaves the previous setting unchanged.
                                navopros = Not CType(drInfo("timeOnQuestion").ToString.Trim, Boolean)
                            Catch

                            End Try
                        End If

                        ' Each following flag is reset first, so a missing or unreadable entry
                        ' leaves its default.
                        ShowVernie = False
                        If drInfo("ShowRight").ToString.Trim <> "" Then
                            Try
                                ShowVernie = CType(drInfo("ShowRight").ToString.Trim, Boolean)
                            Catch

                            End Try
                        End If
                        ' Counters and hint stay hidden until a test starts and ShowVernie
                        ' decides.
                        lblOshibok.Visibility = Windows.Visibility.Hidden
                        lblVernix.Visibility = Windows.Visibility.Hidden
                        hintpopup.IsOpen = False
                        RNDPoradokSET = False
                        If drInfo("RandomOrder").ToString.Trim <> "" Then
                            Try
                                RNDPoradokSET = CType(drInfo("RandomOrder").ToString.Trim, Boolean)
                            Catch

                            End Try
                        End If
                        SaveOtvety = False
                        If drInfo("SaveAnswers").ToString.Trim <> "" Then
                            Try
                                SaveOtvety = CType(drInfo("SaveAnswers").ToString.Trim, Boolean)
                            Catch

                            End Try
                        End If
                        blokirovka = False
                        If drInfo("lock").ToString.Trim <> "" Then
                            Try
                                blokirovka = CType(drInfo("lock").ToString.Trim, Boolean)
                            Catch

                            End Try
                        End If
                        danovr = 0

                        If drInfo("time").ToString.Trim <> "" Then
                            Try
                                danovr = CType(drInfo("time").ToString.Trim, Single)
                            Catch

                            End Try
                        End If
                        ' The time display appears only for a positive limit.
                        If danovr > 0 Then
                            progressTime.Visibility = Windows.Visibility.Visible
                            vrem.Visibility = Windows.Visibility.Visible
                        Else
                            progressTime.Visibility = Windows.Visibility.Hidden
                            vrem.Visibility = Windows.Visibility.Hidden

                        End If

                        opisanieVkonze = ""
                        If drInfo("result").ToString.Trim <> "" Then

                            Try
                                opisanieVkonze = drInfo("result").ToString.Trim
                            Catch

                            End Try
                        End If

                        MinPoints4Opisanie = 0
                        If drInfo("MinPoints").ToString.Trim <> "" Then
                            Try
                                MinPoints4Opisanie = CType(drInfo("MinPoints").ToString.Trim, Single)
                            Catch

                            End Try
                        End If

                        ' Before the start, the intro text from the info row fills the question
                        ' area, centred.
                        rowvopros.Height = New GridLength(1, GridUnitType.Star)

                        vopr.Foreground = Brushes.Black
                        voprtxt.Text = ""

                        voprtxt.TextAlignment = TextAlignment.Center

                        vopr.VerticalContentAlignment = VerticalAlignment.Center
                        vopr.HorizontalContentAlignment = HorizontalAlignment.Center
                        If drInfo("info").ToString.Trim <> "" Then

                            Try
                                voprtxt.Text = drInfo("info").ToString.Trim
                            Catch

                            End Try
                        End If
                    Catch
                        ' A missing info row or column lands here, and the settings read before
                        ' the failure are kept.
                        MsgBox(My.Resources.LangTranslate.SettingsError)
                    End Try

                    txtSvoiOtvet.Visibility = Windows.Visibility.Collapsed

                    ans1.Focusable = False
                    row1.Height = New GridLength(0)

                    ans2.Focusable = False
                    row2.Height = New GridLength(0)

                    ans3.Focusable = False
                    row3.Height = New GridLength(0)

                    ans4.Focusable = False
                    row4.Height = New GridLength(0)

                    ans5.Focusable = False
                    row5.Height = New GridLength(0)

                    ans6.Focusable = False
                    row6.Height = New GridLength(0)

                    ans7.Focusable = False
                    row7.Height = New GridLength(0)
                    ' Rows are counted by moving to the last position: with 12 rows
                    ' CurrentPosition becomes 11 and vsego 12. An empty table leaves position -1
                    ' and vsego 0, and btnStartTest_Click will not start with vsego 0.
                    vsego = 0
                    testView = CollectionViewSource.GetDefaultView(ds.Tables(0))
                    testView.MoveCurrentToLast()
                    vsego = testView.CurrentPosition + 1


                    ' Sized to the row count here; btnStartTest_Click sizes them again for every
                    ' run.
                    ReDim rez(0 To testView.CurrentPosition)      'Чтоб сохранять ДОП Ответ
                    ReDim rezvr(0 To testView.CurrentPosition)      'Чтоб сохранять время
                    ReDim ball(0 To testView.CurrentPosition)      'Чтоб балы сохранять

                    testView.MoveCurrentToFirst()
                    show0statistic()

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lets the user pick a test file. Files over 5,000,000 bytes are skipped and the password
    ''' state is reset. The test is then marked as not running, so answers are refused until Start.
    ''' </summary>
    Private Sub btnOpenTest_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOpenTest.Click
        If TmrSeeResult.Enabled Then TmrSeeResult.Enabled = False 'Выключение таймера

        Dim testFile As New Forms.OpenFileDialog 'Открываем тест
        testFile.Title = My.Resources.LangTranslate.DialogOpenTitle
        testFile.Filter = My.Resources.LangTranslate.DialogfileNames


        testFile.FileName = ""
        fullPassword = "00000000"
        popitok = 0
        If testFile.ShowDialog() = Forms.DialogResult.OK Then
            testURI = testFile.FileName
            Dim fileSize As Integer = 0

            Try
                Dim infofile As FileInfo = New FileInfo(testURI)
                fileSize = CInt(infofile.Length)
            Catch
            End Try
            If fileSize > 5000000 Then
                Exit Sub
            End If

            openTestFile(testURI)
            ' Set after loading, so a run in progress before the new file was opened no longer
            ' accepts answers.
            TestISover = True
        End If

        btnOpenTest.Focus()
    End Sub

    ''' <summary>
    ''' Prepares the screen for the current question while a test runs. It closes media windows and
    ''' collapses option rows with empty text. It then starts or resets the countdown, shows the
    ''' remaining time, switches to free-text input when the row has an accepted answer, and shows
    ''' the media buttons that apply.
    ''' </summary>
    Public Sub hidePustie()
        If Not TestISover Then       'Скрываем пустые
            Try
                For Each winHelp As System.Windows.Window In Application.Current.Windows
                    If winHelp.GetType Is GetType(wndIMG) Or winHelp.GetType Is GetType(wndVideo) Then
                        winHelp.Close()
                    End If
                Next
            Catch
            End Try
            btnOpenIMG.Content = My.Resources.LangTranslate.OpenIMG
            btnOpenVideo.Content = My.Resources.LangTranslate.OpenVid
            txtSvoiOtvet.Visibility = System.Windows.Visibility.Collapsed
            Try
                If ot7.Text.Trim.Length = 0 Then
                    row7.Height = New GridLength(0)
                    ans7.Focusable = False
                Else
                    ans7.Focusable = True
                    row7.Height = New GridLength(1, GridUnitType.Star)
                End If
            Catch
            End Try

            ' An option row with empty text is collapsed and made unfocusable, so it cannot be
            ' reached with keys either.
            If ot6.Text.Trim.Length = 0 Then
                row6.Height = New GridLength(0)
                ans6.Focusable = False
            Else
                ans6.Focusable = True
                row6.Height = New GridLength(1, GridUnitType.Star)
            End If


            If ot5.Text.Trim.Length = 0 Then
                row5.Height = New GridLength(0)
                ans5.Focusable = False
            Else
                ans5.Focusable = True
                row5.Height = New GridLength(1, GridUnitType.Star)
            End If


            If ot4.Text.Trim.Length = 0 Then
                row4.Height = New GridLength(0)
                ans4.Focusable = False
            Else
                ans4.Focusable = True
                row4.Height = New GridLength(1, GridUnitType.Star)
            End If


            If ot3.Text.Trim.Length = 0 Then
                row3.Height = New GridLength(0)
                ans3.Focusable = False
            Else
                ans3.Focusable = True
                row3.Height = New GridLength(1, GridUnitType.Star)
            End If

            If ot2.Text.Trim.Length = 0 Then
                row2.Height = New GridLength(0)
                ans2.Focusable = False
            Else
                ans2.Focusable = True
                row2.Height = New GridLength(1, GridUnitType.Star)
            End If


            If ot1.Text.Trim.Length = 0 Then
                row1.Height = New GridLength(0)
                ans1.Focusable = False
            Else
                ans1.Focusable = True
                row1.Height = New GridLength(1, GridUnitType.Star)
            End If
            rowvopros.Height = New GridLength(1, GridUnitType.Auto)
            If TestISover Or testView.IsCurrentAfterLast Then               'Вдруг вопрос последний и уже потом хочешь другой
                koneztesta()
                Exit Sub
            End If
            'Таймер
            If navopros Then
                konez = danovr

            End If
            If danovr > 0 Then Tmr.Start()
            vrem.Foreground = Brushes.Black
            ' Resets the result animation for the new question.
            miga = 0 'Для Вернего
            If danovr > 0 Then
                If konez < 60 Then
                    vrem.Content = CStr(konez)
                Else
                    If konez - Int(konez / 60) * 60 >= 10 Then
                        vrem.Content = Int(konez / 60) & ":" & (konez - Int(konez / 60) * 60)
                    Else
                        vrem.Content = Int(konez / 60) & ":0" & (konez - Int(konez / 60) * 60)
                    End If
                End If
            End If
            progressTime.Value = konez
            If Not navopros And Not Tmr.Enabled And danovr > 0 Then
                Tmr.Start() 'Восстанавливаем время
            End If


            Dim drV As DataRowView = testView.CurrentItem
            ' A non-empty ownAnswer switches the question to free-text input after the badges are
            ' redrawn from the empty kodotveta.
            If drV("ownAnswer").ToString.Trim <> "" Then
                nomerasboku()
                daiSvoiOtvet()
            End If

            If drV("photo").ToString.Trim <> "" Then
                btnOpenIMG.Visibility = Windows.Visibility.Visible
            Else
                btnOpenIMG.Visibility = Windows.Visibility.Hidden
            End If
            If drV("videoaudio").ToString.Trim <> "" Then
                btnOpenVideo.Visibility = Windows.Visibility.Visible
            Else
                btnOpenVideo.Visibility = Windows.Visibility.Hidden
            End If
            ' Focus goes to the first option so the question can be answered with the keyboard at
            ' once.
            ans1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The Enter command checks the current answer while a test runs; proverka itself ignores it
    ''' during the result animation.
    ''' </summary>
    Private Sub EnterExecuted _
    (ByVal sender As System.Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        If Not TestISover Then
            proverka()

        End If
    End Sub

End Class
