Imports System
Imports System.IO
Imports System.ComponentModel
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml
Imports System.Threading
Imports System.Globalization

Namespace RedactoR
Partial Public Class MainWindow
    ''' <summary>
    ''' Path of the test file chosen in the open dialog or dropped on the window. startTst and
    ''' StartViewTest read it instead of taking a parameter, so it must be set before either is
    ''' called.
    ''' </summary>
    Dim TestAdress As String
    ''' <summary>
    ''' A new connection is created for each StartViewTest call and is closed and disposed before
    ''' that method finishes loading rows.
    ''' </summary>
    Dim myConnection As OleDbConnection
    ''' <summary>
    ''' Holds the "test" (questions) and "info" (settings) tables built in MainWindow_Loaded. Both
    ''' binding sources point at it, and savtest serializes the whole set.
    ''' </summary>
    Dim ds As DataSet
    ''' <summary>
    ''' Tracks the question row being edited. Its Position and Count drive navigation, the "№ x of
    ''' y" label and the DataContext set in pokazatvopros.
    ''' </summary>
    Public bs As BindingSource
    ''' <summary>
    ''' Bound to the "info" table. Each load path adds an empty row when the table has none, so the
    ''' settings always have a row to bind to.
    ''' </summary>
    Public SettingsBs As BindingSource
    Dim da As OleDb.OleDbDataAdapter
    Dim builder As OleDbCommandBuilder
    ''' <summary>
    ''' Folder of the last opened or saved test, without a trailing backslash. Photo and video names
    ''' in a row are resolved as CurDir &amp; "\" &amp; name, and web export refuses to run while it
    ''' is empty.
    ''' </summary>
    Private CurDir As String = ""
    ''' <summary>
    ''' Password exactly as typed. It is shown again in the set-password dialog, while the padded
    ''' form lives in fullPassword.
    ''' </summary>
    Private parol As String = ""
    ''' <summary>
    ''' Text passed to Encrypt/Decrypt/Decrypt8. It is padded with "0" to at least eight characters
    ''' because Rfc2898DeriveBytes rejects salts shorter than eight bytes, and the salt here is the
    ''' password's own UTF-8 bytes.
    ''' </summary>
    Private fullPassword As String = "00000000"
    ''' <summary>
    ''' Number of failed password retries in startTst. A successful load resets it; optest also
    ''' resets it before showing the dialog.
    ''' </summary>
    Private Popitka As Integer = 0
    ''' <summary>
    ''' Trial end date as a short-date string, filled by chklc. getTranslation parses it with CDate,
    ''' so chklc must run first, as MainWindow_Loaded does.
    ''' </summary>
    Private endDate As String = ""
    ''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub getTranslation()
        ' Pushes localized resource strings onto every caption, tooltip and Tag. Tags carry the
        ' hint text of the input boxes. This runs at load and again from btnSettings_Click when
        ' the UI language changed.
        btnOpenTest.Content = My.Resources.transl.openTest
        btnSaveTest.Content = My.Resources.transl.saveTest
        btnSettings.Content = My.Resources.transl.nastroika
        btnSaveinText.Content = My.Resources.transl.saveInText
        btnCreateWebText.Content = My.Resources.transl.CreateWebTest
        btnSetPassword.Content = My.Resources.transl.setPassword
        menuCopy.ToolTip = My.Resources.transl.copyTXT
        menuCut.ToolTip = My.Resources.transl.cutTXT
        menuPaste.ToolTip = My.Resources.transl.pasteTXT
        btnSelImage.Content = My.Resources.transl.selectIMG
        btnDelImage.ToolTip = My.Resources.transl.delIMG
        btnSelVideo.Content = My.Resources.transl.selectMedia
        btnDelVideo.ToolTip = My.Resources.transl.delMedia
        btnDesc.Content = My.Resources.transl.answerOpisanie
        btnKluchik.Content = My.Resources.transl.checkAnswersFile
        sliderFontSize.ToolTip = My.Resources.transl.changeFontSize

        btnDelQ.Content = My.Resources.transl.delQuest
        btnPrevQ.Content = My.Resources.transl.prevQuest
        btnNextQ.Content = My.Resources.transl.nextQuest
        btnAddQ.Content = My.Resources.transl.addQuest
        btnSaveTest.ToolTip = My.Resources.transl.tipSaveTest
        quest.Tag = My.Resources.transl.tipVopros
        answ1.Tag = My.Resources.transl.tipQuest1
        answ2.Tag = My.Resources.transl.tipQuest2
        answ3.Tag = My.Resources.transl.tipQuest3
        answ4.Tag = My.Resources.transl.tipQuest4
        answ5.Tag = My.Resources.transl.tipQuest5
        answ6.Tag = My.Resources.transl.tipQuest6
        answ7.Tag = My.Resources.transl.tipQuest7

        txtPolzOtvet.Tag = My.Resources.transl.tipUser
        txtPolzOtvet2.Tag = My.Resources.transl.synonym1
        txtPolzOtvet3.Tag = My.Resources.transl.synonym2
        txtPolzOtvet4.Tag = My.Resources.transl.synonym3

        txtSyn.Text = My.Resources.transl.ownVernPlus
        txtVern.ToolTip = My.Resources.transl.tipVernVariant

        Title = My.Resources.transl.RedactoR
        tbSite.Text = My.Resources.transl.sitetext
        txtLic.Text = My.Resources.transl.demotill & " " & CDate(endDate).ToShortDateString
        ' Position is zero-based, so the first of three rows reads "№ 1 ... 3".
        lblNomerVoprosa.Content = My.Resources.transl.question & " № " & (bs.Position + 1).ToString & " " & My.Resources.transl.iz & " " & bs.Count.ToString()

        ' The correct-answer button text is itself a resource string, so it is recomputed in the
        ' new language.
        showVernOtvet()
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub RenameColumnsBack()
        ' Restores the Latin column names that the bindings, correctfilled and openKluchik use.
        ' The renames run in order inside one Try, so if one column is missing, that rename and
        ' every later one are skipped silently.
        Try
            ds.Tables(0).Columns("вопрос").ColumnName = "vopros"
            ds.Tables(0).Columns("ответ1").ColumnName = "otvet1"
            ds.Tables(0).Columns("ответ2").ColumnName = "otvet2"
            ds.Tables(0).Columns("ответ3").ColumnName = "otvet3"
            ds.Tables(0).Columns("ответ4").ColumnName = "otvet4"
            ds.Tables(0).Columns("ответ5").ColumnName = "otvet5"
            ds.Tables(0).Columns("ответ6").ColumnName = "otvet6"
            ds.Tables(0).Columns("ответ7").ColumnName = "otvet7"
            ds.Tables(0).Columns("фото").ColumnName = "photo"
            ds.Tables(0).Columns("СвойВариант").ColumnName = "ownAnswer"
            ds.Tables(0).Columns("верный").ColumnName = "right"
        Catch
        End Try
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub RenameColumns()
        ' Gives the in-memory "test" columns the Cyrillic names used in the .mdb table. The
        ' adapter's Fill then matches database columns to these existing typed columns by name
        ' instead of appending new ones. Columns not listed here keep names that already match.
        Try
            ds.Tables(0).Columns("vopros").ColumnName = "вопрос"
            ds.Tables(0).Columns("otvet1").ColumnName = "ответ1"
            ds.Tables(0).Columns("otvet2").ColumnName = "ответ2"
            ds.Tables(0).Columns("otvet3").ColumnName = "ответ3"
            ds.Tables(0).Columns("otvet4").ColumnName = "ответ4"
            ds.Tables(0).Columns("otvet5").ColumnName = "ответ5"
            ds.Tables(0).Columns("otvet6").ColumnName = "ответ6"
            ds.Tables(0).Columns("otvet7").ColumnName = "ответ7"
            ds.Tables(0).Columns("photo").ColumnName = "фото"
            ds.Tables(0).Columns("ownAnswer").ColumnName = "СвойВариант"
            ds.Tables(0).Columns("right").ColumnName = "верный"
        Catch
        End Try
    End Sub
    Private Sub optest(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Each dialog open starts with the default key and a zero retry count, so the previous
        ' file's password is not tried first.
        fullPassword = "00000000"
        Popitka = 0
        Dim fileOpen As New OpenFileDialog()

        ' The filter order fixes FilterIndex: 1 is the encrypted .tstf format and 2 is an .mdb
        ' database, as the Select below expects.
        fileOpen.Filter = My.Resources.transl.patternTSTFMDB
        fileOpen.FileName = ""
        'strict checking for existing filename
        fileOpen.CheckFileExists = True
        If fileOpen.ShowDialog = Forms.DialogResult.OK Then
            TestAdress = fileOpen.FileName
            ' Everything before the last backslash, e.g. "X:\tests\quiz.tstf" gives "X:\tests".
            If Not (fileOpen.FileName = "") Then CurDir = fileOpen.FileName.Substring(0, fileOpen.FileName.LastIndexOf("\"))
            If Not (fileOpen.FileName = "") Then
                Dim filelen As Integer = 0

                ' If the size can't be read, filelen stays 0 and the size limits below let the
                ' file through.
                Try
                    Dim fileInfoOb As FileInfo = New FileInfo(fileOpen.FileName)
                    filelen = fileInfoOb.Length
                Catch
                End Try
                Select Case fileOpen.FilterIndex
                    Case 1 'tstf
                        ' Files over 5,000,000 bytes are skipped with no message, by jumping to
                        ' the end of the handler.
                        If filelen > 5000000 Then
                            GoTo exit2

                        End If
                        startTst()
                        Exit Sub
                    Case 2 'mdb
                        GoTo OpenMDB
                End Select
                ' Reached only for a filter index other than 1 or 2.
                Exit Sub
OpenMDB:
                ' .mdb files may be ten times larger than .tstf files before they are skipped
                ' silently.
                If filelen > 50000000 Then
                    GoTo exit2
                Else
                    StartViewTest()

                End If
            End If
        End If
exit2:
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub startTst()
        ' The file holds the Base64 text of an AES ciphertext. Three attempts are made in turn:
        ' Decrypt, then Decrypt8, then a password prompt followed by a recursive call.
        Dim s As String = ""
        Try
            Using sr As StreamReader = New StreamReader(TestAdress, False)
                s = sr.ReadToEnd()
            End Using
            Dim sw As String = Decrypt(s, fullPassword)
            Dim sr2 As System.IO.StringReader = New System.IO.StringReader(sw)
            ' Clear empties the rows of both tables but keeps the schema from MainWindow_Loaded,
            ' so ReadXml fills the existing "test" and "info" columns. DTD processing and external
            ' resolution are switched off for the read.
            ds.Clear()
            ds.ReadXml(XmlReader.Create(sr2, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
        Catch
            ' If Clear ran before the failed ReadXml, the questions are now empty. One blank row
            ' keeps bs.Current usable for the pokazatvopros calls on the failure paths.
            If bs.Count = 0 Then
                bs.AddNew()
                bs.EndEdit()
            End If
            Try
                ' Decrypt8 derives the IV the same way Encrypt does, so it is the path that reads
                ' files written by savtest.
                Dim sw As String = Decrypt8(s, fullPassword)
                Dim sr2 As System.IO.StringReader = New System.IO.StringReader(sw)
                ds.Clear()
                ds.ReadXml(XmlReader.Create(sr2, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Prohibit, .XmlResolver = Nothing}))
            Catch
                ' Worked count: prompts raise Popitka 0→1→2→3→4, and the next failure with Popitka
                ' at 4 shows the error. That allows four password prompts per opened file.
                If (Popitka > 3) Then
                    MsgBox(My.Resources.transl.questionsfileincorrect, vbExclamation, "RedactoR")
                    pokazatvopros()
                    Exit Sub
                End If
                Popitka += 1
                ' Cancelling the password window leaves whatever is in ds on screen and stops.
                If Not (getPass()) Then
                    pokazatvopros()
                    Exit Sub
                End If
                ' Re-reads the file from disk and retries both decryptions with the newly padded
                ' fullPassword.
                startTst()
                Exit Sub
            End Try
        End Try
        Popitka = 0
        ' Binding is reapplied after ReadXml so both sources see the reloaded tables, starting at
        ' their first row.
        bs.DataSource = ds
        bs.DataMember = "test"
        SettingsBs.DataSource = ds
        SettingsBs.DataMember = "info"

        ' A file may carry no "info" row or no questions. An empty row is added so the bindings
        ' and correctfilled always have a current record.
        If SettingsBs.Count = 0 Then
            SettingsBs.AddNew()
            SettingsBs.EndEdit()
        End If
        If bs.Count = 0 Then
            bs.AddNew()
            bs.EndEdit()
        End If

        pokazatvopros()
    End Sub
    ''' <summary>
    ''' Loads questions from an .mdb file through OLE DB. Each exit below, success or failure, calls
    ''' RenameColumnsBack so the Cyrillic names set by RenameColumns never remain on the in-memory
    ''' table.
    ''' </summary>
    Public Sub StartViewTest()
        myConnection = New OleDbConnection()
        'Renaming Access Columns to Russian
        RenameColumns()
        ' The connection was just created, so its state is Closed here.
        If Not myConnection.State = ConnectionState.Closed Then
            myConnection.Close()
        End If

        ' The builder quotes the path correctly. The password key is added only after the first
        ' open fails.
        Dim csb As New OleDbConnectionStringBuilder()
        csb.Provider = "Microsoft.Jet.OLEDB.4.0"
        csb.DataSource = TestAdress
        Dim testString As String = csb.ConnectionString
        myConnection.ConnectionString = testString
        Dim tables As DataTable
        Dim RowCounter As Integer
        Dim IsTestTableExists As Boolean
        Try

            If Not myConnection.State = ConnectionState.Open Then
                myConnection.Open()
            End If

        Catch ex As OleDbException
            ' Only this one provider error code leads to the password prompt. Any other OLE DB
            ' error, or any other exception, ends with the "not a test" message.
            If ex.ErrorCode = -2147217843 Then
                Dim wp1 As New wndPassword()
                wp1.Title = My.Resources.transl.EnterPassword
                wp1.Owner = Me
                wp1.ShowDialog()


                If wp1.DialogResult = False Then
                    RenameColumnsBack()
                    Exit Sub
                Else

                    ' The typed password is also kept in fullPassword, so a later savtest encrypts
                    ' the .tstf with it unpadded. It does not pass through the padding used in
                    ' btnSetPassword_Click.
                    fullPassword = wp1.txtPassword.Password
                    csb("Jet OLEDB:Database Password") = fullPassword
                    testString = csb.ConnectionString
                    Try
                        ' A State of 0 is ConnectionState.Closed; the connection string can only
                        ' be changed while the connection is closed.
                        If myConnection.State = 0 Then myConnection.ConnectionString = testString
                        If Not myConnection.State = ConnectionState.Open Then
                            myConnection.Open()
                        End If


                    Catch ex8 As OleDbException When ex8.ErrorCode = -2147217843
                        myConnection.Close()
                        myConnection.Dispose()
                        RenameColumnsBack()
                        showMsg(My.Resources.transl.wrongPass)
                        Exit Sub

                    Catch
                        RenameColumnsBack()
                        myConnection.Close()
                        myConnection.Dispose()
                        MsgBox(My.Resources.transl.fileNotlikeTest, MsgBoxStyle.Exclamation, My.Resources.transl.fileOpenError)
                        Exit Sub
                    End Try
                End If
            Else
                RenameColumnsBack()
                myConnection.Close()
                myConnection.Dispose()
                MsgBox(My.Resources.transl.fileNotlikeTest, MsgBoxStyle.Exclamation, My.Resources.transl.fileOpenError)
                Exit Sub
            End If

        Catch
            RenameColumnsBack()
            myConnection.Close()
            myConnection.Dispose()
            MsgBox(My.Resources.transl.fileNotlikeTest, MsgBoxStyle.Exclamation, My.Resources.transl.fileOpenError)
            Exit Sub
        End Try


        ' The fourth restriction limits the schema rows to user tables; the test data must sit in
        ' a table named exactly "test".
        tables = myConnection.GetOleDbSchemaTable(Data.OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "table"})
        IsTestTableExists = False
        For RowCounter = 0 To tables.Rows.Count - 1

            If tables.Rows(RowCounter)("TABLE_NAME").ToString = "test" Then
                IsTestTableExists = True
            End If
        Next
        If Not IsTestTableExists Then
            tables.Dispose()
            myConnection.Close()
            myConnection.Dispose()
            RenameColumnsBack()
            MsgBox(My.Resources.transl.fileNotlikeTest, MsgBoxStyle.Exclamation, My.Resources.transl.fileOpenError)
            Exit Sub
        End If
        tables.Dispose()

        Dim dt As New DataTable
        ' One sample row is enough to check that the question and right-answer columns exist
        ' before the full load.
        Dim localCmd As String = "Select TOP 1 * from test"
        Dim myOleDbDataAdapter As New OleDbDataAdapter(localCmd, myConnection)
        myOleDbDataAdapter.Fill(dt)
        If dt.Columns.IndexOf("вопрос") = -1 Then
            MsgBox(My.Resources.transl.questionsfileincorrect, MsgBoxStyle.Exclamation, My.Resources.transl.fileNotlikeTest)
            myOleDbDataAdapter.Dispose()
            myConnection.Close()
            myConnection.Dispose()
            RenameColumnsBack()
            Exit Sub
        End If
        If dt.Columns.IndexOf("верный") = -1 Then
            MsgBox(My.Resources.transl.questionsfileincorrect, MsgBoxStyle.Exclamation, My.Resources.transl.fileNotlikeTest)
            myOleDbDataAdapter.Dispose()
            myConnection.Close()
            myConnection.Dispose()
            RenameColumnsBack()
            Exit Sub
        End If
        myOleDbDataAdapter.Dispose()
        ' The command builder is attached to the adapter for generating update commands; after
        ' Fill the adapter is disposed, so edits are saved later only through savtest as .tstf.
        da = New OleDb.OleDbDataAdapter("Select * from test", myConnection)
        builder = New OleDbCommandBuilder(da)

        ' Clearing also drops the "info" row, which is why an empty settings row is added again
        ' below.
        ds.Clear()
        da.Fill(ds, "test")
        ' Fill has written into the Cyrillic-named columns; renaming back reconnects them to the
        ' Latin names used by the XAML bindings.
        RenameColumnsBack()
        bs.DataSource = ds
        bs.DataMember = "test"

        myConnection.Close()
        myConnection.Dispose()
        da.Dispose()
        If SettingsBs.Count = 0 Then
            SettingsBs.AddNew()
            SettingsBs.EndEdit()
        End If

        dt.Dispose()
        pokazatvopros()
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub savtest(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Commits edits pending in the bound controls into the current row before it is validated
        ' and serialized.
        Try
            bs.EndEdit()
        Catch
        End Try
        If bs.Count = 0 Then Exit Sub
        ' Only the current question is validated; other rows are written as they are.
        If Not correctfilled() Then Exit Sub
        Dim docSave As New SaveFileDialog()

        '******************** FILTER ***********************************
        docSave.Filter = My.Resources.transl.patternTSTF
        docSave.FileName = ""
        ' With AddExtension, a name typed without an extension gets ".tstf" appended.
        docSave.DefaultExt = "tstf"
        docSave.AddExtension = True
        docSave.CheckPathExists = True

        If Not (docSave.ShowDialog = Forms.DialogResult.OK) Then
            Exit Sub
        End If
        If Not (docSave.FileName = "") Then
            ' CurDir follows the save location, so media names are resolved in the new folder
            ' afterwards.
            CurDir = docSave.FileName.Substring(0, docSave.FileName.LastIndexOf("\"))
        End If

        Try
            Dim sw As String
            Using sw2 As StringWriter = New StringWriter()
                ' Only data is written. On load, ReadXml maps the elements onto the schema built
                ' in MainWindow_Loaded, so column names must stay in step with it.
                ds.WriteXml(sw2, XmlWriteMode.IgnoreSchema)
                sw = sw2.ToString()
            End Using

            ' Encrypt resets the key derivation before taking the IV, the same scheme Decrypt8
            ' inverts when startTst reopens the file.
            Dim saved As String = Encrypt(sw, fullPassword)

            Using swFile As StreamWriter = New StreamWriter(docSave.FileName, False)
                swFile.Write(saved)
            End Using
        Catch
            ' Any failure from serializing, encrypting or writing shows one generic save error.
            showMsg(My.Resources.transl.SaveError)
        End Try

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub pokazatvopros()
        ' The handlers are detached while DataContext changes, because the bindings refill every
        ' answer box and txtVern. Otherwise answersChange could strip digits from the right-answer
        ' text, and showVernOtvet would run on half-updated fields.
        RemoveHandler txtVern.TextChanged, AddressOf txtVern_TextChanged
        RemoveHandler answ1.TextChanged, AddressOf answersChange
        RemoveHandler answ2.TextChanged, AddressOf answersChange
        RemoveHandler answ3.TextChanged, AddressOf answersChange
        RemoveHandler answ4.TextChanged, AddressOf answersChange
        RemoveHandler answ5.TextChanged, AddressOf answersChange
        RemoveHandler answ6.TextChanged, AddressOf answersChange
        RemoveHandler answ7.TextChanged, AddressOf answersChange
        ' The current DataRowView becomes the binding source for the whole panel. When bs is empty
        ' this is Nothing and the fields go blank.
        mainDockPanel.DataContext = bs.Current()
        AddHandler txtVern.TextChanged, AddressOf txtVern_TextChanged
        AddHandler answ1.TextChanged, AddressOf answersChange
        AddHandler answ2.TextChanged, AddressOf answersChange
        AddHandler answ3.TextChanged, AddressOf answersChange
        AddHandler answ4.TextChanged, AddressOf answersChange
        AddHandler answ5.TextChanged, AddressOf answersChange
        AddHandler answ6.TextChanged, AddressOf answersChange
        AddHandler answ7.TextChanged, AddressOf answersChange

        ' Visibility of the answer rows, the counter label, the star marks and the media are all
        ' recomputed from the newly bound values.
        hideShowTextBoxes()
        lblNomerVoprosa.Content = My.Resources.transl.question & " № " & (bs.Position + 1).ToString & " " & My.Resources.transl.iz & " " & bs.Count.ToString()
        showVernOtvet()
        showimg()
        showvid()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub showVernOtvet()
        ' txtVern encodes the correct answers. Plain digits such as "13" mark answers 1 and 3 as
        ' correct. A leading minus such as "-312" gives an ordered sequence. The text is
        ' normalized here, and labels Ransw1..Ransw7 get a star background.
        ball.IsEnabled = True

        ' While txtVern is disabled, a free-text answer is in use, so no stars are drawn and the
        ' synonym button is enabled.
        If Not txtVern.IsEnabled Then
            btnOdinVern.Content = My.Resources.transl.userVern
            btnMoreOwn.IsEnabled = True
            Exit Sub
        End If
        btnMoreOwn.IsEnabled = False
        thePopup.IsOpen = False
        Dim i As Integer = 1
        Dim myLabel As System.Windows.Controls.Label
        ' Every star label is cleared first, so marks from the previous question never remain; the
        ' labels must be named Ransw1 to Ransw7.
        Do
            myLabel = DirectCast(Me.mainDockPanel.FindName("Ransw" & i.ToString), System.Windows.Controls.Label)
            myLabel.Background = Brushes.Transparent
            myLabel.Content = ""
            i += 1
        Loop While i < 8


        txtVern.Text = Trim(txtVern.Text)


        If txtVern.Text = "-" Then btnOdinVern.Content = My.Resources.transl.notselectVern
        If txtVern.Text = "-" Then Exit Sub
        If txtVern.Text.Trim = "" Then
            btnOdinVern.Content = My.Resources.transl.notselectVern
            Exit Sub
        End If

        ' Mid keeps the text before the first "8", and Replace with a start position returns only
        ' the part from there on, minus every "8". For example, "1829" becomes "129", then the
        ' next line makes it "12".
        If InStr(1, txtVern.Text, "8") > 0 Then txtVern.Text = Mid(txtVern.Text, 1, InStr(1, txtVern.Text, "8") - 1) & Replace(txtVern.Text, "8", "", InStr(1, txtVern.Text, "8"))
        If InStr(1, txtVern.Text, "9") > 0 Then txtVern.Text = Mid(txtVern.Text, 1, InStr(1, txtVern.Text, "9") - 1) & Replace(txtVern.Text, "9", "", InStr(1, txtVern.Text, "9"))
        ' Zeros are removed the same way unless the whole text is "0", which is kept as the "none
        ' selected" value; for example, "10" becomes "1".
        If Not (txtVern.Text = "0") And InStr(1, txtVern.Text, "0") > 0 Then txtVern.Text = Mid(txtVern.Text, 1, InStr(1, txtVern.Text, "0") - 1) & Replace(txtVern.Text, "0", "", InStr(1, txtVern.Text, "0"))
        Dim ib2 As Integer
        ' Keeps the first occurrence of each character and drops later copies. The loop bound is
        ' fixed at entry, and each assignment re-enters this method through txtVern_TextChanged
        ' while that handler is attached. For example, "1213" becomes "123" in the first pass.
        For ib2 = 1 To Len(txtVern.Text) - 1
            txtVern.Text = Mid(txtVern.Text, 1, ib2) & Replace(txtVern.Text, Mid(txtVern.Text, ib2, 1), "", ib2 + 1)
        Next

        ' Text that is not a number is blanked, so the CLng calls below throw and are caught,
        ' leaving every label clear.
        If Not IsNumeric(txtVern.Text) Then txtVern.Text = ""
        Try
            ' Negative means an ordered sequence: the minus plus up to seven digits is allowed.
            ' Each digit's label shows its position, so "-312" gives Ransw3 "1", Ransw1 "2" and
            ' Ransw2 "3".
            If CLng(txtVern.Text) < 0 Then
                If Len(txtVern.Text) > 8 Then txtVern.Text = Mid(txtVern.Text, 1, 8)
                ib2 = 1
                Do
                    Try
                        Dim imgBrush As New ImageBrush()
                        imgBrush.ImageSource = New BitmapImage(New Uri("pack://application:,,,/bgstar.png"))
                        Dim starLabel As System.Windows.Controls.Label
                        starLabel = DirectCast(Me.mainDockPanel.FindName("Ransw" & Mid(txtVern.Text, ib2 + 1, 1)), System.Windows.Controls.Label)
                        starLabel.Background = imgBrush
                        starLabel.Content = ib2.ToString()
                    Catch

                    End Try

                    ib2 += 1
                Loop While ib2 < Len(txtVern.Text)
            End If
        Catch
        End Try

        Try
            ' Positive means a set of correct answers, at most seven digits. Each listed answer
            ' gets a star with no number.
            If CLng(txtVern.Text) > 0 Then
                If Len(txtVern.Text) > 7 Then txtVern.Text = Mid(txtVern.Text, 1, 7)
                ib2 = 1
                Do
                    Dim imgBrush As New ImageBrush()
                    imgBrush.ImageSource = New BitmapImage(New Uri("pack://application:,,,/bgstar.png"))
                    Dim starLabel As System.Windows.Controls.Label
                    starLabel = DirectCast(Me.mainDockPanel.FindName("Ransw" & Mid(txtVern.Text, ib2, 1)), System.Windows.Controls.Label)
                    starLabel.Background = imgBrush
                    starLabel.Content = ""
                    ib2 += 1
                Loop While ib2 <= Len(txtVern.Text)

            End If

        Catch
        End Try


        Try
            ' Button text by value: "13" gives the several-answers text and disables the common
            ' score box. "-31" gives the sequence text. "2" gives the single-answer text, and so
            ' does "-2", whose length of 2 triggers the later branch that overrides the sequence
            ' text.
            If CLng(txtVern.Text) > 0 And Len(Trim(txtVern.Text)) > 1 Then
                ball.IsEnabled = False
                btnOdinVern.Content = My.Resources.transl.neskolkoVern
            End If
            If CLng(txtVern.Text) < 0 And Len(Trim(txtVern.Text)) > 1 Then
                btnOdinVern.Content = My.Resources.transl.posledovatelnostVern
            End If
            If CLng(txtVern.Text) > 0 And Len(Trim(txtVern.Text)) = 1 Then
                btnOdinVern.Content = My.Resources.transl.odinVern
            End If
            If CLng(txtVern.Text) < 0 And Len(Trim(txtVern.Text)) = 2 Then
                btnOdinVern.Content = My.Resources.transl.odinVern
            End If
            ' "0" or "-0" turns into the not-selected text.
            If Math.Abs(CLng(txtVern.Text)) = 0 Then btnOdinVern.Content = My.Resources.transl.notselectVern

        Catch
        End Try
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub showimg()

        ' Cleared first, so a row without a photo does not keep showing the previous image.
        image1.Source = Nothing
        If Not (lblUriPhoto.Content Is Nothing) Then
            If Not (lblUriPhoto.Content.ToString.Trim = "") Then
                If New FileInfo(CurDir & "\" & lblUriPhoto.Content.ToString).Exists = True Then
                    Dim uSource As New BitmapImage
                    uSource.BeginInit()
                    ' Decoding at 220 pixels wide keeps memory low. OnLoad reads the whole file
                    ' during EndInit instead of reading it on demand later.
                    uSource.DecodePixelWidth = 220
                    uSource.CacheOption = BitmapCacheOption.OnLoad
                    uSource.UriSource = New Uri(CurDir & "\" & lblUriPhoto.Content.ToString, UriKind.RelativeOrAbsolute)
                    uSource.EndInit()
                    image1.Source = uSource
                End If
            End If

        End If
    End Sub
    Public Sub showvid()


        ' Cleared first, so switching rows stops the previous clip; a missing or blank file name
        ' leaves the player empty.
        VideoElement.Source = Nothing
        If Not (lblUriVideo.Content Is Nothing) Then

            If Not (lblUriVideo.Content.ToString.Trim = "") Then
                If New FileInfo(CurDir & "\" & lblUriVideo.Content.ToString).Exists = True Then
                    Try
                        ' Volume comes from the saved settings each time a clip is assigned.
                        VideoElement.Volume = My.Settings.Volume
                        VideoElement.Source = New Uri(CurDir & "\" & lblUriVideo.Content.ToString, UriKind.RelativeOrAbsolute)
                    Catch
                    End Try
                End If
            End If
        End If

    End Sub
    Private Sub nextQ(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If bs.Count = 0 Then Exit Sub
        ' On the last row, Next does nothing; new rows come only from addQ.
        If bs.Position = bs.Count - 1 Then Exit Sub
        If Not correctfilled() Then Exit Sub
        ' The current row must pass correctfilled before leaving it, so an incomplete question
        ' blocks navigation in both directions.
        If bs.Position + 1 < bs.Count Then bs.MoveNext()
        pokazatvopros()
    End Sub
    Private Sub prevQ(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If bs.Count = 0 Then Exit Sub
        If bs.Position = 0 Then Exit Sub
        If Not correctfilled() Then Exit Sub
        bs.MovePrevious()
        pokazatvopros()
    End Sub
    Private Sub odinVern(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Toggles between "several correct" and "ordered sequence" by flipping the sign. For
        ' example, "13" becomes "-13" and "-13" becomes "13". A single digit 1–7 with either sign
        ' is left unchanged, because both signs mean one answer.
        If Not txtVern.IsEnabled Then Exit Sub
        If txtVern.Text.Trim = "" Then Exit Sub
        If txtVern.Text.Trim = "-" Then Exit Sub
        If Not (Math.Abs(CLng(txtVern.Text)) = 1 Or Math.Abs(CLng(txtVern.Text)) = 2 Or Math.Abs(CLng(txtVern.Text)) = 3 Or Math.Abs(CLng(txtVern.Text)) = 4 Or Math.Abs(CLng(txtVern.Text)) = 5 Or Math.Abs(CLng(txtVern.Text)) = 6 Or Math.Abs(CLng(txtVern.Text)) = 7) Then
            If Math.Abs(CLng(txtVern.Text)) <> CLng(txtVern.Text) Then
                txtVern.Text = CStr(Math.Abs(CLng(txtVern.Text)))
                btnOdinVern.Content = My.Resources.transl.neskolkoVern
                ball.IsEnabled = False
            Else
                txtVern.Text = CStr(-CLng(txtVern.Text))
                btnOdinVern.Content = My.Resources.transl.posledovatelnostVern
                ball.IsEnabled = True
            End If
        End If
    End Sub
    Private Sub addQ(ByVal sender As Object, ByVal e As RoutedEventArgs)

        ' Validation applies only when there is a current row; a new row is appended and shown.
        If bs.Count > 0 Then
            If Not correctfilled() Then Exit Sub
        End If
        bs.AddNew()
        bs.MoveLast()
        pokazatvopros()
    End Sub
    Private Sub delQ(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If bs.Count = 0 Then Exit Sub
        ' The table never stays empty: deleting the only question replaces it with a blank one, so
        ' bs.Current remains valid.
        If bs.Count = 1 Then
            bs.RemoveCurrent()
            bs.AddNew()
        Else
            bs.RemoveCurrent()
        End If
        pokazatvopros()
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function correctfilled() As Boolean
        ' A question needs its text plus answers 1 and 2, unless a free-text answer (ownAnswer) is
        ' set. In that case the answer fields may be empty; for example, ownAnswer "x" with otvet1
        ' blank passes.
        Dim curRow As DataRowView = bs.Current()
        If curRow("vopros").ToString.Trim = "" Then
            showMsg(My.Resources.transl.notFilledVopros & Environment.NewLine & My.Resources.transl.notFilledInfo0)
            Return False
        End If
        If curRow("otvet1").ToString.Trim = "" And curRow("ownAnswer").ToString.Trim = "" Then
            showMsg(My.Resources.transl.notFilledOtvet1 & Environment.NewLine & My.Resources.transl.notFilledInfo1 & Environment.NewLine & My.Resources.transl.notFilledInfo2)

            Return False
        End If
        If curRow("otvet2").ToString.Trim = "" And curRow("ownAnswer").ToString.Trim = "" Then
            showMsg(My.Resources.transl.notFilledOtvet2 & Environment.NewLine & My.Resources.transl.notFilledInfo1 & Environment.NewLine & My.Resources.transl.notFilledInfo2)
            Return False
        End If
        Return True

    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtVern_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles txtVern.PreviewKeyDown

        ' Keys are whitelisted and everything else is swallowed. "0" is accepted only into an
        ' empty box. Digit n is accepted once, and only while answer n has text. Minus is accepted
        ' only at the caret start, plus arrows, Backspace and Tab.
        Dim res As Boolean = False
        If e.Key.ToString = "D0" And InStr(txtVern.Text, "0") = 0 And Len(txtVern.Text) < 1 Then res = True
        Dim isz As Integer = 1

        Dim myTextBox As System.Windows.Controls.TextBox
        Do
            myTextBox = DirectCast(Me.mainDockPanel.FindName("answ" & isz.ToString), System.Windows.Controls.TextBox)

            ' Only top-row digit keys (D1..D7) match these names, so numeric-keypad digits and 8
            ' or 9 are rejected.
            If e.Key.ToString = "D" & isz.ToString And InStr(1, txtVern.Text, isz.ToString) = 0 And Len(myTextBox.Text) > 0 Then
                res = True
            End If
            isz += 1
        Loop While isz < 8

        If e.Key = System.Windows.Input.Key.OemMinus And txtVern.SelectionStart = 0 Then res = True
        If e.Key = System.Windows.Input.Key.Left Or e.Key = System.Windows.Input.Key.Right Then res = True
        If e.Key = System.Windows.Input.Key.Back Then res = True
        If e.Key = System.Windows.Input.Key.Tab Then res = True
        If res = False Then e.Handled = True
    End Sub
    Private Sub txtVern_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles txtVern.TextChanged

        showVernOtvet()

    End Sub

    ''' <summary>
    ''' Clicking answer grids ra1..ra7 toggles that answer's digit in txtVern; the digit is the
    ''' third character of the grid name, e.g. "ra3" gives "3".
    ''' </summary>
    Private Sub Ransw_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles ra1.MouseUp, ra2.MouseUp, ra3.MouseUp, ra4.MouseUp, ra5.MouseUp, ra6.MouseUp, ra7.MouseUp
        ' While a free-text answer exists, the click choice is locked.
        If txtPolzOtvet.Text.Length > 0 Then Exit Sub
        Dim rada As System.Windows.Controls.Grid
        rada = DirectCast(sender, System.Windows.Controls.Grid)
        Dim rdd As String = rada.Name.Substring(2, 1)
        ' A transparent background means the answer is not yet marked. The reference check works
        ' because showVernOtvet assigns the shared Brushes.Transparent instance.
        If DirectCast(rada.Children(0), System.Windows.Controls.Label).Background Is Brushes.Transparent Then
            If txtVern.IsEnabled Then
                ' And binds tighter than Or, so this allows up to seven digits without a minus, or
                ' the minus plus seven digits.
                If Len(txtVern.Text) < 8 And txtVern.Text.IndexOf("-"c) = -1 Or Len(txtVern.Text) < 9 And txtVern.Text.IndexOf("-"c) = 0 Then
                    Dim myTextBox As System.Windows.Controls.TextBox
                    myTextBox = DirectCast(Me.mainDockPanel.FindName("answ" & rdd), System.Windows.Controls.TextBox)


                    ' A digit is appended only if it is not already present and its answer box has
                    ' text, the same rules as the key filter.
                    If Not (txtVern.Text.IndexOf(CChar(rdd)) <> -1) And Len(myTextBox.Text) > 0 Then
                        txtVern.Text = txtVern.Text & rdd
                    End If
                End If
            End If
        Else
            ' A marked answer is unmarked by removing every copy of its digit.
            txtVern.Text = Replace(txtVern.Text, rdd, "", 1, -1, vbBinaryCompare)

        End If

    End Sub

    Private Sub ball_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles ball.PreviewKeyDown, ball1.PreviewKeyDown, ball2.PreviewKeyDown, ball3.PreviewKeyDown, ball4.PreviewKeyDown, ball5.PreviewKeyDown, ball6.PreviewKeyDown, ball7.PreviewKeyDown

    End Sub

    Private Sub descQ(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Edits the current row's description in a modal window; the text is written back only
        ' when the dialog does not return False.
        Dim curRow As DataRowView = bs.Current()
        Dim wndDesc As New wndDescription
        wndDesc.Owner = Me
        wndDesc.txtDesc.Text = curRow("description").ToString
        wndDesc.ShowDialog()
        If Not (wndDesc.DialogResult = False) Then
            Try
                curRow("description") = wndDesc.txtDesc.Text
            Catch

            End Try
        End If
    End Sub

    Private Sub openSelectMedia(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' The window gets the current file name and folder. Afterwards the image is redrawn from
        ' whatever the photo label then holds.
        Dim mediaWindow As New SelectMedia()
        If Not (lblUriPhoto.Content Is Nothing) Then
            mediaWindow.alterURI = (lblUriPhoto.Content.ToString())
        End If
        mediaWindow.curdir = CurDir
        mediaWindow.Owner = Me
        mediaWindow.ShowDialog()
        showimg()

    End Sub
    Private Sub openSelectVideo(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim videoWindow As New SelectVideo()
        ' Playback is stopped before the selection window opens.
        VideoElement.Stop()
        If Not (lblUriVideo.Content Is Nothing) Then
            videoWindow.alterURI = (lblUriVideo.Content.ToString())
        End If
        videoWindow.curdir = CurDir
        videoWindow.Owner = Me
        videoWindow.ShowDialog()

        showvid()
    End Sub


    Private Sub btnStartVideo_Click(sender As Object, e As RoutedEventArgs) Handles btnStartVideo.Click
        ' Player errors, such as pressing Play with no source, are ignored.
        Try
            VideoElement.Play()
        Catch

        End Try
    End Sub

    Private Sub btnStopVideo_Click(sender As Object, e As RoutedEventArgs) Handles btnStopVideo.Click
        Try
            VideoElement.Stop()
        Catch

        End Try
    End Sub

    Private Sub btnPauseVideo_Click(sender As Object, e As RoutedEventArgs) Handles btnPauseVideo.Click
        Try
            VideoElement.Pause()
        Catch

        End Try
    End Sub
    Private Sub answersChange(sender As Object, e As Controls.TextChangedEventArgs) Handles answ1.TextChanged, answ2.TextChanged, answ3.TextChanged, answ4.TextChanged, answ5.TextChanged, answ6.TextChanged, answ7.TextChanged

        ' When an answer is emptied, its digit (fifth character of the box name, e.g. "answ4"
        ' gives "4") is removed from txtVern, so the key never points at a blank answer.
        Dim tbTemp As System.Windows.Controls.TextBox
        tbTemp = DirectCast(sender, System.Windows.Controls.TextBox)
        If tbTemp.Text = "" Then
            Dim kop As String = tbTemp.Name.Substring(4, 1)
            txtVern.Text = Replace(txtVern.Text, kop, "", 1, -1, vbBinaryCompare)
        End If
        hideShowTextBoxes()
    End Sub
    Public Sub hideShowTextBoxes()
        ' Answers 5 to 7 are revealed one at a time. A row appears once the answer above it has
        ' text, and collapses only when it and every later answer are empty. For example, text in
        ' answ4 alone shows row 5 and keeps rows 6 and 7 at height 0. IsTabStop follows so Tab
        ' skips hidden boxes.
        If answ6.Text.Length = 0 And answ7.Text.Length = 0 Then
            row7.Height = New GridLength(0)
            answ7.IsTabStop = False
            ball7.IsTabStop = False
        End If
        If answ6.Text.Length > 0 And row7.Height = New GridLength(0) Then
            row7.Height = New GridLength(1, GridUnitType.Star)
            answ7.IsTabStop = True
            ball7.IsTabStop = True
        End If

        If answ6.Text.Length = 0 And answ7.Text.Length = 0 And answ5.Text.Length = 0 Then
            row7.Height = New GridLength(0)
            row6.Height = New GridLength(0)
            answ7.IsTabStop = False
            ball7.IsTabStop = False
            answ6.IsTabStop = False
            ball6.IsTabStop = False
        End If
        If answ5.Text.Length > 0 And row6.Height = New GridLength(0) Then
            row6.Height = New GridLength(1, GridUnitType.Star)
            answ6.IsTabStop = True
            ball6.IsTabStop = True
        End If

        If answ6.Text.Length = 0 And answ7.Text.Length = 0 And answ5.Text.Length = 0 And answ4.Text.Length = 0 Then
            row7.Height = New GridLength(0)
            row6.Height = New GridLength(0)
            row5.Height = New GridLength(0)
            answ7.IsTabStop = False
            ball7.IsTabStop = False
            answ6.IsTabStop = False
            ball6.IsTabStop = False
            answ5.IsTabStop = False
            ball5.IsTabStop = False
        End If
        If answ4.Text.Length > 0 And row5.Height = New GridLength(0) Then
            row5.Height = New GridLength(1, GridUnitType.Star)
            answ5.IsTabStop = True
            ball5.IsTabStop = True
        End If
    End Sub


    Private Sub MainWindow_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' The slider's font size is saved on close; failures are ignored so closing can't be
            ' blocked.
            My.Settings.FontSize = sliderFontSize.Value
            My.Settings.Save()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Only the first dropped path is used. The last four characters decide the format: "tstf" or
    ''' ".mdb", and anything else is ignored. Unlike optest, there is no size limit here, and
    ''' fullPassword and Popitka keep their current values.
    ''' </summary>
    Private Sub MainWindow_Drop(ByVal sender As Object, ByVal e As System.Windows.DragEventArgs) Handles Me.Drop
        Try
            Dim ss As String()
            Try
                ss = e.Data.GetData(Forms.DataFormats.FileDrop, False)
            Catch

                Exit Sub
            End Try
            If ss Is Nothing Then Exit Sub
            If Not (New FileInfo(ss(0))).Exists Then Exit Sub
            Me.TestAdress = ss(0)
            Dim ssMid As String = Me.TestAdress.Substring(Me.TestAdress.Length - 4)
            Select Case ssMid
                Case "tstf"
                    Me.CurDir = Me.TestAdress.Substring(0, Me.TestAdress.LastIndexOf("\"))
                    Call startTst()
                Case ".mdb"
                    Me.CurDir = Me.TestAdress.Substring(0, Me.TestAdress.LastIndexOf("\"))
                    Call StartViewTest()
            End Select
        Catch
        End Try

    End Sub

    Private Sub MainWindow_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        ' The trial check runs before anything else; when it fails, the window closes without
        ' building the data set.
        If Not (chklc()) Then
            Me.Close()
            Exit Sub
        End If
        Try
            sliderFontSize.Value = My.Settings.FontSize
        Catch
        End Try
        ' Builds the schema that ReadXml and the .mdb Fill map onto. Eight Single score columns
        ' come first, then the string columns for question, answers, media, right key, description
        ' and free-text answers.
        Me.ds = New DataSet()
        Dim dt As New DataTable("test")
        Dim arColsNames() As String = {"point1", "point2", "point3", "point4", "point5", "point6", "point7", "point"}
        For i As Integer = 0 To UBound(arColsNames)

            Dim col As New DataColumn(arColsNames(i), System.Type.GetType("System.Single"))
            dt.Columns.Add(col)
        Next
        Dim arColsNames3() As String = {"vopros", "otvet2", "otvet3", "otvet4", "otvet5", "otvet6", "otvet7", "otvet1", "photo", "ownAnswer", "videoaudio", "right", "description", "ownAnswer2", "ownAnswer3", "ownAnswer4"}
        For i As Integer = 0 To UBound(arColsNames3)

            Dim col As New DataColumn(arColsNames3(i), System.Type.GetType("System.String"))
            dt.Columns.Add(col)
        Next
        Me.ds.Clear()
        Try
            Me.ds.Tables.Add(dt)
        Catch

        End Try

        'add SETTING info (result, time, etc) table
        Dim dt2 As New DataTable("info")
        Dim col21 As New DataColumn("info", System.Type.GetType("System.String"))
        dt2.Columns.Add(col21)
        Dim col22 As New DataColumn("result", System.Type.GetType("System.String"))
        dt2.Columns.Add(col22)
        Dim col23 As New DataColumn("time", System.Type.GetType("System.Single"))
        dt2.Columns.Add(col23)
        Dim col24 As New DataColumn("timeOnQuestion", System.Type.GetType("System.Boolean"))
        dt2.Columns.Add(col24)
        Dim col25 As New DataColumn("ShowRight", System.Type.GetType("System.Boolean"))
        dt2.Columns.Add(col25)
        Dim col26 As New DataColumn("RandomOrder", System.Type.GetType("System.Boolean"))
        dt2.Columns.Add(col26)
        Dim col27 As New DataColumn("SaveAnswers", System.Type.GetType("System.Boolean"))
        dt2.Columns.Add(col27)
        Dim col28 As New DataColumn("lock", System.Type.GetType("System.Boolean"))
        dt2.Columns.Add(col28)
        Dim col29 As New DataColumn("MinPoints", System.Type.GetType("System.Single"))
        dt2.Columns.Add(col29)
        Try
            Me.ds.Tables.Add(dt2)
        Catch

        End Try


        SettingsBs = New BindingSource
        SettingsBs.DataSource = ds
        SettingsBs.DataMember = "info"

        'add new empty row
        SettingsBs.AddNew()
        SettingsBs.EndEdit()


        Me.bs = New BindingSource
        bs.DataSource = ds
        bs.DataMember = "test"

        'add new empty row
        bs.AddNew()
        bs.EndEdit()

        pokazatvopros()


        Me.Activate()
        ' getTranslation reads endDate and bs, so it must follow chklc and the binding setup.
        getTranslation()
    End Sub
    '''''''''''''''''''''
    Private Sub btnSaveinText_Click(sender As Object, e As RoutedEventArgs) Handles btnSaveinText.Click
        ' Pending edits are committed so the export sees the current row's latest text.
        Try : bs.EndEdit() : Catch : End Try
        Dim svtc = New svText
        svtc.saveintext(ds)
    End Sub
    '''''''''''''''''''''
    Private Sub btnCreateWebText_Click(sender As Object, e As RoutedEventArgs) Handles btnCreateWebText.Click
        Try : bs.EndEdit() : Catch : End Try

        If bs.Count = 0 Then Exit Sub
        ' The page is written as test.html in CurDir, so a test must first have been opened or
        ' saved.
        If CurDir = "" Or CurDir Is Nothing Then
            showMsg(My.Resources.transl.openTestFirst)
            Exit Sub
        End If
        Dim wwe As New wndWebSettings
        wwe.Owner = Me
        wwe.ShowDialog()
        ' Both radio states are read after the modal window closes. They are used only when the
        ' dialog did not return False.
        Dim designhtml As Boolean = wwe.radioRainbowDgn.IsChecked
        Dim vybor As Boolean = wwe.radioVotdelnom.IsChecked
        If Not (wwe.DialogResult = False) Then
            Dim svt As New svText
            If svt.createWebTest(ds, designhtml, vybor, CurDir & "\test.html") Then
                showMsg(My.Resources.transl.webTestCreated & Environment.NewLine & My.Resources.transl.webTestCreated2)
            Else
                showMsg(My.Resources.transl.SomeError)
            End If
        End If
    End Sub

    Private Sub btnSettings_Click(sender As Object, e As RoutedEventArgs) Handles btnSettings.Click
        ' The two-letter UI language is noted, e.g. "ru-RU" gives "RU". The texts are re-applied
        ' only if the settings window changed it.
        Dim curle As String = Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper
        'call settings
        Try
            Dim curWndSettings = New wndSettings
            curWndSettings.Owner = Me
            curWndSettings.ShowDialog()
        Catch
        End Try
        If Not (Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper = curle) Then
            getTranslation()
        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''
    Private Sub btnSetPassword_Click(sender As Object, e As RoutedEventArgs) Handles btnSetPassword.Click
        Dim setp As New wndSetPassword()
        setp.Owner = Me
        setp.txtPassword.Text = parol
        setp.ShowDialog()
        ' Blank input returns to the default key. Shorter input is padded with "0" to eight
        ' characters, e.g. "abc" becomes "abc00000". Passwords of eight or more characters are
        ' kept whole.
        If Not (setp.DialogResult = False) Then
            Try

                parol = setp.txtPassword.Text
            Catch
            End Try
            fullPassword = parol
            If fullPassword.Trim() = "" Then
                fullPassword = "00000000"
                Exit Sub
            End If
            For ie As Integer = fullPassword.Length To 7
                fullPassword &= "0"
            Next

        End If
    End Sub
    ''' <summary>
    ''' Prompts for a .tstf password and pads it like btnSetPassword_Click. Returns False only when
    ''' the dialog returns False, which makes startTst stop retrying.
    ''' </summary>
    Public Function getPass() As Boolean

        Dim wp1 As New wndPassword()
        wp1.Owner = Me
        wp1.ShowDialog()

        If wp1.DialogResult = False Then

            Return False
        Else
            Try

                parol = wp1.txtPassword.Password
            Catch

            End Try

            fullPassword = parol
            If fullPassword.Trim() = "" Then
                fullPassword = "00000000"
            Else
                For ie As Integer = fullPassword.Length To 7
                    fullPassword &= "0"
                Next
            End If

            Return True

        End If
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub txtPolzOtvet_TextChanged(ByVal sender As Object, e As TextChangedEventArgs) Handles txtPolzOtvet.TextChanged
        ' Any free-text answer switches the question into own-answer mode. The answer boxes, their
        ' score boxes and txtVern are disabled, and the stars are cleared.
        If txtPolzOtvet.Text.Length > 0 Then

            btnOdinVern.Content = My.Resources.transl.userVern
            Dim itt As Integer = 1
            Dim myLabel As System.Windows.Controls.Label
            Dim myTextBox As System.Windows.Controls.TextBox
            Do
                myLabel = DirectCast(Me.mainDockPanel.FindName("Ransw" & itt.ToString), System.Windows.Controls.Label)


                myLabel.Background = Brushes.Transparent
                myLabel.Content = ""

                myTextBox = DirectCast(Me.mainDockPanel.FindName("answ" & itt.ToString), System.Windows.Controls.TextBox)
                myTextBox.IsEnabled = False


                Dim myTextBox2 As System.Windows.Controls.TextBox
                myTextBox2 = DirectCast(Me.mainDockPanel.FindName("ball" & itt.ToString), System.Windows.Controls.TextBox)
                myTextBox2.IsEnabled = False
                itt += 1
            Loop While itt < 8
            txtVern.IsEnabled = False

            ball.IsEnabled = True
            btnMoreOwn.IsEnabled = True


        Else

            ' Clearing the free-text answer closes the synonym popup, re-enables the choice
            ' controls and redraws the stars from txtVern.
            thePopup.IsOpen = False
            btnMoreOwn.Content = "+"
            btnMoreOwn.IsEnabled = False
            Dim itt As Integer = 1
            Dim myTextBox As System.Windows.Controls.TextBox
            Do

                myTextBox = DirectCast(Me.mainDockPanel.FindName("answ" & itt.ToString), System.Windows.Controls.TextBox)
                myTextBox.IsEnabled = True

                Dim myTextBox2 As System.Windows.Controls.TextBox
                myTextBox2 = DirectCast(Me.mainDockPanel.FindName("ball" & itt.ToString), System.Windows.Controls.TextBox)
                myTextBox2.IsEnabled = True
                itt += 1
            Loop While itt < 8
            txtVern.IsEnabled = True
            showVernOtvet()
        End If
    End Sub
    ''' <summary>
    ''' The message window is opened non-modally, so the caller continues at once after calling
    ''' this.
    ''' </summary>
    Public Sub showMsg(ByVal msgtxt As String)
        Try
            Dim messageWindow As New wndMessage
            messageWindow.lblMessage.Text = msgtxt
            messageWindow.Owner = Me

            messageWindow.Show()

        Catch
        End Try

    End Sub

    Private Sub delSelectVideo(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Clearing the label's content and redrawing empties the player for this question.
        lblUriVideo.Content = ""
        showvid()


    End Sub
    Private Sub delSelectMedia(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Same for the photo: the label is emptied and showimg clears the image.
        lblUriPhoto.Content = ""
        showimg()

    End Sub


    Private Sub MaxMinCmdExecuted(ByVal sender As Object, ByVal e As System.Windows.Input.ExecutedRoutedEventArgs)
        If WindowState = System.Windows.WindowState.Maximized Then
            WindowState = System.Windows.WindowState.Normal
        Else
            WindowState = System.Windows.WindowState.Maximized

        End If
    End Sub
    Private Function IsTextAllowed(ByVal text As String) As Boolean
        ' Accepts a decimal number with an optional leading minus and at most one dot, not at the
        ' start. For example, "-1.5" and "2." pass, while "1-2", ".5" and "1.2.3" fail. An empty
        ' string passes.
        Dim checkInt As Integer = 0
        For Each ch As Char In text.ToCharArray()
            If ch = "-" Or IsNumeric(ch) Or ch = "." Then

                If ch = "-" And (Not checkInt = 0 Or Not text.IndexOf("-") = text.LastIndexOf("-")) Then Return False
                If ch = "." And (checkInt = 0 Or Not text.IndexOf(".") = text.LastIndexOf(".")) Then Return False
            Else
                Return False
            End If
            checkInt += 1
        Next
        Return True
    End Function
    Private Sub PastingHandler(ByVal sender As Object, ByVal e As DataObjectPastingEventArgs)
        ' Non-text pastes are always cancelled; text pastes must pass IsTextAllowed.
        If e.DataObject.GetDataPresent(GetType(System.String)) Then
            Dim text As String = CType(e.DataObject.GetData(GetType(System.String)), String)
            If Not IsTextAllowed(text) Then
                e.CancelCommand()
            End If
        Else
            e.CancelCommand()
        End If
    End Sub

    '' Use the PreviewTextInput event. If the new text violates the validation rule, handle the event to prevent the text from being processed.
    Private Sub PreviewTextInputHandler(ByVal sender As Object, ByVal e As TextCompositionEventArgs)
        ' Each typed character is checked against the box's current text. A second minus or dot is
        ' blocked, a minus anywhere but caret 0 is blocked, and so is anything that is not a
        ' digit.
        Dim tb As System.Windows.Controls.TextBox
        tb = DirectCast(sender, System.Windows.Controls.TextBox)
        For Each ch As Char In e.Text.ToCharArray()
            If Not (tb.Text.IndexOf("-") = -1) And ch = "-" Then
                e.Handled = True
            End If
            If Not (tb.Text.IndexOf(".") = -1) And ch = "." Then
                e.Handled = True
            End If
            If Not (tb.CaretIndex = 0) And ch = "-" Then
                e.Handled = True
            End If
            If ch = "-" Or IsNumeric(ch) Or ch = "." Then
            Else
                e.Handled = True
            End If
        Next
    End Sub

    Private Sub openKluchik(sender As Object, e As RoutedEventArgs)
        ' Computes each question's maximum score and the total, then shows them in the answer-key
        ' window.
        Try : bs.EndEdit() : Catch : End Try
        Dim b1 As Single
        ' Sized by all rows, including deleted ones; deleted rows are skipped, so trailing slots
        ' stay 0.
        Dim arBvozm(ds.Tables(0).Rows.Count - 1) As Single
        Dim internalCounter As Integer = 0
        Dim arBmax As Single = 0
        For Each curRow As System.Data.DataRow In ds.Tables(0).Rows
            If curRow.RowState = DataRowState.Deleted Then Continue For
            b1 = 0
            Dim vern As Long = 0
            ' A blank or non-numeric right key leaves vern at 0.
            Try : vern = curRow("right") : Catch : End Try

            ' Free-text questions score by the single "point" column.
            If Not (curRow("ownAnswer").ToString.Length = 0) Then

                If Not (curRow("point") Is DBNull.Value) Then
                    Try
                        If CSng(curRow("point")) > 0 Then
                            b1 = CSng(curRow("point"))
                        End If
                    Catch

                    End Try
                End If

            ElseIf vern >= 0 Or (vern < 0 And vern.ToString().Length = 2) Then

                ' Plain answer sets and single-answer sequences such as "-3" sum every positive
                ' point1..point7 whose answer text is present. The two branches in the loop give
                ' the same running sum. For example, points 1, 0 and 2 on three filled answers
                ' give 3.
                If Not (curRow("point1") Is DBNull.Value) And Not (curRow("otvet1").ToString = "") Then
                    If CSng(curRow("point1")) > 0 Then
                        b1 = CSng(curRow("point1"))
                    End If
                Else
                    b1 = 0
                End If
                Dim ia As Integer = 2
                Do
                    If b1 = 0 Then
                        If Not (curRow("point" & ia.ToString) Is DBNull.Value) And Not (curRow("otvet" & ia.ToString).ToString = "") Then
                            If CSng(curRow("point" & ia.ToString)) > 0 Then
                                b1 = CSng(curRow("point" & ia.ToString))
                            End If

                        End If
                    Else
                        If Not (curRow("point" & ia.ToString) Is DBNull.Value) And Not (curRow("otvet" & ia.ToString).ToString = "") Then
                            If CSng(curRow("point" & ia.ToString)) > 0 Then
                                b1 = b1 + CSng(curRow("point" & ia.ToString))
                            End If

                        End If

                    End If
                    ia += 1
                Loop While ia < 8
            ElseIf vern < 0 Then
                ' Longer sequences, such as "-312", score by the single "point" column.
                If Not (curRow("point") Is DBNull.Value) Then
                    Try
                        If CSng(curRow("point")) > 0 Then
                            b1 = CSng(curRow("point"))
                        End If
                    Catch

                    End Try
                End If

            End If
            ' b1 is never negative, so the total grows by exactly each question's maximum.
            If Not (b1 = 0) Then arBmax = arBmax + b1

            If b1 = 0 Then
                arBvozm(internalCounter) = 0
            Else
                arBvozm(internalCounter) = b1
            End If
            internalCounter += 1
        Next
        Dim wdk As New wndKluchik
        wdk.Owner = Me
        wdk.maxb = arBmax
        wdk.maxvozmB = arBvozm
        wdk.ShowDialog()
    End Sub

    Public Sub New()
        Try
            ' The culture is set before InitializeComponent. An empty saved language follows the
            ' system culture, mapped to ru-RU or en-US. A saved "RU" forces Russian, and any other
            ' value forces English.
            If My.Settings.CurLang.Trim() = "" Then
                If Thread.CurrentThread.CurrentUICulture.ToString.Substring(0, 2).ToUpper <> "RU" Then
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
                Else
                    Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")
                End If
            ElseIf My.Settings.CurLang = "RU" Then
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("ru-RU")
            Else
                Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
            End If
        Catch
        End Try
        InitializeComponent()
    End Sub

    Private Sub PastingHandler2(ByVal sender2 As Object, ByVal e As DataObjectPastingEventArgs)
        ' Same as PastingHandler but with the integer-only rule of IsTextAllowed2.
        If e.DataObject.GetDataPresent(GetType(System.String)) Then
            Dim text As String = CType(e.DataObject.GetData(GetType(System.String)), String)
            If Not IsTextAllowed2(text) Then
                e.CancelCommand()
            End If
        Else
            e.CancelCommand()
        End If
    End Sub

    ''' <summary>
    ''' Integer-only version: an optional leading minus, digits only, and any dot rejects the whole
    ''' text; for example, "-12" passes and "1.0" fails.
    ''' </summary>
    Private Function IsTextAllowed2(ByVal text As String) As Boolean
        Dim checkint As Integer = 0
        For Each ch As Char In text.ToCharArray()
            If ch = "-" Or IsNumeric(ch) Then

                If ch = "-" And (Not checkint = 0 Or Not text.IndexOf("-") = text.LastIndexOf("-")) Then Return False
                If Not (text.IndexOf(".") = -1) Then Return False
            Else
                Return False
            End If
            checkint += 1
        Next
        Return True
    End Function
    ''''''''''''''''''''''''''ОДИН пароль''''''''''''''''''
    Public Shared Function Encrypt(ByVal decryptedString As String, ByVal password As String) As String

        ' The plaintext is UTF-8 and the output is Base64. The first legal sizes of AesManaged
        ' give a 128-bit block and a 256-bit key. Rfc2898DeriveBytes uses the password as both
        ' secret and salt.
        Dim encryptedString As String = String.Empty

        Dim bytesToEncrypt As Byte() = New UTF8Encoding().GetBytes(decryptedString)
        Dim passwordBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(password)


        Using aesAlg As AesManaged = New AesManaged()
            Dim deriveBytes As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(password, passwordBytes)

            aesAlg.BlockSize = aesAlg.LegalBlockSizes(0).MaxSize
            aesAlg.KeySize = aesAlg.LegalKeySizes(0).MaxSize
            aesAlg.Key = deriveBytes.GetBytes(CInt(aesAlg.KeySize / 8))

            ' After Reset, the 16 IV bytes are the first 16 bytes of the derived stream again, the
            ' same bytes that begin the key. Decrypt8 repeats this.
            deriveBytes.Reset()
            aesAlg.IV = deriveBytes.GetBytes(CInt(aesAlg.BlockSize / 8))

            Using encryptor As ICryptoTransform = aesAlg.CreateEncryptor()

                Using memStream As MemoryStream = New MemoryStream()

                    Using cryptStream As CryptoStream = New CryptoStream(memStream, encryptor, CryptoStreamMode.Write)
                        cryptStream.Write(bytesToEncrypt, 0, bytesToEncrypt.Length)
                        cryptStream.Flush()
                        cryptStream.Close()
                        ' Closing the CryptoStream writes the final padded block.
                        ' MemoryStream.ToArray still works after the stream is closed.
                        encryptedString = Convert.ToBase64String(memStream.ToArray())

                    End Using
                End Using
            End Using
        End Using

        Return encryptedString

    End Function
    ''' <summary>
    ''' Same derivation as Encrypt but without Reset, so the IV is the next 16 derived bytes. In the
    ''' default CBC mode this changes the first decrypted block of Encrypt's output. The XML then
    ''' fails to parse in startTst, which moves on to Decrypt8.
    ''' </summary>
    Public Shared Function Decrypt(ByVal encryptedString As String, ByVal password As String) As String

        Dim decryptedString As String = String.Empty

        ' Text that is not Base64 throws here, which startTst treats like a wrong password.
        Dim bytesToDecrypt As Byte() = Convert.FromBase64String(encryptedString)
        Dim passwordBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(password)

        Using aesAlg As AesManaged = New AesManaged()
            Dim deriveBytes As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(password, passwordBytes)

            aesAlg.BlockSize = aesAlg.LegalBlockSizes(0).MaxSize
            aesAlg.KeySize = aesAlg.LegalKeySizes(0).MaxSize
            aesAlg.Key = deriveBytes.GetBytes(CInt(aesAlg.KeySize / 8))
            aesAlg.IV = deriveBytes.GetBytes(CInt(aesAlg.BlockSize / 8))

            Using decryptor As ICryptoTransform = aesAlg.CreateDecryptor()

                Using memStream As MemoryStream = New MemoryStream()

                    Using cryptStream As CryptoStream = New CryptoStream(memStream, decryptor, CryptoStreamMode.Write)
                        cryptStream.Write(bytesToDecrypt, 0, bytesToDecrypt.Length)
                        cryptStream.Flush()
                        cryptStream.Close()

                        Dim plainTextBytes As Byte() = memStream.ToArray()
                        decryptedString = New UTF8Encoding().GetString(plainTextBytes)

                    End Using
                End Using
            End Using
        End Using

        Return decryptedString

    End Function
    ''' <summary>
    ''' Exact inverse of Encrypt: same sizes, same salt and a Reset before the IV. A wrong password
    ''' normally fails the padding check and throws.
    ''' </summary>
    Public Shared Function Decrypt8(ByVal encryptedString As String, ByVal password As String) As String

        Dim decryptedString As String = String.Empty

        Dim bytesToDecrypt As Byte() = Convert.FromBase64String(encryptedString)
        Dim passwordBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(password)

        Using aesAlg As AesManaged = New AesManaged()
            Dim deriveBytes As Rfc2898DeriveBytes = New Rfc2898DeriveBytes(password, passwordBytes)

            aesAlg.BlockSize = aesAlg.LegalBlockSizes(0).MaxSize
            aesAlg.KeySize = aesAlg.LegalKeySizes(0).MaxSize
            aesAlg.Key = deriveBytes.GetBytes(CInt(aesAlg.KeySize / 8))


            deriveBytes.Reset()
            aesAlg.IV = deriveBytes.GetBytes(CInt(aesAlg.BlockSize / 8))

            Using decryptor As ICryptoTransform = aesAlg.CreateDecryptor()

                Using memStream As MemoryStream = New MemoryStream()

                    Using cryptStream As CryptoStream = New CryptoStream(memStream, decryptor, CryptoStreamMode.Write)
                        cryptStream.Write(bytesToDecrypt, 0, bytesToDecrypt.Length)
                        cryptStream.Flush()
                        cryptStream.Close()

                        Dim plainTextBytes As Byte() = memStream.ToArray()
                        decryptedString = New UTF8Encoding().GetString(plainTextBytes)

                    End Using
                End Using
            End Using
        End Using

        Return decryptedString

    End Function
    'ownVernPlus
    Private Sub ownVernPlusClick(sender As Object, e As RoutedEventArgs)
        ' Toggles the popup that holds the extra accepted answers.
        thePopup.IsOpen = Not thePopup.IsOpen
    End Sub
    Private Sub Hyperlink_RequestNavigate(ByVal sender As Object, ByVal e As System.Windows.Navigation.RequestNavigateEventArgs)
        ' Hands the link's URI to the shell, which opens it in the default handler.
        Process.Start(e.Uri.ToString)
    End Sub
    ''''''''''''''''''''''''''''''''''''''''
    Public Function chklc() As Boolean
        ' Trial check with two stores. One is read and written through CSettings under "inform"
        ' and is used only when tsrr.xml exists in the temp folder. The other is the Visual Basic
        ' registry settings under "RdR". Returns True only when neither end date has passed.
        Dim res As Boolean = False
        Dim noSoft As String = ""
        Dim thSet As New CSettings
        Dim enteredLastDate As String = ""
        Try
            If New FileInfo(System.IO.Path.GetTempPath() & "\tsrr.xml").Exists Then


                ' A value shorter than two characters counts as missing; it is seeded as today
                ' plus 30 days, and today as the last run.
                endDate = thSet.getValue("inform", "valover")
                enteredLastDate = thSet.getValue("inform", "vallast")
                If endDate.Length < 2 Then

                    Me.endDate = (Now.AddDays(30)).Date.ToShortDateString()
                    thSet.setValue("inform", "valover", ((Now.AddDays(30)).Date.ToShortDateString()))
                End If

                If enteredLastDate.Length < 2 Then

                    enteredLastDate = (Now.Date).ToShortDateString()
                    thSet.setValue("inform", "vallast", ((Now().Date).ToShortDateString()))
                End If

                ' The trial has ended, so the program will close.
                If CDate(endDate) < (Now().Date) Then
                    MsgBox((My.Resources.transl.demoover), vbExclamation, My.Resources.transl.progwillclose)
                    GoTo toRq
                End If


                ' A stored last-run date later than today means the clock was moved back, which is
                ' also refused.
                If CDate(enteredLastDate) > (Now.Date) Then
                    MsgBox(My.Resources.transl.wrongdateset, vbExclamation, My.Resources.transl.progwillclose)
                    GoTo toRq
                End If


                ' The last-run date only moves forward.
                If CDate(enteredLastDate) < (Now.Date) Then
                    enteredLastDate = (Now().Date).ToShortDateString()
                    thSet.setValue("inform", "vallast", ((Now().Date).ToShortDateString()))
                End If
            Else
                ' No temp file: both values are written fresh, starting a 30-day period.
                thSet.setValue("inform", "valover", (Now.AddDays(30)).Date.ToShortDateString())
                Me.endDate = thSet.getValue("inform", "valover")
                enteredLastDate = (Now().Date).ToShortDateString()
                thSet.setValue("inform", "vallast", (Now().Date).ToShortDateString())
            End If
        Catch ex2 As Exception
            ' Any failure reading or parsing the stored dates fails the check.
            GoTo toRq
        End Try

        Try
            ' The second store is seeded with today plus 30 days when empty, and refused when it
            ' has passed.
            noSoft = GetSetting("RdR", "dte", "value", "")

            If noSoft.Length < 2 Then
                noSoft = ((Now.Date).AddDays(30)).ToShortDateString()
                SaveSetting("RdR", "dte", "value", ((Now.Date).AddDays(30)).ToShortDateString())
            Else
                If CDate(noSoft) < (Now().Date) Then
                    MsgBox((My.Resources.transl.demoover), vbExclamation, My.Resources.transl.progwillclose)
                    GoTo toRq
                End If
            End If
        Catch
            GoTo toRq
        End Try

        ' The earlier of the two end dates wins. For example, with today plus 10 in the temp store
        ' and today plus 5 in the registry, the window shows today plus 5. Both strings are parsed
        ' with CDate in the current culture.
        If CDate(endDate) > CDate(noSoft) Then endDate = noSoft
        res = True
        Me.txtLic.Text = My.Resources.transl.demotill & " " & CDate(endDate).ToShortDateString()
' Every refusal jumps here with res still False.
toRq:
        Return res
    End Function


End Class
End Namespace
