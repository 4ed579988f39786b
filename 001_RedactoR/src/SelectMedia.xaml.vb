Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Animation
Namespace RedactoR
Partial Public Class SelectMedia
    ''' <summary>
    ''' alterURI is the image path relative to curdir, with backslash separators, in the same form
    ''' SelectAndClose writes back. Loaded uses it to reselect that image.
    ''' </summary>
    Public alterURI As String = ""
    Public curdir As String = ""
    ''' <summary>
    ''' seldir is the full path of the selected folder and always ends in a backslash, so a file
    ''' name can be appended to it directly.
    ''' </summary>
    Private seldir As String = ""
    Private selfile As String = ""
    ''' <summary>
    ''' Holds the segments of alterURI, which exp walks one tree level at a time.
    ''' </summary>
    Private s As String()
    ''' <summary>
    ''' Used as a placeholder child. A folder item that holds only this Nothing entry still shows an
    ''' expander, and ExpandItem swaps it for real subfolders on first expand.
    ''' </summary>
    Private dummyNode As Object = Nothing
    Private Sub SelectMedia_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        TreeView1.Items.Clear()

        If curdir.Trim <> "" Then
            ' A bare drive such as "C:" becomes "C:\" so GetDirectories lists the drive root
            ' rather than that drive's current directory.
            If curdir.Length = 2 And curdir.Substring(1, 1) = ":" Then curdir += "\"
            Dim stackpanel As New DockPanel
            Dim image As New Image
            image.Source = New BitmapImage(New Uri("pack://application:,,,/folder2.png"))
            stackpanel.Children.Add(image)
            Dim lbl As New Label
            lbl.Content = My.Resources.transl.TestFolder
            stackpanel.Children.Add(lbl)
            Dim item As New TreeViewItem
            item.Name = "papkaprogrammi"
            item.Header = stackpanel
            ' The root alone is tagged with the full curdir. Every other item is tagged with only
            ' its folder name, and code rebuilds a full path by walking up through Parent until it
            ' reaches a Tag equal to curdir.
            item.Tag = curdir
            TreeView1.Items.Add(item)
            For Each subdir As String In Directory.GetDirectories(curdir)
                Try
                    Dim subitem As New TreeViewItem
                    Dim subsp As New DockPanel
                    Dim subimage As New Image
                    subimage.Source = New BitmapImage(New Uri("pack://application:,,,/folder2.png"))
                    subsp.Children.Add(subimage)
                    Dim sublbl As New Label
                    ' Takes the text after the last backslash. For example, "D:\Pics\Cats" has its
                    ' last backslash at index 7 and length 12, so Substring(8, 4) gives "Cats".
                    sublbl.Content = subdir.Substring(subdir.LastIndexOf("\") + 1, (subdir.Length - 1 - subdir.LastIndexOf("\")))
                    subsp.Children.Add(sublbl)
                    subitem.Header = subsp
                    subitem.Tag = subdir.Substring(subdir.LastIndexOf("\") + 1, (subdir.Length - 1 - subdir.LastIndexOf("\")))
                    subitem.FontWeight = FontWeights.Normal
                    subitem.Items.Add(dummyNode)
                    AddHandler subitem.Expanded, AddressOf ExpandItem
                    item.Items.Add(subitem)
                Catch
                End Try
            Next
            Dim in1 = TryCast(TreeView1.Items(0), TreeViewItem)
            in1.IsExpanded = True
            ' Selecting the root raises SelectedItemChanged, which fills lvFiles with the images
            ' in curdir.
            in1.IsSelected = True
            If (New FileInfo(curdir & "\" & alterURI)).Exists Then
                Try
                    Dim bitmapImage = New BitmapImage
                    bitmapImage.BeginInit()
                    bitmapImage.DecodePixelWidth = 400
                    ' OnLoad reads the whole file during EndInit, and decoding at 400 pixels wide
                    ' keeps the preview small.
                    bitmapImage.CacheOption = BitmapCacheOption.OnLoad
                    bitmapImage.UriSource = New Uri(curdir & "\" & alterURI, UriKind.RelativeOrAbsolute)
                    bitmapImage.EndInit()
                    image1.Source = bitmapImage
                Catch

                End Try

                s = alterURI.Split("\"c)
                ' For example, alterURI "Pics\Cats\a.jpg" gives {"Pics","Cats","a.jpg"}. exp opens
                ' Pics and then Cats, and the file-name segment matches no folder. When that is
                ' done lvFiles lists Cats, so the last segment can be picked out of it.
                exp(in1, 0)
                Try
                    For Each sfile In lvFiles.Items
                        If sfile.ToString = s(s.Length - 1) Then
                            lvFiles.SelectedItem = sfile
                            Exit For
                        End If
                    Next
                Catch

                End Try
            End If

        End If

    End Sub
    ''' <summary>
    ''' Expanding item2 raises Expanded, which loads its real subfolders at once, so the recursive
    ''' call finds children to match against. Placeholder Nothing entries throw on Tag, and the
    ''' Catch skips them.
    ''' </summary>
    Sub exp(item1 As TreeViewItem, i As Integer)
        If i <= s.Length - 1 Then
            For Each item2 As TreeViewItem In item1.Items
                Try
                    If item2.Tag.ToString = s(i) Then
                        item2.IsExpanded = True
                        item2.IsSelected = True
                        item1 = item2
                        exp(item1, i + 1)
                        Exit For
                    End If
                Catch

                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' For example, with curdir "D:\Lib", selecting Cats under Pics builds "Cats\", then
    ''' "Pics\Cats\", and then "D:\Lib\Pics\Cats\".
    ''' </summary>
    Private Sub TreeView1_SelectedItemChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Object)) Handles TreeView1.SelectedItemChanged
        lvFiles.Items.Clear()
        seldir = ""
        Dim itm1 As TreeViewItem = TreeView1.SelectedItem
        While itm1.Tag.ToString <> curdir
            seldir = itm1.Tag.ToString & "\" & seldir

            itm1 = itm1.Parent
        End While
        seldir = curdir & "\" & seldir
        ' Each pattern is queried in turn, so the list is grouped by extension in this order.
        getfiles(seldir, "*.jpg")
        getfiles(seldir, "*.gif")
        getfiles(seldir, "*.jpeg")
        getfiles(seldir, "*.png")
        getfiles(seldir, "*.bmp")
    End Sub
    ''' <summary>
    ''' Adds bare file names without paths. A folder that cannot be read adds nothing, and the error
    ''' is swallowed.
    ''' </summary>
    Sub getfiles(ByRef seldi As String, ras As String)
        Try
            Dim di As New DirectoryInfo(seldi)
            For Each fi1 In di.GetFiles(ras)
                lvFiles.Items.Add(fi1.Name)
            Next
        Catch
        End Try
    End Sub
    Private Sub lvFiles_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles lvFiles.SelectionChanged
        selfile = ""
        If seldir <> "" Then
            ' Clearing lvFiles also raises this event with no selection, which resets selfile to
            ' empty.
            If lvFiles.SelectedItem IsNot Nothing AndAlso (New FileInfo(seldir & lvFiles.SelectedItem.ToString)).Exists Then
                selfile = lvFiles.SelectedItem.ToString
                Try
                    Dim bitmapImage = New BitmapImage
                    bitmapImage.BeginInit()
                    bitmapImage.DecodePixelWidth = 400
                    bitmapImage.CacheOption = BitmapCacheOption.OnLoad
                    bitmapImage.UriSource = New Uri(seldir & selfile, UriKind.RelativeOrAbsolute)
                    bitmapImage.EndInit()
                    image1.Source = bitmapImage
                Catch

                End Try
            End If
        End If
    End Sub
    Private Sub SelectMedia_MouseLeftButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles MyBase.MouseLeftButtonDown
        ' DragMove needs the left button held down, which this event ensures, so the window can be
        ' dragged from any point not handled by a child control.
        DragMove()
    End Sub
    Private Sub closeWindow(sender As Object, e As RoutedEventArgs)
        Me.Close()
    End Sub
    Private Sub SelectAndClose(sender As Object, e As RoutedEventArgs)
        If selfile <> "" Then
            For Each wdw1 As Window In Application.Current.Windows
                Try
                    If wdw1.GetType() Is GetType(MainWindow) Then
                        Dim fi2 As String = ""
                        ' Strips the curdir prefix and any leading backslash. For example, curdir
                        ' "D:\Lib", seldir "D:\Lib\Pics\Cats\" and file "a.jpg" give
                        ' "Pics\Cats\a.jpg".
                        fi2 = seldir.Substring(curdir.Length, seldir.Length - curdir.Length) & selfile
                        If fi2.StartsWith("\") Then fi2 = fi2.Substring(1, fi2.Length - 1)
                        CType(wdw1, MainWindow).lblUriPhoto.Content = fi2
                    End If
                Catch

                End Try
            Next
        End If
        ' The dialog closes whether or not a file was chosen. Without a choice, MainWindow is left
        ' unchanged.
        Me.Close()
    End Sub
    Private Sub ExpandItem(sender As Object, e As RoutedEventArgs)
        Dim item As TreeViewItem = TryCast(sender, TreeViewItem)
        ' Expanded bubbles, so this also runs for the ancestors of the expanded item. This check
        ' makes those calls do nothing, because their only child is no longer the Nothing
        ' placeholder.
        If item.Items.Count = 1 AndAlso CType(item.Items(0), TreeViewItem) Is dummyNode Then
            ' The placeholder is cleared before loading. If reading the folder fails, the item
            ' stays empty and is never retried.
            item.Items.Clear()
            Try
                Dim spath As String = ""
                Dim opath = item
                While opath.Tag.ToString <> curdir
                    spath = opath.Tag.ToString & "\" & spath
                    opath = opath.Parent
                End While
                spath = curdir & "\" & spath
                Dim subdirs = Directory.GetDirectories(spath)
                For Each subdir As String In subdirs
                    Dim subsp As New DockPanel
                    Dim subimage As New Image
                    subimage.Source = New BitmapImage(New Uri("pack://application:,,,/folder2.png"))
                    subsp.Children.Add(subimage)
                    Dim sublbl As New Label
                    sublbl.Content = subdir.Substring(subdir.LastIndexOf("\") + 1, (subdir.Length - 1 - subdir.LastIndexOf("\")))
                    subsp.Children.Add(sublbl)

                    Dim subitem As New TreeViewItem
                    subitem.Header = subsp
                    subitem.Tag = subdir.Substring(subdir.LastIndexOf("\") + 1, (subdir.Length - 1 - subdir.LastIndexOf("\")))
                    subitem.FontWeight = FontWeights.Normal
                    ' Each new subfolder gets the same placeholder and handler, so the tree loads
                    ' one level per expand.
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
