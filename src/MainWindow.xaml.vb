' Main ribbon window of the R front end: it opens docked documents (R code editors, FasteR
' consoles, RGUI consoles), numbers each kind with its own counter, and keeps references to the
' active code editor and the active FasteR console so that ribbon commands (fold, save, run code,
' function dialogs) act on them. On load it applies the stored panel settings, opens a first code
' editor, optionally a FasteR console, and then the license page. Launching Rgui and reloading the
' R function lists both pick an R installation from the configured R_Connections, asking through
' the RConnection dialog when there is more than one. Package ribbon tabs are built from
' RFun\fun.txt, and their buttons route through ShowMyDialog, which inserts the returned R code
' into the active editor. On closing, the window asks about unsaved editors and then about any
' running R processes.
Imports System.Windows.Controls.Ribbon
Imports System.IO
Imports System.ComponentModel
Imports Microsoft.Windows.Themes
Imports System.Windows
Imports System.Windows.Documents
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Shapes
Imports System.Diagnostics

Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

    ''' <summary>
    ''' Counters that number new document titles, one per kind; each starts at 1 and only grows, so
    ''' closing "R Code 2" does not let a later editor reuse 2. ConsoleCount numbers the RGUI
    ''' consoles.
    ''' </summary>
    Public ConsoleCount As Integer = 1
    Public CodeEditorCount As Integer = 1
    Public FasterConsoleCount As Integer = 1

    ' References to "active" controls
    Public ActiveCodeEditor As CodeEditor
    ''' <summary>
    ''' Set only by myDockPanel_ActiveDocumentChanged; a console created by RibbonButton_Click is
    ''' not recorded here until the dock panel reports it as the active document, and
    ''' rb_RunCode_Click does nothing while this is Nothing.
    ''' </summary>
    Public ActiveFasterConsole As FasterConsole

    Public Sub New()

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Opens a FasteR console as a DockableContent in ConsoleArea, titled "FasteR Console n" from
    ''' FasterConsoleCount; MainWindow_Loaded calls it when the Panels_FasteRConsole setting is on.
    ''' </summary>
    Private Sub RibbonButton_Click()

        Dim myDoc = New AvalonDock.DockableContent
        myDoc.Title = "FasteR Console " & FasterConsoleCount
        FasterConsoleCount = FasterConsoleCount + 1
        ' The Tag string marks the document kind; MainWindow_Closing looks only for "R Code", so
        ' consoles are never checked for unsaved changes.
        myDoc.Tag = "FasteR Console"

        Dim myIcoNew As New BitmapImage()
        ' UriSource has to be set between BeginInit and EndInit; the pack URI loads the icon as a
        ' resource of the FasterR assembly.
        myIcoNew.BeginInit()
        myIcoNew.UriSource = New Uri("pack://application:,,,/FasterR;component/Images/Window/Console_16.png")

        myIcoNew.EndInit()
        myDoc.Icon = myIcoNew

        'Add FasteR console
        Dim myConsole = New FasterConsole()
        myDoc.Content = myConsole

        ' Adding the document to ConsoleArea docks it in that pane, and focusing it afterwards
        ' brings the new tab to the front.
        Me.ConsoleArea.Items.Add(myDoc)

        myDoc.Focus()

    End Sub


    ''' <summary>
    ''' Same steps as RibbonButton_Click, but it hosts an RConsole with the R icon, uses
    ''' ConsoleCount for the title and docks it in ConsoleArea as well.
    ''' </summary>
    Private Sub rb_Console_AsFloatingWindow_Click()

        Dim myDoc = New AvalonDock.DockableContent
        myDoc.Title = "RGUI Console " & ConsoleCount
        ConsoleCount = ConsoleCount + 1
        myDoc.Tag = "RGUI Console"

        Dim myIcoNew As New BitmapImage()
        myIcoNew.BeginInit()
        myIcoNew.UriSource = New Uri("pack://application:,,,/FasterR;component/Images/Window/R_32.png")

        myIcoNew.EndInit()
        myDoc.Icon = myIcoNew

        'Add RGUI console
        Dim myrconsole = New RConsole()
        myDoc.Content = myrconsole

        Me.ConsoleArea.Items.Add(myDoc)

        myDoc.Focus()

    End Sub

    ''' <summary>
    ''' Starts Rgui.exe from the Directory of the chosen R connection. It does nothing when
    ''' R_Connections is Nothing or empty, when the dialog is not applied, or when the exe is
    ''' missing. Example: with two connections and the second picked, it runs
    ''' R_Connections(1).Directory &amp; "\Rgui.exe".
    ''' </summary>
    Private Sub rb_RunR_Click()
        If IsNothing(My.Application.Faster_Settings.R_Connections) Then
            Exit Sub
        End If

        If My.Application.Faster_Settings.R_Connections.Count > 1 Then
            Dim con = New RConnection()
            con.myList.ItemsSource = My.Application.Faster_Settings.R_Connections
            ' The first connection is preselected, so the user can accept the dialog without
            ' making a choice.
            con.myList.SelectedIndex = 0
            con.ShowDialog()
            If con.isApply Then
                If System.IO.File.Exists(My.Application.Faster_Settings.R_Connections(con.myList.SelectedIndex).Directory & "\Rgui.exe") Then
                    ' The process is started and then left alone; MainWindow_Closing later finds
                    ' it only by its process name.
                    System.Diagnostics.Process.Start(My.Application.Faster_Settings.R_Connections(con.myList.SelectedIndex).Directory & "\Rgui.exe")
                End If
            End If
        ElseIf My.Application.Faster_Settings.R_Connections.Count = 1 Then
            If System.IO.File.Exists(My.Application.Faster_Settings.R_Connections(0).Directory & "\Rgui.exe") Then
                System.Diagnostics.Process.Start(My.Application.Faster_Settings.R_Connections(0).Directory & "\Rgui.exe")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs two checks in order before the window closes. First, each changed "R Code" editor
    ''' triggers a question, and a No cancels the close. Second, if any R process is running, the
    ''' user can kill them all, leave them running, or cancel the close.
    ''' </summary>
    Private Sub MainWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Check if some of Code Editor have changed files
        Dim canEndProgram = True

        ' The question is asked once for each changed editor; a Yes moves on to the next document,
        ' so two unsaved editors produce two questions.
        For i As Integer = 0 To myDockPanel.Documents.Count - 1
            ' Documents holds the DocumentContent items of the code area, which are not the
            ' DockableContent consoles.
            Dim AvDoc As AvalonDock.DocumentContent = myDockPanel.Documents(i)
            If AvDoc.Tag = "R Code" Then
                Dim myCode As CodeEditor = AvDoc.Content
                If myCode.IsChanged = True Then
                    Dim response As String = MessageBox.Show("Some code documents was not saved. Do you want still to end Faster softvare?", _
                                                             "Important Question", MessageBoxButton.YesNo, MessageBoxImage.Exclamation)
                    If response = MessageBoxResult.No Then
                        e.Cancel = True
                        Return
                    End If
                End If
            End If
        Next

        ' Find R process
        Dim Processes As Process() = Process.GetProcesses()
        ' Only records whether at least one match exists; the loop stops at the first one found.
        Dim isFind = False

        For Each myProcess As Process In Processes
            ' ProcessName has no ".exe" suffix, so these names match R.exe, Rterm.exe and Rgui.exe
            ' for any process on the machine, not only the ones started from this window.
            If myProcess.ProcessName = "Rterm" Or myProcess.ProcessName = "R" Or myProcess.ProcessName = "Rgui" Then
                isFind = True
                Exit For
            End If
        Next

        If (isFind = True) Then
            ' Yes kills them, No closes without killing, and Cancel keeps the window open.
            Dim killResponse As String = MessageBox.Show("Program find some running R processes (R.exe | Rterm.exe | Rgui.exe). Can you kill them?", "R Background Processes", MessageBoxButton.YesNoCancel, MessageBoxImage.Question)
            If killResponse = MessageBoxResult.Yes Then
                ' Reuses the process snapshot taken before the question, so an R process started
                ' while the dialog was open is not killed.
                For Each myProcess As Process In Processes
                    ' The exceptions for a process that has already exited or cannot be terminated
                    ' are swallowed, so one failed kill neither stops the loop nor blocks closing.
                    Try
                        If (myProcess.ProcessName = "Rterm") Then
                            myProcess.Kill()
                        End If
                        If (myProcess.ProcessName = "R") Then
                            myProcess.Kill()
                        End If
                        If (myProcess.ProcessName = "Rgui") Then
                            myProcess.Kill()
                        End If
                    Catch ex As InvalidOperationException
                    Catch ex As System.ComponentModel.Win32Exception
                    End Try

                Next
            ElseIf killResponse = MessageBoxResult.Cancel Then
                e.Cancel = True
                Return
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies the settings when the window first loads: ribbon minimised state, panel visibility,
    ''' the initial code editor and optional FasteR console, auto-hide for the object browser and R
    ''' help, the recent-directory list, and the license page, which opens on every start.
    ''' </summary>
    Private Sub MainWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded


        ' Load Faster Settings
        If My.Application.Faster_Settings.RibbonVisibility = False Then
            ' A false RibbonVisibility only minimises the ribbon; the ribbon stays available.
            Ribbon.IsMinimized = True
        End If

        ' Load Function and collections of packages names
        myPanelFunctions.Refresh()
        Me.wndProject.Focus()

        ' Load panels visibility
        If My.Application.Faster_Settings.Panels_Computer = False Then
            ' Panels are hidden here rather than removed, so the rb_Panel_* commands can show them
            ' again later.
            Me.wndProject.Hide()
        End If

        If My.Application.Faster_Settings.Panels_RFunctions = False Then
            Me.wndFunctions.Hide()
        End If

        If My.Application.Faster_Settings.Panels_WorkDir = False Then
            Me.wndWorkDir.Hide()
        End If

        ' Load content to code area
        RibbonButton1_Click_1()

        ' FasteR console.
        If My.Application.Faster_Settings.Panels_FasteRConsole Then
            ' The code editor opened just before this is unconditional, so ActiveCodeEditor is set
            ' even when no console is opened.
            RibbonButton_Click()
        End If


        ' Load Object Browser
        If My.Application.Faster_Settings.Panels_ObjectsBrowser = False Then
            Me.wndObjectBrowser.Hide()
        Else
            ' When the setting is on, the panel is not hidden; instead its auto-hide state is
            ' toggled from whatever state the layout starts with.
            wndObjectBrowser.ToggleAutoHide()
        End If

        ' Load R Documentation
        If My.Application.Faster_Settings.Panels_RDocumentation = False Then
            Me.wndRHelp.Hide()
        Else
            wndRHelp.ToggleAutoHide()
        End If

        ' Refreshe Last Dirs
        Me.stk_LastDirs.ItemsSource = My.Application.LastDirs

        ' Show Licence
        rb_ShowLicense_Click()

        LoadPackagesTabs(Nothing)

    End Sub

    Private Sub ShowObectBrowser()

        Me.wndObjectBrowser.Show()

    End Sub

    ''' <summary>
    ''' Creates a code editor document in CodeArea titled "R Code n" and tagged "R Code", which is
    ''' the tag the closing check looks for. It sets ActiveCodeEditor directly, so callers such as
    ''' rb_Code_Open_Click can use the new editor at once without waiting for the active-document
    ''' event.
    ''' </summary>
    Private Sub RibbonButton1_Click_1()

        Dim myDoc = New AvalonDock.DocumentContent
        myDoc.Title = "R Code " & CodeEditorCount
        CodeEditorCount = CodeEditorCount + 1
        myDoc.Tag = "R Code"

        'Add CodeEditor
        Dim myCodeEditor = New CodeEditor()
        myDoc.Content = myCodeEditor

        Me.CodeArea.Items.Add(myDoc)

        myDoc.Focus()

        ' Set recently created editor as active editor
        Me.ActiveCodeEditor = CType(myDoc.Content, CodeEditor)

    End Sub

    ''' <summary>
    ''' Regenerates the R function and package lists. It confirms with the user, chooses R.exe the
    ''' same way rb_RunR_Click chooses Rgui.exe, and rebuilds a Faster folder under the temp path
    ''' with the two script files. It then runs R CMD BATCH through a hidden Run.bat and waits,
    ''' copies fun_All.txt and pkg_All.txt from RFun into the application folder, and offers the R
    ''' output as a log. Finally it removes the temp folder and the RFun copies.
    ''' </summary>
    Private Sub rb_ReloadRFunctions_Click(sender As Object, e As RoutedEventArgs)

        Try
            ' Question
            Dim myQuest As String = MessageBox.Show("Can you really reload R features into FasteR GUI?" & vbNewLine & _
                                                    "This process may take minute or longer.", "R Features Reloading", _
                                                    MessageBoxButton.YesNo, MessageBoxImage.Asterisk)
            If myQuest = MessageBoxResult.Yes Then
                ' The wait cursor is set only after a Yes; the Finally block restores the arrow on
                ' every exit, including the Exit Sub just below.
                Me.Cursor = Cursors.Wait
                ' myPath stays Nothing when the dialog is not applied or R.exe is missing.
                Dim myPath As String
                ' How many R connections installed?
                If IsNothing(My.Application.Faster_Settings.R_Connections) Then
                    Exit Sub
                End If

                If My.Application.Faster_Settings.R_Connections.Count > 1 Then
                    ' In case of many connections Ask user about chocice.
                    Dim con = New RConnection()
                    con.myList.ItemsSource = My.Application.Faster_Settings.R_Connections
                    con.myList.SelectedIndex = 0
                    con.ShowDialog()
                    If con.isApply Then
                        If System.IO.File.Exists(My.Application.Faster_Settings.R_Connections(con.myList.SelectedIndex).Directory & "\R.exe") Then
                            myPath = My.Application.Faster_Settings.R_Connections(con.myList.SelectedIndex).Directory & "\R.exe"
                        End If

                    End If
                ElseIf My.Application.Faster_Settings.R_Connections.Count = 1 Then
                    If System.IO.File.Exists(My.Application.Faster_Settings.R_Connections(0).Directory & "\R.exe") Then
                        myPath = My.Application.Faster_Settings.R_Connections(0).Directory & "\R.exe"
                    End If
                End If

                ' VB string comparison treats Nothing as equal to "", so an unset myPath skips the
                ' whole reload without an error.
                If (myPath <> "") Then

                    ' 1. Delete and create Faster temp folder
                    Dim myTempPath = System.IO.Path.GetTempPath() & "Faster"
                    ' Deleting the folder first means the files that follow are fresh, so an old
                    ' out.out cannot be shown as this run's log. It also matters because File.Copy
                    ' without overwrite throws when the target already exists.
                    If System.IO.Directory.Exists(myTempPath) Then
                        System.IO.Directory.Delete(myTempPath, True)
                    End If
                    System.IO.Directory.CreateDirectory(myTempPath)

                    ' Copy necessery files to Faster temp folder fun.txt
                    Dim fun As String = My.Application.Info.DirectoryPath & "\RFun\fun.txt"
                    If System.IO.File.Exists(fun) Then
                        System.IO.File.Copy(fun, System.IO.Path.GetTempPath() & "Faster\fun.txt")
                    End If

                    ' Copy necessery files to Faster temp folder r_LoadFunctions.txt
                    Dim funR As String = My.Application.Info.DirectoryPath & "\RFun\r_LoadFunctions.txt"
                    If System.IO.File.Exists(funR) Then
                        System.IO.File.Copy(funR, System.IO.Path.GetTempPath() & "Faster\r_LoadFunctions.txt")
                    End If

                    ' 2. Create Run.bat
                    Dim myRunBatPath As String = System.IO.Path.GetTempPath & _
                                    "Faster\Run.bat"

                    ' Set Command
                    Dim myCom As String = """" & System.IO.Path.GetDirectoryName(myPath) & "\R.exe" & """"
                    ' The finished command reads "<dir>\R.exe" CMD BATCH
                    ' "<temp>Faster\r_LoadFunctions.txt" "<temp>Faster\out.out". Each path is
                    ' quoted so that spaces in folder names do not split the arguments. Example:
                    ' for myPath C:\R\bin\R.exe, GetDirectoryName gives C:\R\bin, and appending
                    ' "\R.exe" rebuilds the same path.
                    myCom = myCom & " CMD BATCH "
                    myCom = myCom & """" & System.IO.Path.GetTempPath() & "Faster\r_LoadFunctions.txt" & """"
                    myCom = myCom & " """ & System.IO.Path.GetTempPath() & "Faster\out.out" & """"

                    ' Write the Command into Run.bat
                    Dim file1 As System.IO.StreamWriter
                    ' The command is written as a single line, and the writer is flushed and
                    ' closed before launch so the batch file is complete on disk when it runs.
                    file1 = New System.IO.StreamWriter(myRunBatPath)
                    file1.Write(myCom)
                    file1.Flush()
                    file1.Close()

                    ' 3. Run the Run.bat.
                    Dim myRunBat As String = System.IO.Path.GetTempPath & "Faster\Run.bat"

                    ' Make the process and set its start information.
                    Dim proc1 As Process
                    ' Set Process Info
                    Dim start_info1 As New ProcessStartInfo(myRunBat)
                    ' Both settings aim to keep a console window from appearing while the batch
                    ' runs.
                    start_info1.CreateNoWindow = True
                    start_info1.WindowStyle = ProcessWindowStyle.Hidden

                    ' Start the process.
                    proc1 = Process.Start(start_info1)
                    ' Blocks the UI thread until R finishes, which can take a minute, with the
                    ' wait cursor as the only feedback; the copy steps below depend on the files R
                    ' produces.
                    proc1.WaitForExit()

                    ' The lists are copied only when R produced them, overwriting the copies in
                    ' the application folder; a failed run therefore leaves the previous lists in
                    ' place.
                    If File.Exists(My.Application.Info.DirectoryPath & "\RFun\fun_All.txt") Then
                        File.Copy(My.Application.Info.DirectoryPath & "\RFun\fun_All.txt", My.Application.Info.DirectoryPath & "\fun_All.txt", True)
                    End If

                    If File.Exists(My.Application.Info.DirectoryPath & "\RFun\pkg_All.txt") Then
                        File.Copy(My.Application.Info.DirectoryPath & "\RFun\pkg_All.txt", My.Application.Info.DirectoryPath & "\pkg_All.txt", True)
                    End If

                    Dim myLog As String = MessageBox.Show("Process finished. Do you want to see the log file?", _
                                                          "Process", _
                                                           MessageBoxButton.YesNo, _
                                                           MessageBoxImage.Asterisk)

                    If myLog = MessageBoxResult.Yes Then
                        Dim myDoc = New AvalonDock.DocumentContent
                        myDoc.Title = "Load Functions Log"
                        ' Tagged "Text" rather than "R Code", so MainWindow_Closing never asks
                        ' about saving this log even though its content is a CodeEditor.
                        myDoc.Tag = "Text"
                        ' Má se jako text, ale je to kód
                        ' Add CodeEditor
                        Dim myText = New CodeEditor()
                        ' out.out must be read before the temp folder is deleted below; after that
                        ' the log is gone.
                        If File.Exists(System.IO.Path.GetTempPath() & "Faster\out.out") Then
                            Dim myO As New StreamReader(System.IO.Path.GetTempPath() & "Faster\out.out")
                            myText.myeditor.Text = myO.ReadToEnd()
                            myO.Close()
                            myO.Dispose()
                        End If
                        myDoc.Content = myText

                        Dim myMainWindows = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                        myDoc.Show(myMainWindows.myDockPanel)
                        myDoc.Focus()
                    End If

                    ' Remove Faster temp folder
                    If System.IO.Directory.Exists(myTempPath) Then
                        System.IO.Directory.Delete(myTempPath, True)
                    End If

                    ' Deleting the RFun copies means that at the next reload only files R produces
                    ' in that run can be copied to the application folder.
                    If File.Exists(My.Application.Info.DirectoryPath & "\RFun\fun_All.txt") Then
                        File.Delete(My.Application.Info.DirectoryPath & "\RFun\fun_All.txt")
                    End If

                    If File.Exists(My.Application.Info.DirectoryPath & "\RFun\pkg_All.txt") Then
                        File.Delete(My.Application.Info.DirectoryPath & "\RFun\pkg_All.txt")
                    End If

                End If


            End If
        Catch ex As Exception
            ' Any failure in the file steps or the process start is reported by its message, and
            ' the reload stops at that point.
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
            Me.Cursor = Cursors.Arrow
        Finally
            Me.Cursor = Cursors.Arrow
        End Try

    End Sub

    ''' <summary>
    ''' Tracks the last active CodeEditor and the last active FasterConsole separately. Activating
    ''' any other kind of document, such as the license page, leaves both references unchanged, so
    ''' editor and console commands keep targeting the previous ones. Any exception, such as when
    ''' there is no active document, is ignored and leaves both references as they were.
    ''' </summary>
    Public Sub myDockPanel_ActiveDocumentChanged()

        Try

            ' TryCast yields Nothing for content of another type, so the method returns early only
            ' on a real editor.
            Dim myCode As CodeEditor = TryCast(CType(myDockPanel.ActiveDocument, ContentControl).Content, CodeEditor)
            If IsNothing(myCode) = False Then
                Me.ActiveCodeEditor = myCode
                Return
            End If


            ' Check if acive content is FasteR console
            Dim myconsole As FasterConsole = TryCast(CType(myDockPanel.ActiveDocument, ContentControl).Content, FasterConsole)
            If IsNothing(myconsole) = False Then
                Me.ActiveFasterConsole = myconsole
                Return
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows a fixed list of the editor and console shortcuts; nothing here binds those keys.
    ''' </summary>
    Private Sub code_Hotkeys_Click(sender As Object, e As RoutedEventArgs)


        Dim myText As String = "F5 - show function dialog" & vbNewLine & _
                          "F6 - get function arguments" & vbNewLine & _
                          "F7 - focus the FasteR console and paste selected (or copied) data from code document" & vbNewLine & _
                          "F8 - simple focus switching between active console and active code document" & vbNewLine & _
                          "Left, Right, Up, Down, Home, End, PageUp, PageDown - moves caret" & vbNewLine & _
                          "Shift+(Left, Right, Up, Down, Home, End, PageUp, PageDown) - moves caret with selection" & vbNewLine & _
                          "Ctrl+F, Ctrl+H - shows Find and Replace dialogs" & vbNewLine & _
                          "F3 - find next" & vbNewLine & _
                          "Ctrl+G - shows GoTo dialog" & vbNewLine & _
                          "Ctrl+(C, V, X) - standard clipboard operations" & vbNewLine & _
                          "Ctrl+A - selects all text" & vbNewLine & _
                          "Ctrl+Z, Alt+Backspace, Ctrl+R - Undo/Redo opertions" & vbNewLine & _
                          "Tab, Shift+Tab - increase/decrease left indent of selected range" & vbNewLine & _
                          "Ctrl+Home, Ctrl+End - go to first/last char of the text" & vbNewLine & _
                          "Shift+Ctrl+Home, Shift+Ctrl+End - go to first/last char of the text with selection" & vbNewLine & _
                          "Ctrl+Left, Ctrl+Right - go word left/right" & vbNewLine & _
                          "Shift+Ctrl+Left, Shift+Ctrl+Right - go word left/right with selection" & vbNewLine & _
                          "Ctrl+-, Shift+Ctrl+- - backward/forward navigation" & vbNewLine & _
                          "Ctrl+U, Shift+Ctrl+U - converts selected text to upper/lower case" & vbNewLine & _
                          "Ctrl+Shift+C - inserts/removes comment prefix in selected lines" & vbNewLine & _
                          "Ins - switches between Insert Mode and Overwrite Mode" & vbNewLine & _
                          "Ctrl+Backspace, Ctrl+Del - remove word left/right" & vbNewLine & _
                          "Alt+Mouse, Alt+Shift+(Up, Down, Right, Left) - enables column selection mode" & vbNewLine & _
                          "Alt+Up, Alt+Down - moves selected lines up/down" & vbNewLine & _
                          "Shift+Del - removes current line" & vbNewLine & _
                          "Ctrl+B, Ctrl+Shift-B, Ctrl+N, Ctrl+Shift+N - add, removes and navigates to bookmark" & vbNewLine & _
                          "Esc - closes all opened tooltips, menus and hints" & vbNewLine & _
                          "Ctrl +Wheel - zooming" & vbNewLine & _
                          "Ctrl+M, Ctrl+E - start/stop macro recording, executing of macro" & vbNewLine & _
                          "Alt+F [char] - finds nearest [char]" & vbNewLine & _
                          "Ctrl+(Up, Down) - scrolls Up/Down" & vbNewLine & _
                          "Ctrl+(NumpadPlus, NumpadMinus, 0) - zoom in, zoom out, no zoom"

        MessageBox.Show(myText, "Hotkeys description", MessageBoxButton.OK, MessageBoxImage.Information)

    End Sub

    ''' <summary>
    ''' The fold, collapse and expand commands all act on ActiveCodeEditor and do nothing when it is
    ''' Nothing.
    ''' </summary>
    Private Sub edt_FoldSelected_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(Me.ActiveCodeEditor) Then
            Exit Sub
        End If

        Me.ActiveCodeEditor.fold_Block()

    End Sub

    Private Sub edt_CollapseAll_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(Me.ActiveCodeEditor) Then
            Exit Sub
        End If

        Me.ActiveCodeEditor.collapse_All()

    End Sub

    Private Sub edt_ExpandAll_Click(sender As Object, e As RoutedEventArgs)

        If IsNothing(Me.ActiveCodeEditor) Then
            Exit Sub
        End If

        Me.ActiveCodeEditor.expand_All()

    End Sub

    ''' <summary>
    ''' Opens the dialog of a function of graphics, grDevices, lattice, ggplot2 or RColorBrewer and
    ''' inserts the R code it returns into the active code editor.
    ''' </summary>
    Public Sub ShowMyDialog(ByVal Library As String, ByVal Command As String, ByVal Args As String, ByVal FunctionToo As Boolean)
        ' Ret stays Nothing for a library outside these five, or when the GetFun_ call returns
        ' Nothing, and then nothing is inserted.
        Dim Ret As String = Nothing
        Select Case Library
            Case "graphics"
                Ret = GetFun_graphic(Command, Args, FunctionToo)
            Case "grDevices"
                Ret = GetFun_grDevices(Command, Args, FunctionToo)
            Case "lattice"
                Ret = GetFun_lattice(Command, Args, FunctionToo)
            Case "ggplot2"
                Ret = GetFun_ggplot2(Command, Args, FunctionToo)
            Case "RColorBrewer"
                Ret = GetFun_RColorBrewer(Command, Args, FunctionToo)
        End Select
        If Not IsNothing(Ret) And Not IsNothing(ActiveCodeEditor) Then
            ' On the F5 path a whole expression, not an argument list, replaces the typed name left of the caret.
            If Not FunctionToo And Not Ret.StartsWith("(") Then
                Dim caret As FastColoredTextBoxNS.Place = ActiveCodeEditor.myeditor.Selection.Start
                ActiveCodeEditor.myeditor.Selection = New FastColoredTextBoxNS.Range(ActiveCodeEditor.myeditor, New FastColoredTextBoxNS.Place(caret.iChar - Command.Length, caret.iLine), caret)
            End If
            ' InsertText replaces the current selection; on the FunctionToo path that is whatever
            ' the user had selected, or just the caret position.
            ActiveCodeEditor.myeditor.InsertText(Ret)
        End If
    End Sub

    ''' <summary>
    ''' Sends the selected code of the active editor, or the copied text when nothing is selected,
    ''' to the active FasteR console and focuses it.
    ''' </summary>
    Public Sub rb_RunCode_Click()
        ' A FasteR console is required; the editor is optional, because the clipboard can provide
        ' the code.
        If IsNothing(ActiveFasterConsole) Then
            Exit Sub
        End If
        Dim Code As String = ""
        If Not IsNothing(ActiveCodeEditor) Then
            Code = ActiveCodeEditor.myeditor.Selection.Text
        End If
        ' With no selection, the clipboard text is sent instead, and that is "" when the clipboard
        ' holds no text.
        If Code = "" Then
            Code = Clipboard.GetText()
        End If
        ActiveFasterConsole.RunCode(Code)
        ' Focusing the console and then its inner editor makes the next keystrokes go to the
        ' console prompt.
        ActiveFasterConsole.Focus()
        ActiveFasterConsole.myeditor.Focus()
    End Sub

    ''' <summary>
    ''' Each call adds a new License document; MainWindow_Loaded calls it on every start.
    ''' </summary>
    Private Sub rb_ShowLicense_Click()
        Dim myDoc = New AvalonDock.DocumentContent
        myDoc.Title = "License"
        myDoc.Tag = "License"
        myDoc.Content = New LicenseInfo
        myDoc.Show(myDockPanel)
    End Sub

    ''' <summary>
    ''' Stores the licence code the user enters and reloads the licence page with it.
    ''' </summary>
    Private Sub rb_RegisterLicense_Click()
        ' The box opens prefilled with the stored code; Cancel or an empty entry returns "" and
        ' leaves the setting unchanged.
        Dim Code As String = InputBox("License code:", "Register license", My.Application.Faster_Settings.LicenseCode)
        If Code = "" Then
            Exit Sub
        End If
        My.Application.Faster_Settings.LicenseCode = Code
        ' Only the first License document found is reloaded through Nacitaj and brought to the
        ' front; if none is open, a new license page is shown.
        For i As Integer = 0 To myDockPanel.Documents.Count - 1
            Dim myLicense As LicenseInfo = TryCast(myDockPanel.Documents(i).Content, LicenseInfo)
            If Not IsNothing(myLicense) Then
                myLicense.Nacitaj()
                myDockPanel.Documents(i).Show(myDockPanel)
                Exit Sub
            End If
        Next
        rb_ShowLicense_Click()
    End Sub

    ''' <summary>
    ''' Opens a file into a new editor. RibbonButton1_Click_1 runs first so that ActiveCodeEditor
    ''' points to the new, empty editor, and the file text is appended to it. The tab is then titled
    ''' with the file name, for example "model" for C:\work\model.r.
    ''' </summary>
    Private Sub rb_Code_Open_Click()
        Dim openFile As New System.Windows.Forms.OpenFileDialog
        openFile.Filter = "R Script File (*.r)|*.r|Text file (*.txt)|*.txt|All files (*.*)|*.*"
        openFile.Title = "Open Document"
        If openFile.ShowDialog() = Forms.DialogResult.OK Then
            RibbonButton1_Click_1()
            ActiveCodeEditor.FileName = openFile.FileName
            ActiveCodeEditor.myeditor.AppendText(File.ReadAllText(openFile.FileName))
            ' The editor's Parent is the DocumentContent that RibbonButton1_Click_1 set it into,
            ' which is why this cast holds.
            CType(ActiveCodeEditor.Parent, AvalonDock.DocumentContent).Title = System.IO.Path.GetFileNameWithoutExtension(openFile.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Saving is delegated to the editor, and nothing happens without an active editor; the same
    ''' holds for SaveAs.
    ''' </summary>
    Private Sub rb_Code_Save_Click()
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Save()
        End If
    End Sub

    Private Sub rb_Code_SaveAs_Click()
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.SaveAs()
        End If
    End Sub

    ''' <summary>
    ''' Both dialogs are modal and owned by this window, so they stay in front of it until closed.
    ''' </summary>
    Private Sub rb_Properties_Click()
        Dim wnd As New FasterProperties
        wnd.Owner = Me
        wnd.ShowDialog()
    End Sub

    Private Sub About_Click()
        Dim wnd As New About
        wnd.Owner = Me
        wnd.ShowDialog()
    End Sub

    ''' <summary>
    ''' Close raises the Closing event, so the unsaved-code and R-process checks in
    ''' MainWindow_Closing still run.
    ''' </summary>
    Private Sub EndProgram_Click()
        Me.Close()
    End Sub

    ''' <summary>
    ''' These show panels that MainWindow_Loaded may have hidden from the settings.
    ''' </summary>
    Private Sub rb_Panel_Computer_Click()
        Me.wndProject.Show()
    End Sub

    Private Sub rb_Panel_WorkDir_Click()
        Me.wndWorkDir.Show()
    End Sub

    Private Sub rb_Panel_Functions_Click()
        Me.wndFunctions.Show()
    End Sub

    Private Sub rb_RHelpPanels_Click()
        Me.wndRHelp.Show()
    End Sub

    ''' <summary>
    ''' A recent directory chosen in the main menu is listed in the working directory panel.
    ''' </summary>
    Private Sub LastDir_Click(sender As Object, e As RoutedEventArgs)
        ' The clicked item's DataContext is a LastDirs entry, because stk_LastDirs is bound to
        ' My.Application.LastDirs.
        Me.WorkDir.SelectedDirectory = CType(CType(sender, FrameworkElement).DataContext, LastDirs).Dir
        Me.WorkDir.Refresh()
        Me.wndWorkDir.Show()
    End Sub

    ''' <summary>
    ''' Thin wrappers that pass a fixed package name to LoadTab.
    ''' </summary>
    Private Sub LoadTab_Graphics()
        LoadTab("graphics")
    End Sub

    Private Sub LoadTab_grDevices()
        LoadTab("grDevices")
    End Sub

    Private Sub LoadTab_lattice()
        LoadTab("lattice")
    End Sub

    Private Sub LoadTab_RColorBrewer()
        LoadTab("RColorBrewer")
    End Sub

    ''' <summary>
    ''' Adds a ribbon tab tagged with the package name, in the Graphics group: the package's
    ''' require/install/update/detach commands and a button per function with a dialog, as listed
    ''' in RFun\fun.txt.
    ''' </summary>
    Private Sub LoadTab(ByVal Package As String)
        ' Each call adds a new tab; nothing here checks whether a tab for the package already
        ' exists.
        Dim myTab As New RibbonTab
        myTab.Header = Package
        myTab.Tag = Package
        ' Using the header of r_tbs_Graphics places the tab under that contextual tab group.
        myTab.ContextualTabGroupHeader = r_tbs_Graphics.Header

        Dim myGroup As New RibbonGroup
        myGroup.Header = "Package"
        For Each Command As String In {"my_Require", "my_Install", "my_Update", "my_Detach"}
            ' Substring(3) removes "my_" for the label, giving Require, Install, Update and
            ' Detach, while the full name such as "my_Require" is passed on as the command.
            myGroup.Items.Add(NewTabButton(Package, Command, Command.Substring(3)))
        Next
        myTab.Items.Add(myGroup)

        myGroup = New RibbonGroup
        myGroup.Header = "Functions"
        ' fun.txt is read on every call, one tab-separated line per function. Example: the line
        ' "lattice<TAB>xyplot" adds an xyplot button to the lattice tab.
        For Each Line As String In File.ReadAllLines(My.Application.Info.DirectoryPath & "\RFun\fun.txt")
            Dim Fields() As String = Line.Split(vbTab)
            If Fields(0) = Package Then
                myGroup.Items.Add(NewTabButton(Package, Fields(1), Fields(1)))
            End If
        Next
        myTab.Items.Add(myGroup)

        Ribbon.Items.Add(myTab)
    End Sub

    Private Function NewTabButton(ByVal Package As String, ByVal Command As String, ByVal Label As String) As RibbonButton
        Dim myButton As New RibbonButton
        myButton.Label = Label
        ' The lambda captures this call's Package and Command, so each button keeps its own pair.
        ' FunctionToo True makes ShowMyDialog insert the code at the caret without replacing any
        ' typed name.
        AddHandler myButton.Click, Sub() ShowMyDialog(Package, Command, "", True)
        Return myButton
    End Function

End Class
