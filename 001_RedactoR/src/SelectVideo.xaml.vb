' Lets the user browse the subfolders of a root folder, list media files by extension, preview one
' with play, pause, stop, volume and seek controls, and send its path, relative to that root, back
' to the main window. The caller sets curdir, and optionally alterURI, before the window loads. On
' load the tree is built with placeholder children, and ExpandItem fills in real subfolders only
' when a node is expanded. Selecting a tree node fills the file list. Selecting a file sets the
' media source, and MediaOpened then sizes the seek bar and starts the timer that tracks the
' playback position.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading
Imports System.Windows.Controls.Primitives
Namespace RedactoR
''' <summary>
''' Interaction logic for SelectVideo.xaml
''' </summary>
Partial Public Class SelectVideo
    ''' <summary>
    ''' Placeholder child added to each folder node that has not been loaded yet, so the node shows
    ''' an expander; ExpandItem recognises an unloaded node by a single child that is this value.
    ''' </summary>
    Private dummyNode = Nothing
    ''' <summary>
    ''' Path relative to curdir, with backslash separators, of a file to preselect on load; it uses
    ''' the same format that SelectAndClose produces.
    ''' </summary>
    Public alterURI As String = ""
    ''' <summary>
    ''' Root folder; the root tree node's Tag equals it, and walks up the tree stop when they reach
    ''' that Tag.
    ''' </summary>
    Public curdir As String = ""
    ''' <summary>
    ''' Absolute folder of the selected node, ending in a backslash so a file name can be appended
    ''' directly, e.g. "D:\Media\a\b\".
    ''' </summary>
    Dim seldir As String = ""
    ''' <summary>
    ''' Selected file name; empty when no valid file is selected, which makes SelectAndClose only
    ''' close the window.
    ''' </summary>
    Dim selfile As String = ""
    ''' <summary>
    ''' Segments of alterURI; exp walks them by index.
    ''' </summary>
    Dim s As String()
    Private WithEvents timer As New DispatcherTimer
    Dim isDragging As Boolean = False
    ''' <summary>
    ''' 20000 ticks of 100 ns each, so the timer refreshes the seek bar every 2 ms.
    ''' </summary>
    Dim interval As New TimeSpan(20000)
    Private Sub SelectVideo_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        timer.Stop()
        Try
            ' Persists the volume that SelectVideo_Loaded restores next time.
            My.Settings.Volume = sliderVolume.Value
            My.Settings.Save()
        Catch
        End Try
    End Sub

    Private Sub SelectVideo_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' Assigning the slider raises ValueChanged, which applies the volume to the player.
            sliderVolume.Value = My.Settings.Volume
            TreeView1.Items.Clear()
        Catch
        End Try
        If Not curdir.Trim = "" Then
            ' A bare drive such as "C:" gets a backslash so that the drive root is listed, not the
            ' drive's current directory.
            If curdir.Length = 2 And curdir.Substring(1, 1) = ":" Then
                curdir &= "\"
            End If
            Dim foldcaption = New DockPanel()

            Dim fim As New Image()
            fim.Source = New BitmapImage(New Uri("pack://application:,,,/folder2.png"))
            foldcaption.Children.Add(fim)
            Dim l As New Label()
            l.Content = My.Resources.transl.TestFolder
            foldcaption.Children.Add(l)

            ' The root node's Tag holds the full curdir, while every other node's Tag holds only
            ' its folder name; the path code relies on this difference.
            Dim rt = New TreeViewItem()
            rt.Name = "papkaprogrammi"
            rt.Header = foldcaption
            rt.Tag = curdir

            TreeView1.Items.Add(rt)

            'магическая функция
            Dim file As String
            ' Only the first level is read here; deeper levels are read when a node is expanded.
            For Each file In IO.Directory.GetDirectories(curdir)
                Try
                    Dim item1 = New TreeViewItem()
                    Dim sp = New DockPanel()
                    Dim im As New Image()
                    im.Source = New BitmapImage(New Uri("pack://application:,,,/folder2.png"))
                    sp.Children.Add(im)
                    Dim l1 As New Label()
                    l1.Content = file.Substring(file.LastIndexOf("\") + 1, file.Length - 1 - file.LastIndexOf("\"))
                    sp.Children.Add(l1)
                    item1.Header = sp
                    item1.Tag = file.Substring(file.LastIndexOf("\") + 1, file.Length - 1 - file.LastIndexOf("\"))
                    item1.FontWeight = FontWeights.Normal
                    ' A placeholder child makes the node expandable without listing its subfolders
                    ' yet.
                    item1.Items.Add(dummyNode)
                    AddHandler item1.Expanded, AddressOf ExpandItem
                    rt.Items.Add(item1)
                Catch
                End Try
            Next file
            ' Selecting the root raises SelectedItemChanged, which lists the files in curdir.
            Dim ti As TreeViewItem = TryCast(TreeView1.Items(0), TreeViewItem)
            ti.IsExpanded = True
            ti.IsSelected = True
            Dim fil1 As New IO.FileInfo(curdir & "\" & alterURI)
            If fil1.Exists Then
                Try
                    VideoElement.Source = New Uri(curdir & "\" & alterURI, UriKind.RelativeOrAbsolute)
                Catch
                End Try
                ' E.g. "a\b\clip.avi" gives {"a","b","clip.avi"}; the folder segments are matched
                ' in the tree, and the last one is matched in the file list.
                s = alterURI.Split("\"c)
                ' Each node exp selects refills lvFiles, so after it returns the list shows the
                ' deepest matched folder.
                exp(ti, 0)
                Try

                    For Each itm1 In lvFiles.Items
                        If itm1.ToString = s(s.Length - 1) Then
                            lvFiles.SelectedItem = itm1
                            Exit For
                        End If
                    Next

                Catch

                End Try
            End If
        End If
    End Sub
    'рекурсивная функция раскрытия дерева в файлах по указанному адресу
    Public Sub exp(ByVal item1 As TreeViewItem, ByVal i As Integer)
        ' Walks down from item1, matching segment i against the Tags of its children, then
        ' recurses on the match with i + 1. Setting IsExpanded raises Expanded, and ExpandItem
        ' loads that node's children before the next level is searched. The walk stops at the
        ' first segment with no matching child, so a trailing file name simply ends the recursion.
        If i <= s.Length - 1 Then
            Try


                For Each item As TreeViewItem In item1.Items
                    If item.Tag.ToString = s(i) Then
                        item.IsExpanded = True
                        item.IsSelected = True
                        item1 = item
                        exp(item1, i + 1)
                        Exit For
                    End If
                Next
            Catch

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds seldir by walking up from the selected node and prepending each Tag until the root
    ''' is reached. E.g. node b under a gives "a\b\", then curdir &amp; "\a\b\".
    ''' </summary>
    Private Sub TreeView1_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of System.Object)) Handles TreeView1.SelectedItemChanged
        ' Clearing the list also clears its selection, which resets selfile and stops playback.
        lvFiles.Items.Clear()
        seldir = ""
        Dim ti As TreeViewItem
        ti = TreeView1.SelectedItem
        While Not ti.Tag.ToString = curdir
            seldir = ti.Tag.ToString & "\" & seldir
            ti = ti.Parent
        End While
        seldir = curdir & "\" & seldir
        ' Each call appends to the list, so the files end up grouped by extension in this order.
        getfiles(seldir, "*.avi")
        getfiles(seldir, "*.wmv")
        getfiles(seldir, "*.mpg")
        getfiles(seldir, "*.mpeg")
        getfiles(seldir, "*.mov")
        getfiles(seldir, "*.mp3")
        getfiles(seldir, "*.mp4")
        getfiles(seldir, "*.wav")
    End Sub

    ''' <summary>
    ''' A missing or unreadable folder raises an exception that is caught, leaving the list
    ''' unchanged for that pattern.
    ''' </summary>
    Public Sub getfiles(ByRef seldi As String, ByVal ras As String)
        Try
            Dim di As New IO.DirectoryInfo(seldi)
            Dim filearray As IO.FileInfo() = di.GetFiles(ras)
            For i As Integer = 0 To filearray.Length - 1
                lvFiles.Items.Add(filearray(i).Name)
            Next
        Catch

        End Try
    End Sub

    Private Sub lvFiles_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles lvFiles.SelectionChanged
        selfile = ""
        ' Timer and playback stop before the source changes; MediaOpened starts the timer again
        ' for the new media.
        timer.Stop()
        VideoElement.Stop()

        ' The file must still exist on disk; otherwise selfile stays empty.
        If Not seldir = "" AndAlso Not lvFiles.SelectedItem Is Nothing AndAlso New IO.FileInfo(seldir & lvFiles.SelectedItem.ToString).Exists Then
            selfile = lvFiles.SelectedItem.ToString

            Try
                VideoElement.Source = New Uri(seldir & selfile, UriKind.RelativeOrAbsolute)
            Catch
            End Try
        End If

    End Sub

    Private Sub SelectVideo_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseLeftButtonDown
        DragMove()
    End Sub

    Private Sub btnPauseVideo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnPauseVideo.Click
        Try
            VideoElement.Pause()
        Catch

        End Try
    End Sub

    Private Sub btnStartVideo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnStartVideo.Click
        Try
            VideoElement.Play()
        Catch

        End Try
    End Sub

    Private Sub btnStopVideo_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnStopVideo.Click
        Try
            VideoElement.Stop()
        Catch

        End Try
    End Sub

    Private Sub sliderVolume_ValueChanged(ByVal sender As Object, ByVal e As System.Windows.RoutedPropertyChangedEventArgs(Of Double)) Handles sliderVolume.ValueChanged
        If Not VideoElement Is Nothing Then
            VideoElement.Volume = sliderVolume.Value
        End If
    End Sub

    ''' <summary>
    ''' Seeks only when the drag ends; during the drag isDragging keeps the timer from moving the
    ''' thumb away from the user.
    ''' </summary>
    Private Sub seekBar_DragCompleted(ByVal sender As Object, ByVal e As DragCompletedEventArgs)
        Try
            isDragging = False
            VideoElement.Position = TimeSpan.FromSeconds(sliderTime.Value)
        Catch
        End Try
    End Sub

    Private Sub seekBar_DragStarted(ByVal sender As Object, ByVal e As DragStartedEventArgs)
        isDragging = True
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick
        If Not isDragging Then
            sliderTime.Value = VideoElement.Position.TotalSeconds
        End If
    End Sub

    ''' <summary>
    ''' Seek bar range is the clip length in seconds. LargeChange is a tenth of the length, capped
    ''' at 10 s: a 60 s clip gives 6, a 300 s clip gives 10.
    ''' </summary>
    Private Sub VideoElement_MediaOpened(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles VideoElement.MediaOpened
        Try
            If VideoElement.NaturalDuration.HasTimeSpan Then
                Dim ts As TimeSpan = VideoElement.NaturalDuration.TimeSpan
                sliderTime.Maximum = ts.TotalSeconds
                sliderTime.Minimum = 0
                sliderTime.SmallChange = 1
                sliderTime.LargeChange = Math.Min(10, ts.TotalSeconds / 10)
            End If
            timer.Interval = interval
            timer.Start()
        Catch
        End Try
    End Sub

    Private Sub closeWindow(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Passes the chosen file to every open MainWindow, as a path relative to curdir.
    ''' </summary>
    Private Sub SelectAndClose(sender As System.Object, e As System.Windows.RoutedEventArgs)
        If selfile <> "" Then
            For Each win As Window In Application.Current.Windows
                If win.GetType Is GetType(MainWindow) Then
                    Dim adr = ""
                    ' E.g. seldir "D:\Media\a\b\" minus curdir "D:\Media" leaves "\a\b\", plus
                    ' "clip.avi"; the leading backslash is removed next, giving "a\b\clip.avi".
                    adr = seldir.Substring(curdir.Length, seldir.Length - curdir.Length) & selfile
                    If adr.StartsWith("\") Then
                        adr = adr.Substring(1, adr.Length - 1)
                    End If
                    CType(win, MainWindow).lblUriVideo.Content = adr
                End If
            Next
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Replaces the placeholder with the node's real subfolders, each given its own placeholder and
    ''' this same handler, so loading continues one level per expansion.
    ''' </summary>
    Private Sub ExpandItem(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim item = TryCast(sender, TreeViewItem)
        ' Expanded bubbles up to ancestor nodes that use the same handler; those no longer hold
        ' only the placeholder, so this check leaves them unchanged, and a node already loaded is
        ' not read twice.
        If item.Items.Count = 1 AndAlso CType(item.Items(0), TreeViewItem) Is dummyNode Then
            item.Items.Clear()

            Try
                Dim strtmp = ""
                Dim tm As TreeViewItem = item
                ' Rebuilds the node's absolute path the same way as TreeView1_SelectedItemChanged.
                While Not tm.Tag.ToString = curdir
                    strtmp = tm.Tag.ToString & "\" & strtmp
                    tm = tm.Parent
                End While
                strtmp = curdir & "\" & strtmp
                Dim file As String
                For Each file In IO.Directory.GetDirectories(strtmp)
                    Dim sp = New DockPanel()
                    Dim im As New Image()
                    im.Source = New BitmapImage(New Uri("pack://application:,,,/folder2.png"))
                    sp.Children.Add(im)
                    Dim l As New Label()
                    l.Content = file.Substring(file.LastIndexOf("\") + 1, file.Length - 1 - file.LastIndexOf("\"))
                    sp.Children.Add(l)
                    Dim subitem = New TreeViewItem()
                    subitem.Header = sp
                    subitem.Tag = file.Substring(file.LastIndexOf("\") + 1, file.Length - 1 - file.LastIndexOf("\"))
                    subitem.FontWeight = FontWeights.Normal
                    subitem.Items.Add(dummyNode)
                    AddHandler subitem.Expanded, AddressOf ExpandItem
                    item.Items.Add(subitem)
                Next
            Catch
            End Try
        End If
    End Sub
End Class
End Namespace
