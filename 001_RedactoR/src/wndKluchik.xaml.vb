' Grades a results file against the questions in the main window and can write a per-question
' report. openResFile reads an XML file into datas, takes its first table as tabl and calls
' proverka. proverka pairs row i of that table with item i of the main window's bs list, fills the
' parallel arrays vopros, danotvet, verny, usedTime and ball, and shows totals. Those arrays stay
' in the fields so that selectSvFile, reached through the button that grading makes visible, can
' write them out later. maxb and maxvozmB are public and must be filled by the caller, before
' loading and before saving.
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Input

Namespace RedactoR
Public Class wndKluchik
    ''' <summary>
    ''' Shown as the maximum point total when the window loads, so it must be set before the window
    ''' is shown.
    ''' </summary>
    Public maxb As Single
    Dim datas As New DataSet
    Dim tabl As DataTable
    ''' <summary>
    ''' Points earned per question, indexed like bs; the ReDim in proverka zeroes it, so any
    ''' question that no branch assigns keeps 0.
    ''' </summary>
    Dim ball() As Single
    ''' <summary>
    ''' Read by selectSvFile at every graded question's index, so it must hold at least as many
    ''' entries as were graded.
    ''' </summary>
    Public maxvozmB() As Single
    ''' <summary>
    ''' Parallel to ball: question text, time column as read, given answer, and the right answer
    ''' written to the report.
    ''' </summary>
    Private vopros(), usedTime(), danotvet(), verny() As String

    Private Sub closeWindow(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) 'обработка нажатия кнопки закрытия
        Try
            Me.Close()
        Catch
        End Try
    End Sub

    Private Sub wndKluchik_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        maxball.Text = My.Resources.transl.maxPoint & " " & maxb.ToString
    End Sub

    ''' <summary>
    ''' Starting a drag on any left-button press lets the window be moved by its body.
    ''' </summary>
    Private Sub wndKluchik_MouseLeftButtonDown(sender As Object, e As MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        DragMove()
    End Sub

    Private Sub openResFile(sender As Object, e As RoutedEventArgs) 'ввод файла с ответами
        Try
            Dim ofd As New Forms.OpenFileDialog
            ofd.Filter = My.Resources.transl.patternXML
            ofd.FileName = ""
            If (ofd.ShowDialog = Windows.Forms.DialogResult.OK And ofd.FileName <> "") Then
                datas.Clear()
                datas.ReadXml(ofd.FileName)
                ' Only the first table is used; column 0 of each row is the given answer, column 1
                ' the time taken or a marker.
                tabl = datas.Tables(0)
                proverka()
            End If
        Catch
            ' A file that cannot be read or graded leaves no results from an earlier file.
            vernOtv.Text = "" : oshOtv.Text = "" : nabrBall.Text = "" : kolvoVoprosov.Text = "" : kolvoVoprosov2.Text = ""
            selectSaveFile.Visibility = Windows.Visibility.Hidden
            MsgBox(My.Resources.transl.fileOpenError, MsgBoxStyle.Exclamation, "RedactoR")
        End Try
    End Sub

    Public Sub proverka() 'проверка входного файла с ответами
        Dim mainFrm As MainWindow = Nothing

        ' Questions come from the first open MainWindow; its bs items are read by index through
        ' the columns vopros, ownAnswer to ownAnswer4, right, point and pointN.
        For Each wnd As Window In Application.Current.Windows
            If wnd.GetType Is GetType(MainWindow) Then
                mainFrm = wnd
                Exit For
            End If
        Next

        Dim i As Integer = 0
        ' Only the common prefix is graded: with 10 questions and 8 rows, j is 7 and questions 8
        ' and 9 are ignored. If either side is empty, j is negative and nothing on screen changes.
        Dim j As Integer = Math.Min(mainFrm.bs.Count - 1, tabl.Rows.Count - 1)

        If (j >= 0) Then
            Dim verno, neverno, timeover As Integer 'счетчики (кол-во верных ответов, кол-во неверных ответов и кол-во вопросов, у которых время вышло)
            verno = 0 : neverno = 0 : timeover = 0
            ' Arrays are rebuilt on every run so results from a second file do not mix with the
            ' first.
            ReDim ball(j), vopros(j), usedTime(j), danotvet(j), verny(j)
            For i = 0 To j 'составляем новые массивы для возможности сохранения результатов в отдельный файл
                danotvet(i) = ""
                Dim answerCorrect As Boolean = False 'правильно ли ответили?
                Dim timeIsOver As Boolean = False 'время этого вопроса вышло?
                verny(i) = ""

                danotvet(i) = tabl.Rows(i).Item(0).ToString 'пользовательский ответ на i-й вопрос

                'определяем, как пользователь ответил на вопрос
                Dim drw As DataRowView
                drw = mainFrm.bs.Item(i)
                vopros(i) = drw.Item("vopros").ToString 'запоминаем вопрос и выводим его в частично пустой файл
                usedTime(i) = tabl.Rows(i).Item(1).ToString 'затраченное пользователем время на ответ
                ' A time-out counts only with a blank answer; a row with the time-out marker and
                ' an answer is graded normally.
                If usedTime(i) = "-=TimeIsOver=-" And danotvet(i).Trim = "" Then
                    timeIsOver = True
                    timeover = timeover + 1
                    ball(i) = 0 'очки за вопрос, на который не успел ответить
                End If

                If timeIsOver = False Then
                    ' A non-empty ownAnswer marks a typed-answer question; from here answerCorrect
                    ' means the question has been handled, not that it was right.
                    If drw.Item("ownAnswer").ToString.Trim.Length > 0 Then
                        answerCorrect = True
                        verny(i) = drw.Item("ownAnswer").ToString

                        ' Case-insensitive match against any of four accepted answers, e.g.
                        ' ownAnswer "Paris" accepts "PARIS". A wrong answer leaves ball(i) at 0.
                        If danotvet(i).Trim.Length > 0 And (drw.Item("ownAnswer").ToString.ToUpper = danotvet(i).ToUpper Or drw.Item("ownAnswer2").ToString.ToUpper = danotvet(i).ToUpper Or drw.Item("ownAnswer3").ToString.ToUpper = danotvet(i).ToUpper Or drw.Item("ownAnswer4").ToString.ToUpper = danotvet(i).ToUpper) Then

                            Try
                                ' point is converted from text; an unconvertible value gives 0
                                ' points but the answer still counts as correct.
                                ball(i) = drw.Item("point").ToString
                            Catch
                                ball(i) = 0
                            End Try

                            verno = verno + 1 'увеличение количества верных ответов при условии, что пользовательский ответ верный
                        Else
                            neverno = neverno + 1 'увеличение количества неверных ответов при условии, что пользовательский ответ неверный

                        End If
                    End If

                    If answerCorrect = False Then
                        Dim number As Integer
                        Try
                            ' Choice answers must be integers; a blank or non-numeric answer such
                            ' as "2a" counts as wrong with 0 points.
                            number = CInt(danotvet(i))
                        Catch ex As Exception
                            answerCorrect = True
                            ball(i) = 0
                            neverno = neverno + 1 'увеличение количества неверных ответов при условии, что пользовательский ответ неверный

                        End Try
                    End If

                    'определяем, является ли пользовательский ответ правильным
                    If answerCorrect = False Then

                        verny(i) = drw.Item("right").ToString
                        Dim vernyInt As Integer
                        If verny(i) <> "" Then
                            ' A right value of a minus and one character, e.g. "-3", loses its
                            ' sign and is graded below as single choice 3; only longer negatives
                            ' such as "-12" keep the sign. A non-numeric right value makes CInt
                            ' throw out of proverka, and openResFile then clears the results and
                            ' shows the file error.
                            If (verny(i).Substring(0, 1) = "-" And verny(i).Length = 2) Then verny(i) = verny(i).Substring(1, 1)
                            vernyInt = CInt(verny(i))

                            If (vernyInt < 0) Then
                                Try
                                    ' For a negative right value the answer must equal it without
                                    ' the minus, e.g. right "-12" matches answer "12".
                                    If (drw.Item("right").ToString.Substring(1) = danotvet(i)) Then 'если правильный ответ первый, то ставим очки за первый вопрос
                                        verno = verno + 1
                                        Dim bb As Single = 0
                                        Try
                                            If (danotvet(i).Length > 1) Then
                                                ' Points are given only if the answer reads back
                                                ' unchanged as an integer, so right "-012" with
                                                ' answer "012" counts as correct but scores 0.
                                                If (Math.Abs(CInt(danotvet(i))).ToString = danotvet(i)) Then bb = drw.Item("point").ToString
                                            Else
                                                bb = drw.Item("point" & danotvet(i).Substring(1, 1)).ToString
                                            End If
                                        Catch
                                        End Try
                                        ball(i) = bb
                                    Else
                                        neverno = neverno + 1 'увеличение количества неверных ответов при условии, что пользовательский ответ неверный
                                    End If
                                Catch
                                End Try
                            Else
                                ball(i) = 0

                                Dim vernochk As Boolean = True

                                Dim k As Integer
                                ' Each answer digit is an option number that must appear in right,
                                ' and the lengths must match, so with right "13" the answer "31"
                                ' is correct while "1" or "12" is wrong.
                                For k = 0 To danotvet(i).Length - 1
                                    If drw.Item("right").ToString.IndexOf(danotvet(i).Substring(k, 1)) < 0 Then vernochk = False
                                Next

                                If verny(i).Length <> danotvet(i).Length Then vernochk = False

                                If vernochk = True Then
                                    verno = verno + 1
                                Else
                                    neverno = neverno + 1 'увеличение количества неверных ответов при условии, что пользовательский ответ неверный
                                End If

                                Dim bb As Single = 0
                                ' Points add up per chosen option from the columns point1, point2
                                ' and so on, whether or not the whole answer was correct: right
                                ' "13" answered "12" counts as wrong yet earns point1 plus point2.
                                ' A missing or non-numeric column adds nothing.
                                For k = 0 To danotvet(i).Length - 1
                                    Try
                                        bb = drw.Item("point" & danotvet(i).Substring(k, 1)).ToString
                                        ball(i) = ball(i) + bb
                                    Catch ex As Exception

                                    End Try
                                Next

                            End If

                        Else
                            ' An empty right value means no answer can be correct.
                            neverno = neverno + 1
                            ball(i) = 0
                        End If
                    End If
                End If
            Next i


            vernOtv.Text = My.Resources.transl.RightAnswers & " " & verno.ToString 'выводим кол-во верных ответов
            oshOtv.Text = My.Resources.transl.WrongAnswers & " " & neverno.ToString & "   " & My.Resources.transl.TimeOverAnswers & " " & timeover.ToString 'выводим кол-во неверных ответов

            Dim b As Single = 0
            For i = 0 To ball.Length - 1 'рассчитываем кол-во набранных баллов в сумме за все верные ответы
                b = b + ball(i)
            Next
            nabrBall.Text = My.Resources.transl.GatheredPoints & " " & b.ToString 'выводим кол-во набранных баллов

            'выводим кол-во вопросов
            If mainFrm.bs.Count <> tabl.Rows.Count Then
                ' Both counts are shown only when they differ; otherwise these labels keep
                ' whatever text they already had.
                kolvoVoprosov.Text = My.Resources.transl.kolvoVoprosov & " " & mainFrm.bs.Count.ToString
                kolvoVoprosov2.Text = My.Resources.transl.kolvoVoprosov2 & " " & tabl.Rows.Count.ToString
            End If


            ' Saving is offered only after a grading run has filled the arrays.
            selectSaveFile.Visibility = Windows.Visibility.Visible 'делаем видимой кнопку сохранения результатов в отдельный файл
        End If
    End Sub

    Private Sub selectSvFile(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) 'выбор файла
        Dim sfd As New Forms.SaveFileDialog
        sfd.Filter = My.Resources.transl.patternTXT
        Dim saveFileName As String = ""
        If sfd.ShowDialog = Windows.Forms.DialogResult.OK Then
            saveFileName = sfd.FileName
            If saveFileName = Nothing Or saveFileName = "" Then Exit Sub
        Else
            Exit Sub
        End If

        Dim ws As StreamWriter = Nothing
        Try
            ' False overwrites any existing file.
            ws = New StreamWriter(saveFileName, False, Encoding.UTF8)
            Dim i As Integer
            ' Each question becomes a block of lines closed by a blank line; a timed-out question
            ' gets a fixed line and a no-time-limit question gets no time line.
            For i = 0 To vopros.Length - 1
                ws.WriteLine(vopros(i))
                ws.WriteLine(My.Resources.transl.AnswerDone & " " & danotvet(i))
                ws.WriteLine(My.Resources.transl.RightAnswer & " " & verny(i))
                ws.WriteLine(My.Resources.transl.RecievedPoint & " " & ball(i).ToString)
                ws.WriteLine(My.Resources.transl.maxPoint & " " & maxvozmB(i).ToString)

                If usedTime(i).Trim = "-=TimeIsOver=-" Then
                    ws.WriteLine(My.Resources.transl.TakedTimeIsOver)
                ElseIf usedTime(i).Trim = "-=NoTimeLimit=-" Then
                Else
                    ws.WriteLine(My.Resources.transl.TakedTime & " " & usedTime(i))
                End If
                ws.WriteLine("")
            Next
        Catch ex As Exception
            MsgBox(My.Resources.transl.WriteFileError)
        End Try
        Try
            ' Close is attempted even after a write error; if the writer was never created, the
            ' resulting failure is swallowed.
            ws.Close()
        Catch
        End Try
    End Sub

End Class
End Namespace
