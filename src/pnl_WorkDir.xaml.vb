' Lists one folder's subfolders and files in a WPF list and acts on the selected entries. It can
' open them in docked text or image tabs or through the shell, delete or rename them, copy a name,
' path or file contents to the clipboard, or write an R setwd call for the current folder. The
' shared state is SelectedDirectory: opening a folder, going up a level, or an outside caller
' changes it, then a call to Refresh rebuilds FileList and rebinds it to lst_Files. Actions that
' change the disk or the folder call Refresh afterwards. FileItem is the row type; its constructor
' picks the row icon from the extension, and its FileDir joins folder and name into the path the
' actions use.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media
Imports AvalonDock
Imports System.Windows.Media.Imaging


Partial Public Class pnl_WorkDir
    ''' <summary>
    ''' Folder whose contents are listed. Refresh reads it. Open_Click and UpDirectory_Click set it
    ''' before calling Refresh, and because it is public, other code can set it too.
    ''' </summary>
    Public SelectedDirectory As String
    ''' <summary>
    ''' The same list instance is kept for the panel's lifetime and bound to lst_Files. Refresh
    ''' clears and refills it rather than replacing it.
    ''' </summary>
    Public FileList As New List(Of FileItem)

#Region "Start Methods"

    ''' <summary>
    ''' Rebuilds the listing of SelectedDirectory, rebinds the list and points the project panel's
    ''' folder picker at the same folder. If the folder does not exist, nothing changes and the old
    ''' listing stays visible. Errors are shown in a message box, and the cursor is restored in
    ''' Finally on every path.
    ''' </summary>
    Public Sub Refresh()
        Try
            Me.Cursor = Cursors.Wait

            ' Missing or empty paths skip the whole rebuild silently, so a bad SelectedDirectory
            ' leaves FileList as it was.
            If Directory.Exists(SelectedDirectory) Then
                Dim NewList As New List(Of FileItem)

                ' Subfolders are added first, so they always appear above files. The "R files
                ' only" filter below never hides them.
                For Each DirectoryName In Directory.GetDirectories(SelectedDirectory)
                    Dim DirInfo As New System.IO.DirectoryInfo(DirectoryName)
                    ' Nothing as the extension makes the FileItem constructor pick the folder
                    ' icon. Size is always 0 here and for files.
                    Dim NewItem As New FileItem(DirInfo.Name, Nothing, SelectedDirectory, True, 0)
                    NewList.Add(NewItem)
                Next

                Dim NewFileList As New List(Of FileItem)

                For Each FileName In Directory.GetFiles(SelectedDirectory)
                    Dim FileInf As New FileInfo(FileName)

                    Dim NewItem As FileItem
                    ' A file with no extension gets " " rather than "". The constructor treats
                    ' Nothing as a folder, and VB's string = compares Nothing equal to "", so an
                    ' empty extension would show the folder icon; " " falls through to the generic
                    ' icon instead.
                    If FileInf.Extension = "" Then
                        NewItem = New FileItem(FileInf.Name, " ", SelectedDirectory, False, 0)
                    Else
                        NewItem = New FileItem(FileInf.Name, FileInf.Extension, SelectedDirectory, False, 0)
                    End If

                    ' When the "R only" box is checked, only files whose lower-cased extension is
                    ' in this list are kept. For example, "Model.RData" gives ".rdata" and is
                    ' shown, while "notes.txt" is dropped.
                    If only_R.IsChecked Then
                        If FileInf.Extension.ToLower = ".r" Or _
                            FileInf.Extension.ToLower = ".rdata" Or _
                            FileInf.Extension.ToLower = ".rhistory" Or _
                            FileInf.Extension.ToLower = ".rd" Or _
                            FileInf.Extension.ToLower = ".rdb" Or _
                            FileInf.Extension.ToLower = ".rdx" Or _
                            FileInf.Extension.ToLower = ".rds" Or _
                            FileInf.Extension.ToLower = ".rnw" Then

                            NewList.Add(NewItem)
                        End If
                    Else
                        NewList.Add(NewItem)
                    End If
                Next

                ' Clearing and refilling keeps the same list object that other code may already
                ' hold through the public FileList field.
                FileList.Clear()
                FileList.AddRange(NewList)
                ' List(Of T) raises no change notifications, and assigning the same reference
                ' again would not make the ListBox re-read it. Clearing ItemsSource first forces
                ' the rebinding.
                lst_Files.ItemsSource = Nothing
                lst_Files.ItemsSource = FileList
                ' Selects the first row so keyboard actions such as Enter or Delete have a target
                ' right after navigating.
                lst_Files.SelectedIndex = 0

                ' Assumes the main window is a MainWindow whose wndProject pane holds a
                ' pnl_ProjectDirectory. A different content type makes CType throw, and the Catch
                ' reports it.
                Dim MainWnd = CType(Application.Current.MainWindow, MainWindow)
                Dim WorkDir = CType(MainWnd.wndProject.Content, pnl_ProjectDirectory)
                WorkDir.FolderPickerControl1.InitialPath = SelectedDirectory
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = Cursors.Arrow
        End Try
    End Sub

    ''' <summary>
    ''' Opens every selected entry on a double-click, or on Enter via the key handler. A folder
    ''' becomes the new SelectedDirectory and is listed. Text-like and R files open in an editor
    ''' tab, known image types in a viewer tab, and anything else goes to the shell's associated
    ''' program.
    ''' </summary>
    Public Sub Open_Click() Handles lst_Files.MouseDoubleClick
        Me.Cursor = Cursors.Wait
        Try
            If Not IsNothing(lst_Files.SelectedItems) Then
                ' The selection is copied into an array first. Refresh resets ItemsSource and the
                ' selection, which would otherwise change SelectedItems while the loop is still
                ' walking it.
                Dim Selected(lst_Files.SelectedItems.Count - 1) As Object
                lst_Files.SelectedItems.CopyTo(Selected, 0)
                For i As Integer = 0 To Selected.Length - 1
                    Dim f As FileItem = Selected(i)
                    If f.IsDir Then
                        ' The item's Dir was captured when the row was built. For example, Dir
                        ' "C:\data" and FileName "sub" give "C:\data\sub". With several folders
                        ' selected, each is listed in turn and the last one stays shown.
                        Me.SelectedDirectory = f.Dir & "\" & f.FileName
                        Refresh()
                    Else
                        ' Extensions are compared lower-cased, so ".CSV" and ".csv" take the same
                        ' branch. An extensionless file carries " " and lands in Case Else.
                        Select Case f.FileExt.ToLower
                            'Text
                            Case ".txt"
                                Me.Show_AsText(f.FileDir, False)
                            Case ".csv"
                                Me.Show_AsText(f.FileDir, False)
                            Case ".dat"
                                Me.Show_AsText(f.FileDir, False)
                            Case ".asci"
                                Me.Show_AsText(f.FileDir, False)
                                '.r und .rdata
                            Case ".r"
                                ' R files get IsR True, which leaves the editor's syntax
                                ' highlighting, autocomplete and tooltips at their defaults. Plain
                                ' text formats switch them off.
                                Me.Show_AsText(f.FileDir, True)
                            Case ".rdata"
                                Me.Show_AsText(f.FileDir, True)
                            Case ".rhistory"
                                Me.Show_AsText(f.FileDir, True)
                            Case ".pnt"
                                Me.Show_AsText(f.FileDir, False)
                                'Img
                            Case ".png"
                                Me.Show_AsImage(f.FileDir)
                            Case ".bmp"
                                Me.Show_AsImage(f.FileDir)
                            Case ".tif"
                                Me.Show_AsImage(f.FileDir)
                            Case ".tiff"
                                Me.Show_AsImage(f.FileDir)
                            Case ".svg"
                                Me.Show_AsImage(f.FileDir)
                            Case ".xfig"
                                Me.Show_AsImage(f.FileDir)
                            Case ".jpeg"
                                Me.Show_AsImage(f.FileDir)
                            Case ".jpg"
                                Me.Show_AsImage(f.FileDir)
                            Case ".jp2"
                                Me.Show_AsImage(f.FileDir)
                            Case ".gif"
                                Me.Show_AsImage(f.FileDir)
                            Case ".wmf"
                                Me.Show_AsImage(f.FileDir)
                            Case Else
                                ' The shell opens the file with whatever program is associated
                                ' with its type. A failure here, for example no association, is
                                ' caught and shown below.
                                System.Diagnostics.Process.Start(f.FileDir)
                        End Select
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        ' The cursor is reset after the Try rather than in Finally; the Catch takes every
        ' exception, so this line is still reached.
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Opens FileName in a new CodeEditor inside a docked AvalonDock document titled with the file
    ''' name and extension. There is no Try here, so exceptions go to the caller; Open_Click catches
    ''' them. If the file does not exist, an empty editor tab is still shown.
    ''' </summary>
    Public Sub Show_AsText(ByVal FileName As String, ByVal IsR As Boolean)
        'Als AvalonDock Item erzeugen
        Dim NewDocumWindow As New DocumentContent()
        NewDocumWindow.Title = Path.GetFileName(FileName)
        NewDocumWindow.Tag = "Text"
        'Editor laden
        Dim myeditor As New CodeEditor

        'Datei laden
        If File.Exists(FileName) Then
            Dim fileReader As System.IO.StreamReader
            fileReader = System.IO.File.OpenText(FileName)
            ' Only non-R files switch the editor features off. For R files the CodeEditor's own
            ' defaults are kept.
            If IsR = False Then
                myeditor.IsSyntaxHighlithing = False
                myeditor.IsAutocomplete = False
                myeditor.IsTooltip = False
            End If

            myeditor.FileName = FileName
            ' The whole file is read into memory and appended to the editor in one call, then the
            ' reader is closed before the tab is shown.
            myeditor.myeditor.AppendText(fileReader.ReadToEnd)
            fileReader.Close()
            fileReader.Dispose()
        End If

        'Editor einfügen
        NewDocumWindow.Content = myeditor

        Dim MainWndw = CType(Application.Current.MainWindow, MainWindow)

        ' Shows the document in the main window's dock panel and focuses it, so the new tab
        ' becomes the active one.
        NewDocumWindow.Show(MainWndw.myDockPanel)
        NewDocumWindow.Focus()

    End Sub

    ''' <summary>
    ''' Loads FileName as a BitmapImage into an ImageViewer in a new docked document titled with the
    ''' name minus its extension. Load and decode errors are caught and shown here, so they never
    ''' reach Open_Click.
    ''' </summary>
    Public Sub Show_AsImage(ByVal FileName As String)
        Try
            'Als AvalonDock Item erzeugen
            Dim NewDocumWindow As New DocumentContent()
            NewDocumWindow.Title = Path.GetFileNameWithoutExtension(FileName)
            NewDocumWindow.Tag = "Image"

            'Editor laden
            Dim myViever As New ImageViewer

            'Datei laden
            Dim myImage As BitmapImage
            myImage = New BitmapImage()
            myImage.BeginInit()
            ' UriKind.Absolute requires a full path. FileDir is absolute whenever
            ' SelectedDirectory was, since it is just that folder plus the file name.
            myImage.UriSource = New System.Uri(FileName, System.UriKind.Absolute)
            ' BeginInit/EndInit is the WPF pattern for setting UriSource on a BitmapImage. The
            ' image is loaded when EndInit runs, so an unreadable file throws here.
            myImage.EndInit()

            myViever.myImage.Source = myImage


            'Editor einfügen
            NewDocumWindow.Content = myViever

            Dim MainWndw = CType(Application.Current.MainWindow, MainWindow)

            NewDocumWindow.Show(MainWndw.myDockPanel)
            NewDocumWindow.Focus()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opening a folder path through Process.Start lets the shell show it in the system's file
    ''' browser. A missing folder gets a message instead of a shell error.
    ''' </summary>
    Private Sub ShowInFolder_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        'Ordner in Explorer anzeigen

        If Directory.Exists(Me.SelectedDirectory) Then
            Process.Start(Me.SelectedDirectory)
        Else
            MessageBox.Show("Selected directory does not exist.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End If

    End Sub

    ''' <summary>
    ''' Deletes the single selected file or folder after a Yes/No confirmation; folders are deleted
    ''' with all their contents. Refresh runs afterwards whether the user answered Yes or No, or the
    ''' entry had already vanished from disk.
    ''' </summary>
    Private Sub Delete_Click()
        Me.Cursor = Cursors.Wait
        Try
            If Not IsNothing(lst_Files.SelectedItems) Then
                ' Multi-selection is refused outright rather than deleting only the first item.
                If lst_Files.SelectedItems.Count > 1 Then
                    MessageBox.Show("For this command select only one item in the list", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Else
                    Dim f As FileItem = lst_Files.SelectedItems(0)
                    If Not IsNothing(f) Then
                        If f.IsDir Then
                            'Ordner?
                            If Directory.Exists(f.Dir & "\" & f.FileName) Then
                                Dim Result = MessageBox.Show("Do you really want to delete selected directoy with all subdirectories and files?" & vbCrLf & vbCrLf & f.Dir & "\" & f.FileName, "Question", MessageBoxButton.YesNo, MessageBoxImage.Error)
                                If Result = MessageBoxResult.Yes Then
                                    ' The True argument makes Directory.Delete recursive, removing
                                    ' every subfolder and file under the path.
                                    Directory.Delete(f.Dir & "\" & f.FileName, True)
                                End If
                            End If

                        Else
                            If File.Exists(f.FileDir) Then
                                Dim Result = MessageBox.Show("Do you really want to delete selected file?" & vbCrLf & vbCrLf & f.FileDir, "Question", MessageBoxButton.YesNo, MessageBoxImage.Error)
                                If Result = MessageBoxResult.Yes Then
                                    File.Delete(f.FileDir)
                                End If
                            End If
                        End If


                        Refresh()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Copies the full text of the first selected file to the clipboard. Folders are ignored, and
    ''' any error, such as an unreadable file or a busy clipboard, is swallowed without a message.
    ''' </summary>
    Private Sub CopyToClipboard_Click()
        Me.Cursor = Cursors.Wait
        Try
            Dim f As FileItem = lst_Files.SelectedItems(0)
            If Not IsNothing(f) Then
                If f.IsDir = False Then
                    If File.Exists(f.FileDir) Then
                        'Datei lesen
                        Using fileReader = File.OpenText(f.FileDir)
                            Clipboard.Clear()
                            ' ReadToEnd loads the entire file as one string, so the clipboard
                            ' receives the complete contents, not a path.
                            Clipboard.SetText(fileReader.ReadToEnd)
                        End Using
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Puts the first selected file's name, with its extension, on the clipboard. Folders are
    ''' skipped, and errors are swallowed silently.
    ''' </summary>
    Private Sub Copy_Name_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.Cursor = Cursors.Wait
        Try
            Dim f As FileItem = lst_Files.SelectedItems(0)
            If Not IsNothing(f) Then
                If f.IsDir = False Then
                    Clipboard.Clear()
                    Clipboard.SetText(f.FileName)
                End If
            End If
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Puts the first selected file's full path on the clipboard, in the form Dir &amp; "\" &amp;
    ''' FileName. Folders are skipped, and errors are swallowed.
    ''' </summary>
    Private Sub Copy_FileDir_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Me.Cursor = Cursors.Wait
        Try
            Dim f As FileItem = lst_Files.SelectedItems(0)
            If Not IsNothing(f) Then
                If f.IsDir = False Then
                    Clipboard.Clear()
                    Clipboard.SetText(f.FileDir)
                End If
            End If
        Catch ex As Exception

        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Renames the first selected entry to a name typed in an InputBox and then relists the folder.
    ''' Errors such as an existing target name are shown in a message box.
    ''' </summary>
    Private Sub Rename_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try
            Dim f As FileItem = lst_Files.SelectedItems(0)
            If Not IsNothing(f) Then

                ' The prompt is prefilled with the current name without its extension for files,
                ' so the user edits only the stem.
                Dim newName As String = InputBox("Type the new name of file without the file extension.", "Rename File", If(f.IsDir, f.FileName, Path.GetFileNameWithoutExtension(f.FileDir)))

                ' InputBox returns "" on Cancel, so Cancel renames nothing. Any non-empty name,
                ' including one character such as "a", is accepted.
                If Not IsNothing(newName) And newName.Length > 0 Then
                    'Rename file
                    If f.IsDir Then
                        ' For a folder the typed text becomes the whole new name. The prefilled
                        ' text is the full folder name, so a folder named v1.2 is offered as
                        ' v1.2.
                        FileIO.FileSystem.RenameDirectory(f.FileDir, newName)
                    Else
                        ' The original extension is reattached with its original case. For
                        ' example, "plot.R" with "plot2" typed becomes "plot2.R". RenameFile takes
                        ' a bare name, not a path, so the file stays in the same folder.
                        My.Computer.FileSystem.RenameFile(f.FileDir, newName & f.FileExt)
                    End If
                    'Refresh files
                    Refresh()
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes an R setwd call for SelectedDirectory into the active code editor, or to the
    ''' clipboard when no editor is active. It then records the folder in the application's
    ''' recent-folder list, which holds at most 9 entries. Every error is swallowed.
    ''' </summary>
    Private Sub SetAsWD_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        Try

            'Text schreiben
            Dim strText As String = "setwd(""" & Me.SelectedDirectory & """)"
            ' R string literals treat a backslash as an escape character. For example, C:\data\x
            ' becomes setwd("C:/data/x"), which R accepts.
            strText = strText.Replace("\", "/")

            Dim MainWindow = CType(Application.Current.MainWindow, MainWindow)
            If IsNothing(MainWindow.ActiveCodeEditor) Then
                Clipboard.Clear()
                Clipboard.SetText(strText)
            Else
                Dim myeditor As CodeEditor = MainWindow.ActiveCodeEditor
                ' The text is inserted through the editor's InsertText.
                myeditor.myeditor.InsertText(strText)
            End If

            'Zu den letzten Directories eintragen
            Dim dirExists As Boolean = False
            ' Duplicate check is an exact, case-sensitive string match. "C:\Data" and "c:\data"
            ' count as two different entries.
            For i As Integer = 0 To My.Application.LastDirs.Count - 1
                If Me.SelectedDirectory.ToString = My.Application.LastDirs(i).Dir.ToString Then
                    dirExists = True
                    Exit For
                End If
            Next

            If Not dirExists Then
                ' The list is capped at 9. With 9 entries already, the oldest at index 0 is
                ' dropped before appending, so the count stays 9 and the newest folder is last.
                If My.Application.LastDirs.Count < 9 Then
                    My.Application.LastDirs.Add(New LastDirs(Me.SelectedDirectory))
                Else
                    My.Application.LastDirs.RemoveAt(0)
                    My.Application.LastDirs.Add(New LastDirs(Me.SelectedDirectory))
                End If

                'Update LastDirs
                MainWindow.stk_LastDirs.ItemsSource = Nothing
                ' Clearing ItemsSource first forces the main window's recent-folder list to
                ' re-read the changed collection.
                MainWindow.stk_LastDirs.ItemsSource = My.Application.LastDirs

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves SelectedDirectory to its parent and relists it.
    ''' </summary>
    Private Sub UpDirectory_Click()
        Try
            ' For example, "C:\data\x" becomes "C:\data". At a drive root GetParent returns
            ' Nothing, so ToString throws, the empty Catch swallows it, and the folder stays
            ' unchanged.
            Me.SelectedDirectory = Directory.GetParent(SelectedDirectory).ToString
            Refresh()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Keys"

    ''' <summary>
    ''' Keyboard shortcuts for the list: Enter opens like a double-click, the browser Search and
    ''' Favorites keys open through the shell, Backspace goes up a level and Delete deletes. Using
    ''' the Preview event lets these run before the list's own key handling; e.Handled is never set,
    ''' so the keys still reach the list afterwards.
    ''' </summary>
    Private Sub lst_Files_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles lst_Files.PreviewKeyDown
        If e.Key = Key.Enter Then
            Me.Open_Click()
        ElseIf e.Key = Key.BrowserSearch Then
            Me.Open2_Click()
        ElseIf e.Key = Key.BrowserFavorites Then
            Me.Open2_Click()
        ElseIf e.Key = Key.Back Then
            Me.UpDirectory_Click()
        ElseIf e.Key = Key.Delete Then
            Me.Delete_Click()
        End If
    End Sub

    ''' <summary>
    ''' Passes every selected entry, folders included, to the shell with its default program,
    ''' bypassing the built-in text and image tabs. Unlike Open_Click it walks SelectedItems
    ''' directly; nothing inside the loop changes the selection.
    ''' </summary>
    Private Sub Open2_Click()
        Me.Cursor = Cursors.Wait
        Try
            If Not IsNothing(lst_Files.SelectedItems) Then
                For i As Integer = 0 To lst_Files.SelectedItems.Count - 1
                    Dim f As FileItem = lst_Files.SelectedItems(i)
                    Process.Start(f.FileDir)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

    ''' <summary>
    ''' One row of the list: name, extension, containing folder, folder flag, size and an icon. The
    ''' icon is fixed in the constructor from the extension and cannot be changed later.
    ''' </summary>
    Public Class FileItem
        Private m_IsDir As Boolean
        Private m_FileName As String
        Private m_FileExt As String
        Private m_FileImage As ImageSource
        Private m_Dir As String
        ''' <summary>
        ''' Refresh always passes 0 for this value.
        ''' </summary>
        Private m_Size As Decimal

        Public Property IsDir() As Boolean
            Get
                Return m_IsDir
            End Get
            Set(value As Boolean)
                m_IsDir = value
            End Set
        End Property

        Public Property FileName() As String
            Get
                Return m_FileName
            End Get
            Set(value As String)
                m_FileName = value
            End Set
        End Property

        Public Property FileExt() As String
            Get
                Return m_FileExt
            End Get
            Set(value As String)
                m_FileExt = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only; the value is chosen once in the constructor, so changing FileExt later does
        ''' not update the icon.
        ''' </summary>
        Public ReadOnly Property FileImage() As ImageSource
            Get
                Return m_FileImage
            End Get
        End Property

        Public Property Dir() As String
            Get
                Return m_Dir
            End Get
            Set(value As String)
                m_Dir = value
            End Set
        End Property

        ''' <summary>
        ''' Path used by open, delete, rename and copy actions. It is built by plain concatenation,
        ''' so Dir "C:\data" and FileName "a.csv" give "C:\data\a.csv".
        ''' </summary>
        Public ReadOnly Property FileDir() As String
            Get
                Return Dir & "\" & FileName
            End Get
        End Property

        Public Property Size() As Decimal
            Get
                ' The stored value is kept as given and rounded to 3 decimals only on read. For
                ' example, 1.23456 reads as 1.235.
                Return Math.Round(m_Size, 3)
            End Get
            Set(value As Decimal)
                m_Size = value
            End Set
        End Property

        ''' <summary>
        ''' Stores the values and picks the icon. Callers mark a folder by passing Nothing as
        ''' FileExt; the IsDir argument plays no part in choosing the icon.
        ''' </summary>
        Public Sub New(ByVal FileName As String, ByVal FileExt As String, ByVal Dir As String, ByVal IsDir As Boolean, ByVal Size As Decimal)
            m_FileName = FileName
            m_FileExt = FileExt
            m_Size = Size
            m_Dir = Dir
            m_IsDir = IsDir

            ' VB's string = treats Nothing and "" as equal, so an empty extension would also get
            ' the folder icon. Refresh passes " " for extensionless files for this reason.
            If FileExt = Nothing Then
                'Folder
                Dim ImageName As String = "/FasterR;component/Panels/Images/Folder_16.png"
                ' The path uses WPF's "/assembly;component/..." form, which resolves to an image
                ' resource compiled into the application's assembly.
                m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
            Else
                ' Matching is case-insensitive. Several extensions share one icon; for example,
                ' every word-processor type maps to the same image.
                Select Case FileExt.ToLower
                    Case ".txt"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/txt_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".csv"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/txt_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".dat"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/txt_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".asci"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/txt_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".pnt"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/txt_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                        '.Png
                    Case ".png"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".bmp"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".tif"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".tiff"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".svg"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".xfig"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".jpeg"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".jpg"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".jp2"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".ps"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".gif"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".ecw"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".wmf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/img_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".doc"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/word_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".docx"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/word_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".rtf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/word_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".odf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/word_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".odt"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/word_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".pdf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/pdf_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".avi"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/video_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".xls"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/excel_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".xlsx"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/excel_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".r"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/rdata_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".rdata"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/rdata_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".rhistory"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/rdata_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".kml"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/kml_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".kmz"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/kml_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".mdf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/mdf_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".dbf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/mdf_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".ldf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/mdf_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".sdf"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/mdf_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".mdb"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/access_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".chm"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/help_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".bat"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/system_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".ini"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/system_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".exe"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/exe_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".zip"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/zip_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".rar"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/zip_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".targz"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/zip_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".tar"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/zip_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    Case ".taz"
                        Dim ImageName As String = "/FasterR;component/Panels/Images/zip_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                    ' Any extension not listed, including the " " used for extensionless files,
                    ' gets the generic file icon.
                    Case Else
                        Dim ImageName As String = "/FasterR;component/Panels/Images/Any_16.png"
                        m_FileImage = New BitmapImage(New System.Uri(ImageName, System.UriKind.RelativeOrAbsolute))
                End Select
            End If

        End Sub

    End Class


End Class
