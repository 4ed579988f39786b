' Exports the quiz rows of a DataSet either as an indented plain-text listing or as one
' self-contained HTML page whose embedded JavaScript runs the quiz in a browser. Both exporters
' walk the table "test", skip deleted rows, and read the "right" column as the answer key. The key
' can be one option number, several digits for a set of options, or digits with a leading minus
' when they must be picked in that order. createWebTest also reads the first row of "info" for a
' time limit and timer mode. It writes the rows into parallel JavaScript arrays indexed from 0,
' then the functions, CSS and markup that use those arrays. Both methods dispose the DataSet only
' after a complete write.
Imports System.Data
Imports System.IO
Imports System.Windows.Forms

Namespace RedactoR
''' <summary>
''' Holds no state of its own; each call works only on the DataSet and path it is given, so one
''' instance can serve any number of exports.
''' </summary>
Public Class svText

    Sub New()
    End Sub

    ''' <summary>
    ''' Asks for a target file and writes one block per non-deleted row: the question line, then
    ''' either the free answer marked "* " or the numbered options with a single correct option
    ''' marked "* ", then an optional answer-key line, then a line of one space as separator.
    ''' Cancelling the dialog writes nothing and leaves the DataSet undisposed.
    ''' </summary>
    Sub saveintext(ByVal dss As DataSet)
        Dim svd As New SaveFileDialog
        svd.Filter = My.Resources.transl.patternTXT
        svd.CheckPathExists = True
        Dim path As String = ""
        ' Only OK continues; any other dialog result ends the method without a message.
        If svd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            path = svd.FileName
            ' In Visual Basic a Nothing string compares equal to "", so both tests catch an empty
            ' file name and the method returns without writing.
            If path = Nothing Or path = "" Then
                Return
            End If
            ' Declared outside the Try so the Catch can close a writer that was opened before the
            ' failure; it stays Nothing if the constructor itself throws.
            Dim oFile As StreamWriter = Nothing
            Dim tbl As DataTable
            Try
                ' False means an existing file is overwritten, not appended to.
                oFile = New StreamWriter(path, False, System.Text.Encoding.UTF8)

                ' A DataSet without a "test" table leaves tbl as Nothing, so the loop throws into
                ' the Catch below and the user sees the write error message.
                tbl = dss.Tables("test")
                For Each row As DataRow In tbl.Rows
                    ' Deleted rows stay in Rows, but reading their fields throws, so they must be
                    ' skipped before any row(...) access.
                    If row.RowState = DataRowState.Deleted Then Continue For
                    ' A blank or whitespace-only question line is left out, but the rest of the
                    ' row's block is still written.
                    If (row("vopros").ToString.Trim <> "") Then
                        oFile.WriteLine(row("vopros").ToString())
                    End If

                    ' A non-blank ownAnswer marks a free-answer row: its answer takes the place of
                    ' the option list, and otvet1..otvet7 are not written at all.
                    If (row("ownAnswer").ToString.Trim <> "") Then
                        oFile.WriteLine("* " & row("ownAnswer").ToString)
                    Else 'MCQ
                        ' Options are numbered 1 to 7 by their column suffix; blank options are
                        ' skipped but keep their number, so a block can show 1, 2 and 4 with no 3.
                        For j As Integer = 1 To 7
                            ' This per-option Try swallows any failure, such as a missing otvetN
                            ' column, so one bad option drops only its own line.
                            Try
                                ' Only a numeric key whose absolute value is exactly j stars that
                                ' option. Example: right "-3" gives Abs 3, so option 3 is starred;
                                ' right "213" gives 213, which never equals 1..7, so no option is
                                ' starred and the key line below carries the answer.
                                If (row("right").ToString.Trim <> "") And ((IsNumeric(row("right").ToString))) Then
                                    If (Math.Abs(CInt(row("right").ToString)) = j) Then
                                        If (row("otvet" & j.ToString).ToString.Trim <> "") Then
                                            oFile.WriteLine("* " & j.ToString & ". " & row("otvet" & j.ToString).ToString)
                                        End If
                                    Else
                                        If (row("otvet" & j.ToString).ToString.Trim <> "") Then
                                            ' Unmarked options are indented by two spaces so their
                                            ' numbers line up with starred ones.
                                            oFile.WriteLine("  " & j.ToString & ". " & row("otvet" & j.ToString).ToString)
                                        End If
                                    End If
                                Else
                                    ' A blank or non-numeric key stars nothing and lists every
                                    ' non-blank option in the indented form.
                                    If (row("otvet" & j.ToString).ToString.Trim <> "") Then
                                        oFile.WriteLine("  " & j.ToString & ". " & row("otvet" & j.ToString).ToString)
                                    End If
                                End If
                            Catch
                            End Try
                        Next
                    End If

                    ' Key line: a one-digit numeric key writes nothing here, only multi-digit
                    ' numeric keys and non-numeric keys produce a line.
                    If (IsNumeric(row("right").ToString)) Then
                        ' The length is taken after Abs, so "-3" counts as one digit and writes no
                        ' key line, while "-213" and "213" do. This CInt sits outside the inner
                        ' Try, so a numeric key too large for Integer throws into the outer Catch
                        ' and ends the export with the error message.
                        If (Len(Math.Abs(CInt(row("right").ToString)).ToString) > 1) Then
                            Try
                                ' Abs changes the text only for a negative key, so a leading minus
                                ' selects the ordered label. Example: "-213" becomes "213",
                                ' differs from "-213", and the line gets the RightVariantsOrder
                                ' label followed by 213 with the minus removed; "213" keeps the
                                ' RightVariants label.
                                If (Math.Abs(CInt(row("right").ToString)).ToString <> (CInt(row("right").ToString)).ToString) Then
                                    oFile.WriteLine("  " & My.Resources.transl.RightVariantsOrder & " " & row("right").ToString.Replace("-", ""))
                                Else
                                    oFile.WriteLine("  " & My.Resources.transl.RightVariants & " " & row("right").ToString)
                                End If
                            Catch
                            End Try
                        End If
                    Else

                        ' Non-numeric keys, including an empty one, are copied as they stand after
                        ' four spaces, so a row without a key still gets an indented empty line.
                        oFile.WriteLine("    " & row("right").ToString)

                    End If
                    ' A line holding one space closes each row's block.
                    oFile.WriteLine(" ")

                Next

            Catch ex As Exception
                ' Close is wrapped because oFile is still Nothing when opening the file failed; a
                ' partly written file stays on disk and the DataSet is not disposed.
                Try : oFile.Close() : Catch : End Try
                MsgBox(My.Resources.transl.WriteFileError)
                Return
            End Try
            ' Reached only after every row was written; closing flushes the buffered text to disk.
            oFile.Close()
            ' The DataSet passed in is disposed here, so after a successful save the caller gets
            ' it back disposed.
            dss.Dispose()

        End If
    End Sub


    Private Shared Function JsText(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace(Chr(34), "\""").Replace("'", "\'").Replace("<", "\u003c").Replace(">", "\u003e").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(ChrW(&H2028), "\u2028").Replace(ChrW(&H2029), "\u2029")
    End Function

    ''' <summary>
    ''' Writes the quiz page to pagePath and returns True, or returns False on a rejected path or any
    ''' exception. When designhtml is True, the page uses coloured rows and buttons. When vybor is
    ''' True, a picture opens from a link in a popup instead of showing inline.
    ''' </summary>
    Function createWebTest(ByVal dss As DataSet, ByVal designhtml As Boolean, ByVal vybor As Boolean, ByVal pagePath As String) As Boolean

        ' Nothing and "" compare equal here, so both are rejected along with the exact path
        ' "\test.html"; none of these creates a file.
        If pagePath = Nothing Or pagePath = "\test.html" Then
            Return False
        End If

        Dim oFile As StreamWriter = Nothing
        Try
            Dim utf8 As New System.Text.UTF8Encoding(False) 'не хочет записывать без BOM
            oFile = New StreamWriter(pagePath, False, utf8)
            oFile.WriteLine("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/loose.dtd"">")
            oFile.WriteLine("<html><head><title>ТесТ</title>")
            oFile.WriteLine("<meta http-equiv=""Content-Type"" content=""text/html; charset=UTF-8"">")
            ' The script body is wrapped in an HTML comment, so browsers without script support do
            ' not show it as page text.
            oFile.WriteLine("<script type=""text/javascript""><!--")
            ' alert change
            oFile.WriteLine("function createCustomAlert(txt) {")
            ' createCustomAlert shows txt in a modal box built from two nested divs. The
            ' existing-container check keeps a second box from stacking while one is open, and any
            ' click on the box closes it through removeCustomAlert.
            oFile.WriteLine("d = document;")
            oFile.WriteLine("if(d.getElementById(""modalContainer"")) return;")

            ' The overlay is appended to body, so the function only works once the page has
            ' loaded. Its height is set to the full scroll height so it covers the whole page.
            oFile.WriteLine("mObj = d.getElementsByTagName(""body"")[0].appendChild(d.createElement(""div""));")
            oFile.WriteLine("mObj.id = ""modalContainer"";")

            oFile.WriteLine("mObj.style.height = d.documentElement.scrollHeight + ""px"";")

            oFile.WriteLine("alertObj = mObj.appendChild(d.createElement(""div""));")
            oFile.WriteLine("alertObj.id = ""alertBox"";")
            ' In browsers where document.all exists and window.opera does not, the box is moved
            ' down by the current scroll offset so that it appears in view.
            oFile.WriteLine("if(d.all && !window.opera) alertObj.style.top = document.documentElement.scrollTop + ""px"";")
            ' Horizontal centring uses half the free width. Example: a scroll width of 1000 and a
            ' box width of 750 give left 125px.
            oFile.WriteLine("alertObj.style.left = (d.documentElement.scrollWidth - alertObj.offsetWidth)/2 + ""px"";")
            oFile.WriteLine("alertObj.style.visiblity=""visible"";")

            'close alert window
            oFile.WriteLine("alertObj.onclick = function() { removeCustomAlert();return false; }")

            'Append text
            oFile.WriteLine("msg = alertObj.appendChild(d.createElement(""p""));")
            oFile.WriteLine("msg.innerHTML = txt;")
            oFile.WriteLine("msg2 = alertObj.appendChild(d.createElement(""p""));")
            ' The second paragraph carries the translated close hint, coloured by the #txtClose
            ' rule written in the CSS below.
            oFile.WriteLine("msg2.innerHTML ='" & My.Resources.transl.closemsg & "';")
            oFile.WriteLine("msg2.id = 'txtClose';")

            'set visible to alert window
            oFile.WriteLine("alertObj.style.display = ""block"";}")
            ' endofalert

            oFile.WriteLine("ran=0; sg=0; dlinna=0; pobeda=0; promah=0;")
            ' Global quiz state: ran is the index of the current question, and sg is 1 while a run
            ' is active and 0 otherwise. dlinna is the question count set on page load, pobeda and
            ' promah count right and wrong answers, and tmr holds the pending countdown timeout so
            ' it can be cancelled.
            oFile.WriteLine("tmr=null;")

            ' Parallel arrays filled below, one slot per exported row. vern holds the answer key,
            ' kartinka the picture path, vopros the question, otvet1..otvet7 the options, opisanie
            ' the description, and SvoiOtvet..SvoiOtvet4 up to four accepted typed answers.
            oFile.WriteLine("vern=new Array();")
            oFile.WriteLine("kartinka=new Array();")
            oFile.WriteLine("vopros=new Array();")
            oFile.WriteLine("otvet1=new Array();")
            oFile.WriteLine("otvet2=new Array();")
            oFile.WriteLine("otvet3=new Array();")
            oFile.WriteLine("otvet4=new Array();")
            oFile.WriteLine("otvet5=new Array();")
            oFile.WriteLine("otvet6=new Array();")
            oFile.WriteLine("otvet7=new Array();")
            oFile.WriteLine("opisanie=new Array();")
            ' kodotveta records the options clicked for the current question as a string of
            ' 1-based digits in click order, for example "31" after clicking the third row and
            ' then the first.
            oFile.WriteLine("kodotveta="""";")
            oFile.WriteLine("SvoiOtvet=new Array();")
            oFile.WriteLine("SvoiOtvet2=new Array();")
            oFile.WriteLine("SvoiOtvet3=new Array();")
            oFile.WriteLine("SvoiOtvet4=new Array();")

            ' dss.Tables gives Nothing for a missing table, so a DataSet without "test" or "info"
            ' fails with an exception and the method returns False.
            Dim tbl As DataTable = dss.Tables("test")
            ' Time limit in seconds; 0 means no limit, and then neither timer code nor a countdown
            ' element is written.
            Dim vremya As Integer = 0
            ' Decides what happens when the countdown reaches zero: True submits the current
            ' answer and restarts the countdown for the next question, False ends the whole test.
            Dim vidimoNext As Boolean = False 'displaying Next button

            Dim tblinfo As DataTable
            tblinfo = dss.Tables("info")
            ' Only the first info row is read because of the Exit For; with no rows both settings
            ' keep their defaults of no limit and False.
            For Each row As DataRow In tblinfo.Rows
                If (Len(row("time").ToString) > 0) Then
                    Try
                        ' A value CInt cannot convert leaves vremya at 0, so a bad time turns the
                        ' timer off instead of failing the export.
                        vremya = CInt(row("time"))
                    Catch
                    End Try
                End If
                If (Len(row("timeOnQuestion").ToString) > 0) Then
                    Try
                        ' The setting is stored inverted. A true timeOnQuestion gives vidimoNext
                        ' False, so running out of time ends the test; a false one gives True, so
                        ' the time restarts per question. Unconvertible values keep False.
                        vidimoNext = Not CBool(row("timeOnQuestion"))
                    Catch
                    End Try
                End If
                Exit For
            Next
            ' removeCustomAlert closes the description box and then grades through checkAnswer2,
            ' so a question with a description is graded only after its box is closed. With a time
            ' limit it first restarts the paused countdown while a run is active.
            oFile.WriteLine("function removeCustomAlert() {document.getElementsByTagName(""body"")[0].removeChild(document.getElementById(""modalContainer""));")
            If (vremya > 0) Then
                oFile.WriteLine("clearTimeout(tmr);")
                oFile.WriteLine("if (sg==1){tmr=setTimeout('nextsecond()',1000);}")
            End If
            oFile.WriteLine("checkAnswer2();}")

            ' Index of the next JavaScript slot; after the loop it equals the number of exported
            ' rows, which the page reads back as vopros.length.
            Dim inc As Integer = 0
            ' Deleted rows and rows with anything in "videoaudio" are left out of the page. inc grows
            ' only for rows that are written, so the JavaScript indexes stay 0..n-1 with no holes.
            For Each row As DataRow In tbl.Rows
                If row.RowState = DataRowState.Deleted Then Continue For
                Dim gotovstavitvpisok As Boolean = True
                If (Len(row("videoaudio").ToString) > 0) Then
                    gotovstavitvpisok = False
                End If
                If (gotovstavitvpisok) Then
                    ' Every text field goes through the same steps: line breaks and double quotes
                    ' become spaces, then JsText escapes what is left, so each value stays on one
                    ' script line. An empty question is written as "", but an empty option, typed
                    ' answer or description is written as a single space. That space is the marker
                    ' the page compares against to hide rows and choose branches.
                    Dim temp As String = " "
                    If (row("vopros").ToString.Length > 0) Then
                        temp = row("vopros").ToString
                        ' Because of these replacements, a double quote in the source text shows
                        ' as a space on the page.
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("vopros[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("vopros[" & inc & "]="""";")
                    End If
                    temp = " "
                    If (row("otvet1").ToString.Length > 0) Then
                        temp = row("otvet1").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet1[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        ' The one-space value is what newm tests to hide option row 0; an option
                        ' whose text is exactly one space is treated the same way.
                        oFile.WriteLine("otvet1[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("otvet2").ToString.Length > 0) Then
                        temp = row("otvet2").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet2[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("otvet2[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("otvet3").ToString.Length > 0) Then
                        temp = row("otvet3").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet3[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("otvet3[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("otvet4").ToString.Length > 0) Then
                        temp = row("otvet4").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet4[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("otvet4[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("otvet5").ToString.Length > 0) Then
                        temp = row("otvet5").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet5[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("otvet5[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("otvet6").ToString.Length > 0) Then
                        temp = row("otvet6").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet6[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("otvet6[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("otvet7").ToString.Length > 0) Then
                        temp = row("otvet7").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("otvet7[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("otvet7[" & inc & "]="" "";")
                    End If

                    temp = " "
                    ' A non-blank SvoiOtvet switches the question to typed-answer mode in newm and
                    ' checkAnswer2. SvoiOtvet2..4 are extra accepted answers, compared only in
                    ' that mode.
                    If (row("ownAnswer").ToString.Length > 0) Then
                        temp = row("ownAnswer").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("SvoiOtvet[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("SvoiOtvet[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("ownAnswer2").ToString.Length > 0) Then
                        temp = row("ownAnswer2").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("SvoiOtvet2[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("SvoiOtvet2[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("ownAnswer3").ToString.Length > 0) Then
                        temp = row("ownAnswer3").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("SvoiOtvet3[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("SvoiOtvet3[" & inc & "]="" "";")
                    End If
                    temp = " "
                    If (row("ownAnswer4").ToString.Length > 0) Then
                        temp = row("ownAnswer4").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("SvoiOtvet4[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("SvoiOtvet4[" & inc & "]="" "";")
                    End If

                    ' A description other than the one-space marker makes checkAnswer show it in
                    ' the modal box before grading.
                    If (row("description").ToString.Length > 0) Then
                        temp = row("description").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("opisanie[" & inc & "]=""" & JsText(temp) & """;")
                    Else
                        oFile.WriteLine("opisanie[" & inc & "]="" "";")
                    End If

                    ' The key is trimmed and written as a string. An empty key is written as the
                    ' number 0, which checkAnswer2 turns into "0"; no click sequence can match it,
                    ' because clicked digits run from 1 to 7.
                    temp = "0"
                    If (row("right").ToString.Length > 0) Then
                        temp = row("right").ToString
                        temp = Replace(temp, Chr(10), " ")
                        temp = Replace(temp, Chr(13), " ")
                        temp = Replace(temp, Chr(34), " ")
                        oFile.WriteLine("vern[" & inc & "]=""" & JsText(temp.Trim()) & """;")
                    Else
                        oFile.WriteLine("vern[" & inc & "]=0;")
                    End If
                    temp = ""
                    ' An empty photo is written as "", the marker the picture code tests, unlike
                    ' the one-space marker of the text fields.
                    temp = row("photo").ToString
                    ' InStr returns 0 when there is no backslash, and 0 equals Nothing for an
                    ' Integer, so the replacement runs only when one exists. Example: img\a.jpg
                    ' becomes img/a.jpg, a path the browser resolves relative to the page.
                    If (InStr(1, temp, "\") <> Nothing) Then
                        temp = temp.Replace("\", "/")
                    End If

                    oFile.WriteLine("kartinka[" & inc & "]=""" & JsText(temp) & """;")

                    inc += 1
                End If
            Next

            ' newm shows question ran. It clears the selection and the order numbers and hides
            ' each option row whose text is the one-space marker. While a run is active and
            ' questions remain, it fills the texts and the picture; otherwise it calls wng to
            ' finish.
            oFile.WriteLine("function newm(){")
            oFile.WriteLine("kodotveta="""";")
            oFile.WriteLine("")
            oFile.WriteLine("pokazat();")
            oFile.WriteLine("if (otvet1[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row0').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row0').style.display = '';}")
            oFile.WriteLine("if (otvet2[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row1').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row1').style.display = '';}")
            oFile.WriteLine("if (otvet3[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row2').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row2').style.display = '';}")
            oFile.WriteLine("if (otvet4[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row3').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row3').style.display = '';}")
            oFile.WriteLine("if (otvet5[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row4').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row4').style.display = '';}")
            oFile.WriteLine("if (otvet6[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row5').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row5').style.display = '';}")
            oFile.WriteLine("if (otvet7[ran]==" & Chr(34) & " " & Chr(34) & "){document.getElementById('row6').style.display = 'none';}")
            oFile.WriteLine("else{document.getElementById('row6').style.display = '';}")


            ' Typed-answer questions show the input box and hide the option table through
            ' visibility, which keeps the table's space in the layout; choice questions do the
            ' reverse.
            oFile.WriteLine("if ((sg==1)&&(ran<dlinna)){")
            oFile.WriteLine("if (SvoiOtvet[ran]!=" & Chr(34) & " " & Chr(34) & "){")
            oFile.WriteLine("document.getElementById('userOtvet').style.display=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('tblOtvety').style.visibility=" & Chr(34) & "hidden" & Chr(34) & ";}")
            oFile.WriteLine("else{")
            oFile.WriteLine("document.getElementById('userOtvet').style.display=" & Chr(34) & "none" & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('tblOtvety').style.visibility=" & Chr(34) & "visible" & Chr(34) & ";}")

            ' The document.all test separates browsers that use innerText from those using
            ' textContent; the same split is repeated wherever the script sets text.
            oFile.WriteLine("if(document.all){")
            ' Texts are set as plain text rather than HTML, so markup inside a question or option
            ' appears literally.
            oFile.WriteLine("document.getElementById('voprosik').innerText=vopros[ran];")
            oFile.WriteLine("document.getElementById('ch0').innerText=otvet1[ran]; document.getElementById('ch1').innerText=otvet2[ran];document.getElementById('ch2').innerText=otvet3[ran];document.getElementById('ch3').innerText=otvet4[ran];document.getElementById('ch4').innerText=otvet5[ran];")
            oFile.WriteLine("document.getElementById('ch5').innerText=otvet6[ran];document.getElementById('ch6').innerText=otvet7[ran];")
            oFile.WriteLine("} else{")
            oFile.WriteLine("document.getElementById('voprosik').textContent=vopros[ran];")
            oFile.WriteLine("document.getElementById('ch0').textContent=otvet1[ran]; document.getElementById('ch1').textContent=otvet2[ran];document.getElementById('ch2').textContent=otvet3[ran];document.getElementById('ch3').textContent=otvet4[ran];document.getElementById('ch4').textContent=otvet5[ran];")
            oFile.WriteLine("document.getElementById('ch5').textContent=otvet6[ran];document.getElementById('ch6').textContent=otvet7[ran];")
            oFile.WriteLine("}")

            ' vybor fixes the picture mode at export: either a link ssilka that opens the picture
            ' in a popup, or the inline img foto. The markup written further down contains only
            ' the elements of the chosen mode.
            If (vybor) Then
                oFile.WriteLine("if(document.all){")
                oFile.WriteLine("if (kartinka[ran]!=" & Chr(34) & Chr(34) & "){")
                oFile.WriteLine("document.getElementById('ssilka').href=kartinka[ran]; document.getElementById('ssilka').innerText=" & Chr(34) & My.Resources.transl.openImage & Chr(34) & ";")
                oFile.WriteLine("}else{ document.getElementById('ssilka').href=" & Chr(34) & Chr(34) & "; document.getElementById('ssilka').innerText=" & Chr(34) & Chr(34) & "; }")
                oFile.WriteLine("} else{")
                oFile.WriteLine("if (kartinka[ran]!=" & Chr(34) & Chr(34) & "){")
                oFile.WriteLine("document.getElementById('ssilka').href=kartinka[ran]; document.getElementById('ssilka').innerHTML=" & Chr(34) & My.Resources.transl.openImage & Chr(34) & ";")
                oFile.WriteLine("}else{ document.getElementById('ssilka').href=" & Chr(34) & Chr(34) & "; document.getElementById('ssilka').innerHTML=" & Chr(34) & Chr(34) & "; }")
                oFile.WriteLine("}")
            Else
                ' A non-empty kartinka loads and shows the image inline; an empty one clears it
                ' and removes it from the layout.
                oFile.WriteLine("if (kartinka[ran]!=" & Chr(34) & Chr(34) & "){")
                oFile.WriteLine("document.getElementById('foto').src=kartinka[ran];document.getElementById('foto').style.visibility=" & Chr(34) & "visible" & Chr(34) & ";")
                oFile.WriteLine("document.getElementById('foto').style.display=" & Chr(34) & "inline" & Chr(34) & ";")
                oFile.WriteLine("}else{ document.getElementById('foto').src=" & Chr(34) & Chr(34) & ";document.getElementById('foto').style.visibility=" & Chr(34) & "hidden" & Chr(34) & ";document.getElementById('foto').style.display=" & Chr(34) & "none" & Chr(34) & "; }")
            End If

            ' This else belongs to the run check: with sg not 1, or ran at or past dlinna, newm
            ' ends through wng.
            oFile.WriteLine("}else{ wng();} }")

            ' opmu runs on body load. It reveals the start button, which the markup hides, and
            ' sets dlinna from the array length, so a run cannot start before the questions are
            ' counted.
            oFile.WriteLine("function opmu(){ document.getElementById('plpl').style.visibility=" & Chr(34) & "visible" & Chr(34) & ";")
            oFile.WriteLine("dlinna=vopros.length;")
            oFile.WriteLine("}")

            ' stgm starts or restarts a run. It resets the index and marks the run active; with a
            ' time limit it shows the countdown and restarts it from the full limit. It then
            ' clears the input and both score labels, zeroes the counters and shows the first
            ' question.
            oFile.WriteLine("function stgm(){")
            oFile.WriteLine("ran=0;sg = 1;")
            If (vremya > 0) Then
                oFile.WriteLine("document.getElementById('tme').style.visibility=" & Chr(34) & "visible" & Chr(34) & ";")
                oFile.WriteLine("clearTimeout(tmr);")
                oFile.WriteLine("vremya=" & vremya.ToString & ";")
                oFile.WriteLine("nextsecond();")
            End If
            oFile.WriteLine("document.getElementById('userOtvet').value=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("if(document.all){")
            oFile.WriteLine("document.getElementById('voprosik').innerText=" & Chr(34) & Chr(34) & ";document.getElementById('mimo').innerText=" & Chr(34) & Chr(34) & "; document.getElementById('popal').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("} else{")
            oFile.WriteLine("document.getElementById('voprosik').textContent=" & Chr(34) & Chr(34) & ";document.getElementById('mimo').textContent=" & Chr(34) & Chr(34) & "; document.getElementById('popal').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("}")
            oFile.WriteLine("pobeda=0; promah=0;newm(); }")

            ' whm handles a click on option row clked, which is 0-based, and does nothing outside
            ' an active run. Inside a run it toggles the 1-based digit in kodotveta: a present
            ' digit is removed, a new one is appended. Example: clicks on rows 2, 0 and 2 give
            ' "3", then "31", then "1".
            oFile.WriteLine("function whm(clked){")
            oFile.WriteLine("if ((sg==1)&&(ran<dlinna)){")
            oFile.WriteLine("clked=clked+1;")
            oFile.WriteLine("if (kodotveta.indexOf(clked)>-1){")
            ' The digit is used as a pattern without the global flag, so only its first occurrence
            ' is removed; that is enough because the toggle never adds a digit twice.
            oFile.WriteLine("var re = new RegExp(clked);")
            oFile.WriteLine("kodotveta=kodotveta.replace(re," & Chr(34) & Chr(34) & ");}")
            oFile.WriteLine("else{")
            oFile.WriteLine("kodotveta=kodotveta+clked;}")
            oFile.WriteLine("pokazat();}}")

            ' When a description exists, checkAnswer shows it first and grading happens when the
            ' alert closes. Otherwise it grades at once and, with a time limit, schedules the next tick.
            oFile.WriteLine("function checkAnswer(){")
            ' Clicks are ignored when no run is active, as before the start or after the end.
            oFile.WriteLine("if (sg==0) return;")

            ' When a description is present, the countdown is paused and the box is shown, and
            ' grading waits for removeCustomAlert. Without a description, grading happens at once.
            oFile.WriteLine("if (opisanie[ran]!=" & Chr(34) & " " & Chr(34) & "){")

            If (vremya > 0) Then
                oFile.WriteLine("clearTimeout(tmr);")
            End If

            oFile.WriteLine("createCustomAlert(opisanie[ran]);")
            oFile.WriteLine("}else{")
            ' The timeout is cleared after grading and then, with a time limit, started again
            ' while the run is still active, so each answer restarts the one-second tick without
            ' stacking timers.
            oFile.WriteLine("checkAnswer2();clearTimeout(tmr);")
            If (vremya > 0) Then oFile.WriteLine("if (sg==1){tmr=setTimeout('nextsecond()',1000);}")
            oFile.WriteLine("}}")

            ' checkAnswer2 grades question ran from the clicked digits or the typed text, counts
            ' the result in pobeda or promah, and calls showResult, which moves on. With a
            ' per-question timer the countdown is first refilled to the full limit.
            oFile.WriteLine("function checkAnswer2(){")
            If (vremya > 0 And vidimoNext) Then
                oFile.WriteLine("vremya=" & vremya.ToString & ";")
            End If
            oFile.WriteLine("if ((ran<dlinna)&&(sg==1)){")
            ' The selection is taken and cleared at once so the next question starts empty. vern
            ' is forced to a string because an empty key was written as the number 0.
            oFile.WriteLine("chs=kodotveta;kodotveta=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("chs=chs.toString();vern[ran]=vern[ran].toString();")
            oFile.WriteLine("if (SvoiOtvet[ran]!=" & Chr(34) & " " & Chr(34) & "){")
            ' Typed answers are compared case-insensitively, after trimming, against all four
            ' accepted values. The non-blank check matters because unused alternatives hold the
            ' one-space marker, which trims to "" and would otherwise match an empty input.
            oFile.WriteLine("if ((document.getElementById('userOtvet').value.trim()!=" & Chr(34) & Chr(34) & ")&&(SvoiOtvet[ran].toUpperCase().trim()==document.getElementById('userOtvet').value.toUpperCase().trim()||SvoiOtvet2[ran].toUpperCase().trim()==document.getElementById('userOtvet').value.toUpperCase().trim()||SvoiOtvet3[ran].toUpperCase().trim()==document.getElementById('userOtvet').value.toUpperCase().trim()||SvoiOtvet4[ran].toUpperCase().trim()==document.getElementById('userOtvet').value.toUpperCase().trim())){")
            oFile.WriteLine("pobeda++;document.getElementById('userOtvet').value=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("showResult();return;}")
            oFile.WriteLine("else{")
            oFile.WriteLine("promah++;document.getElementById('userOtvet').value=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("showResult();return;}")
            oFile.WriteLine("}")
            oFile.WriteLine("if ((vern[ran].lenght==2)&&(vern[ran].charAt(0)==" & Chr(34) & "-" & Chr(34) & ")){")
            oFile.WriteLine("vern[ran]=vern[ran].substr(1,1);}")
            ' Multi-character keys: a leading minus requires the exact click order, so "-213"
            ' accepts only "213" and "-3" only "3". Without a minus the key is an unordered set,
            ' so "13" accepts both "13" and "31" but not "1" or "134".
            oFile.WriteLine("if (vern[ran].length>1){")
            oFile.WriteLine("if (vern[ran].charAt(0)==" & Chr(34) & "-" & Chr(34) & "){")
            oFile.WriteLine("if (vern[ran].substr(1,vern[ran].length)==chs){")
            oFile.WriteLine("pobeda++;showResult();return;")
            oFile.WriteLine("}else{")
            oFile.WriteLine("promah++;showResult();return;")
            oFile.WriteLine("}}")

            ' For an unordered key, equal length plus every clicked digit found in the key means
            ' the same set. This holds because kodotveta never holds a digit twice, provided the
            ' key has no repeated digit.
            oFile.WriteLine("if (vern[ran].length!=chs.length){")
            oFile.WriteLine("promah++;showResult();return;}")
            oFile.WriteLine("for (var m=0;m<chs.length;m++){")
            oFile.WriteLine("var templetter=chs.substr(m,1);")
            oFile.WriteLine("if (vern[ran].indexOf(templetter)>-1){")
            oFile.WriteLine("}else{")
            oFile.WriteLine("promah++;showResult();return;")
            oFile.WriteLine("}}")
            oFile.WriteLine("pobeda++;showResult();return;}")

            ' Single-character keys need an exact match: "3" accepts only the third option clicked
            ' alone, and an empty selection never matches.
            oFile.WriteLine("if (chs==vern[ran]){")
            oFile.WriteLine("pobeda++; }else{ promah++; }")
            ' Outside an active run, or past the last question, nothing is graded.
            oFile.WriteLine("showResult();}else{} }")

            ' showResult advances ran before refreshing both score labels, then calls newm, which
            ' shows the next question or, after the last one, finishes through wng.
            oFile.WriteLine("function showResult(){")
            oFile.WriteLine("if(document.all){")
            oFile.WriteLine("ran++; document.getElementById('mimo').innerText=" & Chr(34) & My.Resources.transl.WrongAnswers & Chr(34) & "+promah; document.getElementById('popal').innerText=" & Chr(34) & My.Resources.transl.RightAnswers & Chr(34) & "+pobeda;")
            oFile.WriteLine("}else{")
            oFile.WriteLine("ran++; document.getElementById('mimo').textContent=" & Chr(34) & My.Resources.transl.WrongAnswers & Chr(34) & "+promah; document.getElementById('popal').textContent=" & Chr(34) & My.Resources.transl.RightAnswers & Chr(34) & "+pobeda;")
            oFile.WriteLine("}newm();}")

            ' pokazat redraws the order numbers: it clears c0..c6, then writes each option's
            ' position in the click sequence beside it. Example: kodotveta "31" puts 1 next to c2
            ' and 2 next to c0.
            oFile.WriteLine("function pokazat(){")
            oFile.WriteLine("if(document.all){")
            oFile.WriteLine("document.getElementById('c1').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c2').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c3').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c4').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c5').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c6').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c0').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("}else{")
            oFile.WriteLine("document.getElementById('c1').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c2').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c3').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c4').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c5').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c6').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c0').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("}")
            oFile.WriteLine("for (var i=0;i<kodotveta.length;i++){")
            oFile.WriteLine("tt=kodotveta.substr(i,1);")
            ' Subtracting 1 turns the digit character into a number, the 0-based row, which then
            ' forms the id c0..c6.
            oFile.WriteLine("tt=tt-1;tt=" & Chr(34) & "c" & Chr(34) & "+tt;")

            oFile.WriteLine("if(document.all){")
            oFile.WriteLine("document.getElementById(tt).innerText=i+1;")
            oFile.WriteLine("}else{")
            oFile.WriteLine("document.getElementById(tt).textContent=i+1;")
            oFile.WriteLine("}}}")

            ' nextsecond is the countdown tick. It shows the remaining seconds, acts at zero,
            ' otherwise schedules the next tick, and always decrements vremya afterwards.
            oFile.WriteLine("function nextsecond(){")
            oFile.WriteLine("if(document.all){")
            oFile.WriteLine("document.getElementById('tme').innerText=vremya;")
            oFile.WriteLine("}else{")
            oFile.WriteLine("document.getElementById('tme').textContent=vremya;}")
            oFile.WriteLine("if (vremya==0){")

            ' With a per-question timer, zero submits the current answer through checkAnswer and
            ' refills the time; the next tick is then scheduled by checkAnswer or
            ' removeCustomAlert, not by this branch. Otherwise zero sets ran to dlinna, so wng
            ' shows the end screen.
            If (vidimoNext) Then
                oFile.WriteLine("checkAnswer();")
                oFile.WriteLine("vremya=" & vremya.ToString & ";")
            Else
                oFile.WriteLine("ran=dlinna;")
                oFile.WriteLine("wng();")
                oFile.WriteLine("")
            End If

            oFile.WriteLine("}else{")
            ' Ticks continue only while sg is 1, so once wng ends the run no further tick is
            ' scheduled.
            oFile.WriteLine("if (sg==1){tmr=setTimeout('nextsecond()',1000);}")
            oFile.WriteLine("}")
            oFile.WriteLine("vremya=vremya-1;")

            oFile.WriteLine("}")

            ' wng stops the run by setting sg to 0 and clears the order numbers; with a time limit
            ' it also hides and cancels the countdown. When ran has reached dlinna it shows the
            ' end message and blanks the picture, the input and the options; otherwise the screen
            ' is left as it is.
            oFile.WriteLine("function wng(){")
            oFile.WriteLine("sg=0;")
            oFile.WriteLine("if(document.all){")

            oFile.WriteLine("document.getElementById('c1').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c2').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c3').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c4').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c5').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c6').innerText=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c0').innerText=" & Chr(34) & Chr(34) & ";")

            oFile.WriteLine("}else{")
            oFile.WriteLine("document.getElementById('c1').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c2').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c3').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c4').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c5').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c6').textContent=" & Chr(34) & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('c0').textContent=" & Chr(34) & Chr(34) & ";")

            oFile.WriteLine("}")

            If (vremya > 0) Then
                oFile.WriteLine("document.getElementById('tme').style.visibility=" & Chr(34) & "hidden" & Chr(34) & ";")
                oFile.WriteLine("clearTimeout(tmr);")
            End If


            ' ran equals dlinna both after the last answer and after a whole-test timer runs out.
            oFile.WriteLine("if (ran==dlinna){")
            oFile.WriteLine("document.getElementById('userOtvet').style.display=" & Chr(34) & "none" & Chr(34) & ";")
            oFile.WriteLine("if(document.all){")


            If (vybor) Then
                oFile.WriteLine("document.getElementById('ssilka').href=" & Chr(34) & Chr(34) & "; document.getElementById('ssilka').innerText=" & Chr(34) & Chr(34) & ";")
            Else
                oFile.WriteLine("document.getElementById('foto').src=" & Chr(34) & Chr(34) & ";document.getElementById('foto').style.visibility=" & Chr(34) & "hidden" & Chr(34) & ";")
            End If
            oFile.WriteLine("document.getElementById('voprosik').innerText=" & Chr(34) & My.Resources.transl.TestingIsOver & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('ch0').innerText=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch1').innerText=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch2').innerText=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch3').innerText=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch4').innerText=" & Chr(34) & " " & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('ch5').innerText=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch6').innerText=" & Chr(34) & " " & Chr(34) & ";")
            oFile.WriteLine("} else{")
            If (vybor) Then
                oFile.WriteLine("document.getElementById('ssilka').href=" & Chr(34) & Chr(34) & "; document.getElementById('ssilka').innerHTML=" & Chr(34) & Chr(34) & ";")
            Else
                oFile.WriteLine("document.getElementById('foto').src=" & Chr(34) & Chr(34) & ";document.getElementById('foto').style.visibility=" & Chr(34) & "hidden" & Chr(34) & ";")
            End If
            oFile.WriteLine("document.getElementById('voprosik').textContent=" & Chr(34) & My.Resources.transl.TestingIsOver & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('ch0').textContent=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch1').textContent=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch2').textContent=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch3').textContent=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch4').textContent=" & Chr(34) & " " & Chr(34) & ";")
            oFile.WriteLine("document.getElementById('ch5').textContent=" & Chr(34) & " " & Chr(34) & ";document.getElementById('ch6').textContent=" & Chr(34) & " " & Chr(34) & ";")
            oFile.WriteLine("}")
            oFile.WriteLine("}else{} }")

            oFile.WriteLine("")
            oFile.WriteLine("//--></script>")
            ' The CSS that follows depends on designhtml and styles the element ids that the
            ' markup below writes and the script addresses.
            oFile.WriteLine("<style type=""text/css""><!--")

            ' modal
            oFile.WriteLine("#modalContainer { background-color:transparent; position:absolute; width:100%; height:100%; top:0px; left:0px; z-index:10000; background-image:url(tp.png);}")
            ' The overlay's tp.png background is a relative URL, resolved against the folder of
            ' the saved page. Only the alert box colour differs between the two designs.
            If (designhtml) Then
                oFile.WriteLine("#alertBox { position:relative; width:75%; min-height:100px; margin-top:50px; border:1px solid #000; background-color:#FFFFCC;}")
            Else
                oFile.WriteLine("#alertBox { position:relative; width:75%; min-height:100px; margin-top:50px; border:1px solid #000; background-color:#FFFFFA;}")
            End If

            ' The child selector fixes the box to the viewport in browsers that support it;
            ' elsewhere it stays relative and is placed by the scroll offset set in
            ' createCustomAlert.
            oFile.WriteLine("#modalContainer > #alertBox {position:fixed;}")
            oFile.WriteLine("#alertBox p { font:1em verdana,arial; padding-left:5px; margin-left:55px;}")
            oFile.WriteLine("a{text-decoration:none;}")
            oFile.WriteLine("#txtClose{color:#DD0D00;}")
            ' end of modal

            If (designhtml) Then
                ' Colourful design: option texts and order numbers are coloured to match the
                ' coloured rows written below, and the buttons get rounded styles.
                oFile.WriteLine("BODY{scrollbar-face-color:#FFBB24; scrollbar-arrow-color:#000000; scrollbar-track-color:#FFFFFF; scrollbar-shadow-color:#FFAAAA; scrollbar-highlight-color:#FFFFAA;}")
                oFile.WriteLine("#ch2{color:#310031;}")
                oFile.WriteLine("#ch4{color:#FFFF00;}")
                oFile.WriteLine("#ch3{color:#FFFF21;}")
                oFile.WriteLine("#ch0{color:#FFFF00;}")
                oFile.WriteLine("#ch1{color:#FFFF22;}")
                oFile.WriteLine("#ch5{color:#ffff21;}")
                oFile.WriteLine("#ch6{color:#ffffff;}")
                oFile.WriteLine("#c2{color:#310031;font-size:18pt;}")
                oFile.WriteLine("#c4{color:#FFFF00;font-size:18pt;}")
                oFile.WriteLine("#c3{color:#FFFF21;font-size:18pt;}")
                oFile.WriteLine("#c0{color:#FFFF00;font-size:18pt;}")
                oFile.WriteLine("#c1{color:#FFFF22;font-size:18pt;}")
                oFile.WriteLine("#c5{color:#FFFF21;font-size:18pt;}")
                oFile.WriteLine("#c6{color:#ffffff;font-size:18pt;}")

                oFile.WriteLine("#btnOtvet {")
                oFile.WriteLine("background-color: #ed8223;color: white;font-family: 'Helvetica Neue', sans-serif;font-size: 18px;")
                oFile.WriteLine("line-height: 30px;border-radius: 20px;border: 0px;text-shadow: #C17C3A 0px -1px 0px;width: 170px;height:45px;")
                oFile.WriteLine("-moz-box-shadow: 3px 3px 1px #999;")
                oFile.WriteLine("-webkit-box-shadow: 3px 3px 1px #999;}")
                oFile.WriteLine("#btnOtvet:hover { background-color: #Dd4223;}")
                oFile.WriteLine("#plpl:hover { background-color: #DdEe43;}")
                oFile.WriteLine("#plpl {")
                oFile.WriteLine("-webkit-box-shadow: rgba(0, 0, 0, 0.199219) 0px 1px 0px 0px;")
                oFile.WriteLine("background-color: #FA2;border-radius: 5px;border-bottom-color: #333;border: none;border-width: 0;")
                oFile.WriteLine("box-shadow: rgba(0, 0, 0, 0.199219) 0px 1px 0px 0px;color: #333;font-family: 'Helvetica Neue', Arial, sans-serif;")
                oFile.WriteLine("font-size: 16px;font-weight: bold;height: 32px;width:225px;padding: 4px 16px;text-shadow: #FE6 0px 1px 0px;}")
                oFile.WriteLine("#userOtvet { font-size:14pt;}")
            Else
                ' Plain design: all option texts and order numbers are black, to sit on the white
                ' rows written below.
                oFile.WriteLine("BODY{scrollbar-face-color:#000000; scrollbar-arrow-color:#EEEEEE; scrollbar-track-color:#FFFFFF; scrollbar-shadow-color:#220000; scrollbar-highlight-color:#222200;}")
                oFile.WriteLine("#ch2{color:#000000;}")
                oFile.WriteLine("#ch4{color:#000000;}")
                oFile.WriteLine("#ch3{color:#000000;}")
                oFile.WriteLine("#ch0{color:#000000;}")
                oFile.WriteLine("#ch1{color:#000000;}")
                oFile.WriteLine("#ch5{color:#000000;}")
                oFile.WriteLine("#ch6{color:#000000;}")
                oFile.WriteLine("#c2{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#c4{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#c3{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#c0{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#c1{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#c5{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#c6{color:#000000;font-size:18pt;}")
                oFile.WriteLine("#btnOtvet {")
                oFile.WriteLine("-webkit-box-shadow: rgba(0, 0, 0, 0.0.97) 0px 1px 0px 0px;")
                oFile.WriteLine("background-color: #5B74A8;border: 1px solid #29447E;")
                oFile.WriteLine("font-family: 'Lucida Grande', Tahoma, Verdana, Arial, sans-serif;font-size: 16px;font-weight: bold;")
                oFile.WriteLine("padding: 2px 6px;height:40px;color: #fff;border-radius: 5px;}")
                oFile.WriteLine("#btnOtvet:hover { background-color: #Dd4223;}")
                oFile.WriteLine("#plpl {")
                oFile.WriteLine("-webkit-box-shadow: rgba(0, 0, 0, 0.0.97) 0px 1px 0px 0px;")

                oFile.WriteLine("background-color: #474797;border: 1px solid #29447E;")
                oFile.WriteLine("font-family: 'Lucida Grande', Tahoma, Verdana, Arial, sans-serif;")
                oFile.WriteLine("font-size: 12px;font-weight: bold;")
                oFile.WriteLine("padding: 2px 6px;height: 28px;width:225px;color: #fff;border-radius: 5px;}")
                oFile.WriteLine("#plpl:hover { background-color: #044263;}")
                oFile.WriteLine("")

                oFile.WriteLine("")
            End If
            oFile.WriteLine("body{cursor:default;}")
            oFile.WriteLine("table{cursor:default; border-color:#FEFE55}")
            oFile.WriteLine("h2{font-size:14pt;font-family:Arial;color:#111111;}")
            oFile.WriteLine("p{font-size:18pt;}")
            oFile.WriteLine("#op{font-size:14pt;color:#000000;}")
            ' The fixed height keeps the option table's place on the page while it is hidden for
            ' typed-answer questions.
            oFile.WriteLine("#tblOtvety{height:450px;}")
            oFile.WriteLine("#tme{color:#FF0031;}")
            oFile.WriteLine("//--></style>")
            ' onload calls opmu, which counts the questions and reveals the start button; before
            ' that, no run can begin.
            oFile.WriteLine("</head><body bgcolor=""#FFFFFF"" text=""#0AAA00"" alink=""#FFAA44"" link=""#FF3022"" vlink=""#FF3022"" onload=""opmu()""><center>")
            ' In link mode, foto is a heading around the ssilka link, whose click opens the
            ' picture in a popup and cancels normal navigation. In inline mode, foto is the img
            ' above the question.
            If (vybor) Then
                oFile.WriteLine("<h2 id=""voprosik""></h2>")
                oFile.WriteLine("<input id=""userOtvet"" type=""text"" size=""40"" maxlength=""40"" style=""display:none"">")
                oFile.WriteLine("<h2 id=""foto""><a href="""" id=""ssilka"" target=""top"" onClick=""popupWin = window.open(this.href,'image','menubar=no,scrollbars=no,resizable=yes,toolbar=no,status=no,top=20,left=20,width=550,height=550'); popupWin.focus(); return false;""></a></h2>")
            Else
                oFile.WriteLine("<img src="""" style=""visibility:hidden"" id=""foto"" alt="""">")
                oFile.WriteLine("<h2 id=""voprosik""></h2>")
                oFile.WriteLine("<input id=""userOtvet"" type=""text"" size=""40"" maxlength=""40"" style=""display:none""><br><br>")
            End If
            ' With a time limit, the answer button and the countdown field tme share a table row;
            ' without one there is no tme element, matching the script written without timer code.
            If (vremya > 0) Then
                oFile.WriteLine("<table><tr><td>")
            End If
            ' The answer button only calls checkAnswer, which ignores clicks while no run is
            ' active.
            oFile.WriteLine("<button type=""button"" id=""btnOtvet"" onclick=""checkAnswer()"">" & My.Resources.transl.GiveAnswer & "</button>")
            If (vremya > 0) Then
                oFile.WriteLine("</td><td width=""50""></td><td width=""100"">")
                oFile.WriteLine("<p id=""tme""></p>")
                oFile.WriteLine("</td></tr></table>")
            End If
            oFile.WriteLine("<br><br>")

            ' Seven rows, one per option slot: row i calls whm(i) and holds number cell ci and
            ' text cell chi, the ids that newm, pokazat and wng address. Changing the number of
            ' rows needs matching changes to the seven arrays and the seven-slot script code.
            If (designhtml) Then
                oFile.WriteLine("<table id=""tblOtvety"" width=""755"" cellspacing=""0"" border=""1"">")
                oFile.WriteLine("<tr onclick=""whm(0)"" bgcolor=""#FF5500"" id=""row0""><td width=""75"" align=""center""><p id=""c0""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch0""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(1)"" bgcolor=""orange"" id=""row1""><td width=""75"" align=""center""><p id=""c1""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch1""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(2)"" bgcolor=""yellow"" id=""row2""><td width=""75"" align=""center""><p id=""c2""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch2""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(3)"" bgcolor=""#22CC22"" id=""row3""><td width=""75"" align=""center""><p id=""c3""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch3""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(4)"" bgcolor=""#5777FF"" id=""row4""><td width=""75"" align=""center""><p id=""c4""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch4""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(5)"" bgcolor=""#0000FF"" id=""row5""><td width=""75"" align=""center""><p id=""c5""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch5""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(6)"" bgcolor=""#8b00ff"" id=""row6""><td width=""75"" align=""center""><p id=""c6""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch6""> &nbsp </p></td></tr>")
                oFile.WriteLine("</table>")
            Else
                oFile.WriteLine("<table id=""tblOtvety"" width=""755"" cellspacing=""0"" border=""0"">")
                oFile.WriteLine("<tr onclick=""whm(0)"" bgcolor=""#FFFFFF"" id=""row0""><td width=""75"" align=""center""><p id=""c0""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch0""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(1)"" bgcolor=""#FFFFFF"" id=""row1""><td width=""75"" align=""center""><p id=""c1""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch1""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(2)"" bgcolor=""#FFFFFF"" id=""row2""><td width=""75"" align=""center""><p id=""c2""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch2""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(3)"" bgcolor=""#FFFFFF"" id=""row3""><td width=""75"" align=""center""><p id=""c3""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch3""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(4)"" bgcolor=""#FFFFFF"" id=""row4""><td width=""75"" align=""center""><p id=""c4""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch4""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(5)"" bgcolor=""#FFFFFF"" id=""row5""><td width=""75"" align=""center""><p id=""c5""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch5""> &nbsp </p></td></tr>")
                oFile.WriteLine("<tr onclick=""whm(6)"" bgcolor=""#FFFFFF"" id=""row6""><td width=""75"" align=""center""><p id=""c6""></p></td><td align=""center"">")
                oFile.WriteLine("<p id=""ch6""> &nbsp </p></td></tr>")
                oFile.WriteLine("</table>")
            End If

            ' Score area: the wrong count on the left, the start button in the middle and the
            ' right count on the right; the button stays hidden until opmu runs.
            oFile.WriteLine("<br><table width=""700""><tr><td align=""center"" width=""225"">")
            oFile.WriteLine("<h2 id=""mimo"" title=" & Chr(34) & My.Resources.transl.WrongAnswers & Chr(34) & "></h2>")
            oFile.WriteLine("</td><td align=""center"">")
            oFile.WriteLine("<button type=""button"" style=""visibility:hidden"" id=""plpl"" onclick=""stgm()"" title=" & Chr(34) & My.Resources.transl.startTestfromBegining & Chr(34) & ">" & My.Resources.transl.startTesting & "</button>")
            oFile.WriteLine("</td><td align=""center"" width=""225"">")
            oFile.WriteLine("<h2 id=""popal"" title=" & Chr(34) & My.Resources.transl.RightAnswers & Chr(34) & "></h2></td></tr></table></center>")

            oFile.WriteLine("")

            oFile.WriteLine("<p id=""op"">&nbsp&nbsp&nbsp " & My.Resources.transl.createdby & " <font color=""#008800"">" & My.Resources.transl.TesT & "</font> <a href=""http://www.testmaker.example"" target=""_blank""> <font color=""#DDDD00""> & </font><font color=""#FF0000"">" & My.Resources.transl.RedactoR & "</font>")
            oFile.WriteLine("</a></p>")

            oFile.WriteLine("</body></html>")

            ' Any exception, including failing to open pagePath, returns False from the Catch below,
            ' which closes the file if it was opened.
            oFile.Close()
            ' The DataSet is disposed only on success, as in saveintext.
            dss.Dispose()
            Return True
        Catch
            ' Close is wrapped because oFile is Nothing when the writer could not be created;
            ' after a failure a partly written page stays on disk.
            Try : oFile.Close() : Catch : End Try
            Return False
        End Try

    End Function

End Class
End Namespace
