' Hosts an R script editor built on FastColoredTextBox inside a WPF user control, with two panes
' over one document and a ruler above them. On the first Loaded event, Load_Editor filters the
' application-wide R function list by the ignored-package settings. It turns that list into
' autocomplete items and into the known-function regex in fnc, then copies colours and font styles
' from the settings into the TextStyle fields. TextChanged then reapplies those styles to each
' edited range. Function keys and tooltips look up the word at the caret or mouse in the same
' list. Save and SaveAs write the text and set the dock tab title, which the delayed text-change
' handlers mark with an asterisk.
Imports FastColoredTextBoxNS
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
''' <summary>
''' Each open document gets its own instance, and loading or focusing either pane sets it as the
''' main window's ActiveCodeEditor, which the window's commands then target.
''' </summary>
Public Class CodeEditor : Inherits UserControl
    ''' <summary>
    ''' WPF can raise Loaded more than once for the same control, for example when the docking host
    ''' re-parents it, so this flag limits Load_Editor to one run and keeps the autocomplete menus
    ''' from being attached twice.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    ''' <summary>
    ''' Regex alternation of known function names, built by Load_Editor only when syntax colouring
    ''' is enabled in the settings, and used by TextChanged for FunctionStyle.
    ''' </summary>
    Dim fnc As String = ""
#Region "Property Change Functions"
    ''' <summary>
    ''' These three flags are copied from the settings when the control is constructed, so later
    ''' changes to the settings do not reach an editor that is already open.
    ''' </summary>
    Public IsAutocomplete As Boolean = My.Application.Faster_Settings.Document_AutoCompletion_IsUsed
    ''' <summary>
    ''' Gates ToolTipNeeded; when False the library's default tooltip handling is left untouched.
    ''' </summary>
    Public IsTooltip As Boolean = My.Application.Faster_Settings.Document_Intelisence_IsUsed
    ''' <summary>
    ''' Gates both TextChanged and the URL highlighting in TextChangedDelayed.
    ''' </summary>
    Public IsSyntaxHighlithing As Boolean = My.Application.Faster_Settings.Document_Syntax_IsUsed


#End Region
    ''' <summary>
    ''' An empty string means the document has never been saved: Save then prompts for a path, and
    ''' the title handlers leave the tab title alone.
    ''' </summary>
    Public FileName As String = ""
    ''' <summary>
    ''' Used only for URLs in TextChangedDelayed; it is cleared and set on its own there so the
    ''' per-keystroke styling does not have to match links.
    ''' </summary>
    Private blueStyle As TextStyle = New TextStyle(Brushes.Blue, Brushes.Transparent, System.Drawing.FontStyle.Underline)
    ''' <summary>
    ''' The colours and font styles given in these initializers are defaults; Load_Editor replaces
    ''' the brushes from the settings, and a font style stays at its default only when the stored
    ''' setting text matches no case.
    ''' </summary>
    Private CommentStyle As TextStyle = New TextStyle(Brushes.Green, Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private StringStyle As TextStyle = New TextStyle(Brushes.Brown, Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private FunctionStyle As TextStyle = New TextStyle(New SolidBrush(Color.FromArgb(255, 43, 145, 175)), Brushes.Transparent, System.Drawing.FontStyle.Bold)
    ''' <summary>
    ''' FunctionStyle2 is the "Basic" style that TextChanged applies to brackets and operator
    ''' characters.
    ''' </summary>
    Private FunctionStyle2 As TextStyle = New TextStyle(Brushes.Blue, Brushes.Transparent, System.Drawing.FontStyle.Bold)
    Private ArgumentStyle As TextStyle = New TextStyle(New SolidBrush(Color.FromArgb(255, 92, 92, 92)), Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private UnknownFunctionStyle As TextStyle = New TextStyle(New SolidBrush(Color.FromArgb(255, 80, 156, 167)), Brushes.Transparent, System.Drawing.FontStyle.Regular)
#Region "Functions"

    ''' <summary>
    ''' Wiring of the editor happens once, but ActiveCodeEditor is reassigned on every Loaded so
    ''' that a tab shown again becomes the command target.
    ''' </summary>
    Private Sub CodeEditor_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            Load_Editor()
            FirstLoad = False
        End If
        ' Application.Current.MainWindow is converted to MainWindow here, so this handler relies
        ' on the main window being of that type.
        Dim f As MainWindow = Application.Current.MainWindow
        f.ActiveCodeEditor = Me
    End Sub
    ''' <summary>
    ''' Everything here reads My.Application.Faster_Settings directly, so an editor opened after a
    ''' settings change picks up the new values, while editors already open keep theirs.
    ''' </summary>
    Public Sub Load_Editor()
        Dim wpfColor As System.Windows.Media.Color
        ' The WinForms ruler is placed in the WindowsFormsHost wfh_1 and follows myeditor through
        ' Target; the height is fixed at 24 while the very large maximum width lets it stretch
        ' with the host.
        Dim myruler As New Ruler
        myruler.Target = myeditor
        myruler.MaximumSize = New Size(1024 * 1024 * 1024, 24)
        myruler.MinimumSize = New Size(2, 24)
        myruler.Size = New Size(458, 24)
        wfh_1.Child = myruler
        myeditor.ShowFoldingLines = True
        ' Lines edited since loading are marked in the gutter with this colour; the same colour is
        ' given to the lower pane.
        myeditor.ChangedLineColor = System.Drawing.Color.FromArgb(&H3B, CType(CType(&HF8, Byte), Integer), CType(CType(&HB5, Byte), Integer), CType(CType(&HA2, Byte), Integer))

        ' Pointing myeditor2 at myeditor makes the lower pane show the same document below the
        ' splitter.
        myeditor2.SourceTextBox = myeditor
        myeditor2.ShowFoldingLines = True
        myeditor2.ChangedLineColor = System.Drawing.Color.FromArgb(&H3B, CType(CType(&HF8, Byte), Integer), CType(CType(&HB5, Byte), Integer), CType(CType(&HA2, Byte), Integer))

        ' The autocomplete list is built from R_Func minus every function whose Library appears in
        ' the autocomplete ignored-package list.
        If My.Application.Faster_Settings.Document_AutoCompletion_IsUsed Then
            Dim myfunctions As New List(Of myDataClass.R_Functions)
            ' Working on a copy keeps the removals out of the shared My.Application.R_Func.
            myfunctions.AddRange(My.Application.R_Func)
            If Not IsNothing(My.Application.Faster_Settings.Document_AutoCompletion_IgnoredPackages) Then
                If My.Application.Faster_Settings.Document_AutoCompletion_IgnoredPackages.Count > 0 Then
                    For i As Integer = 0 To My.Application.Faster_Settings.Document_AutoCompletion_IgnoredPackages.Count - 1
                        ' The inner loop runs backwards so RemoveAt does not shift entries that
                        ' have not been checked yet. Example: [a(base), b(stats), c(base)] with
                        ' "base" ignored, j=2 removes c, j=1 keeps b, j=0 removes a, leaving [b].
                        For j As Integer = myfunctions.Count - 1 To 0 Step -1
                            If myfunctions(j).Library = My.Application.Faster_Settings.Document_AutoCompletion_IgnoredPackages(i).Package Then myfunctions.RemoveAt(j)
                        Next
                    Next
                End If
            End If
            ' The application-wide list is refilled, so each new editor does not add the functions again.
            My.Application.R_Autocomplete.Clear()
            If myfunctions.Count > 0 Then
                For i As Integer = 0 To myfunctions.Count - 1
                    ' Arguments are the inserted text, image index 0, menu text, tooltip title
                    ' (the package) and tooltip text, which holds the description, the command
                    ' with its parameter text, and whether it has a dialog.
                    My.Application.R_Autocomplete.Add(New AutocompleteItem(myfunctions(i).Command, 0, myfunctions(i).Command, "Package: " & myfunctions(i).Library & vbCrLf, myfunctions(i).Description & vbCrLf & myfunctions(i).Command & myfunctions(i).Parameters & vbCrLf & "Has dialog: " & myfunctions(i).InludeDialog))
                Next
            End If
            ' Each pane gets its own AutocompleteMenu, and both read the same R_Autocomplete list.
            Dim popupMenu As New AutocompleteMenu(myeditor)
            popupMenu.Items.SetAutocompleteItems(My.Application.R_Autocomplete)
            ' One typed character is enough to open the menu, and AppearInterval is 5
            ' milliseconds, so it appears almost at once; tooltips stay up to 50000 ms.
            popupMenu.MinFragmentLength = 1
            popupMenu.AppearInterval = 5
            popupMenu.AutoSize = True
            popupMenu.HoveredColor = System.Drawing.Color.Yellow
            popupMenu.ToolTipDuration = 50000
            ' The lower pane's menu sets only MinFragmentLength, so the rest of its settings are
            ' the library defaults.
            Dim popupMenu2 As New AutocompleteMenu(myeditor2)
            popupMenu2.Items.SetAutocompleteItems(My.Application.R_Autocomplete)
            popupMenu2.MinFragmentLength = 1
        End If
        ' Syntax colouring uses its own ignored-package list, so a package can be kept out of
        ' autocomplete yet still be coloured, or the reverse.
        If My.Application.Faster_Settings.Document_Syntax_IsUsed Then
            Dim myfunctions As New List(Of myDataClass.R_Functions)
            myfunctions.AddRange(My.Application.R_Func)
            If Not IsNothing(My.Application.Faster_Settings.Document_Syntax_IgnoredPackages) Then
                If My.Application.Faster_Settings.Document_Syntax_IgnoredPackages.Count > 0 Then
                    For i As Integer = 0 To My.Application.Faster_Settings.Document_Syntax_IgnoredPackages.Count - 1
                        For j As Integer = myfunctions.Count - 1 To 0 Step -1
                            If myfunctions(j).Library = My.Application.Faster_Settings.Document_Syntax_IgnoredPackages(i).Package Then myfunctions.RemoveAt(j)
                        Next
                    Next
                End If
            End If
            ' Each name is escaped and must be followed directly by "(". Example: commands lm and
            ' read.csv give "(\b\blm\b([(])|\bread\.csv\b([(])| )". The closing alternative is a
            ' single space, and with no functions the pattern is "(\b )".
            fnc = "(\b"
            For i As Integer = 0 To myfunctions.Count - 1
                fnc &= "\b" & Regex.Escape(myfunctions(i).Command) & "\b([(])|"
            Next
            fnc &= " )"
        End If

        ' Settings hold colour strings that the WPF ColorConverter parses into a Media.Color; the
        ' ARGB parts are then copied into a System.Drawing colour because FastColoredTextBox
        ' styles use GDI+ brushes.
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Arguments_ForeColor), System.Windows.Media.Color)
        ArgumentStyle.ForeBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Arguments_BackColor), System.Windows.Media.Color)
        ArgumentStyle.BackgroundBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        ' The stored font style is compared through its ToString, which for a WPF ComboBoxItem is
        ' the type name followed by its content, hence case strings such as
        ' "System.Windows.Controls.ComboBoxItem: Bold".
        Select Case My.Application.Faster_Settings.Document_Syntax_Arguments_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                ArgumentStyle.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                ArgumentStyle.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                ArgumentStyle.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                ArgumentStyle.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                ArgumentStyle.FontStyle = System.Drawing.FontStyle.Underline
        End Select

        ' The same conversion sets the style for names that match fnc, that is, listed functions
        ' directly followed by "(".
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_KnownFunctions_ForeColor), System.Windows.Media.Color)
        FunctionStyle.ForeBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_KnownFunctions_BackColor), System.Windows.Media.Color)
        FunctionStyle.BackgroundBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        Select Case My.Application.Faster_Settings.Document_Syntax_KnownFunctions_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                FunctionStyle.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                FunctionStyle.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                FunctionStyle.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                FunctionStyle.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                FunctionStyle.FontStyle = System.Drawing.FontStyle.Underline
        End Select


        ' UnknownFunctionStyle covers any identifier that is followed by "(", with or without
        ' dotted qualifiers.
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_UnKnownFunctions_ForeColor), System.Windows.Media.Color)
        UnknownFunctionStyle.ForeBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_UnKnownFunctions_BackColor), System.Windows.Media.Color)
        UnknownFunctionStyle.BackgroundBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        Select Case My.Application.Faster_Settings.Document_Syntax_UnKnownFunctions_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                UnknownFunctionStyle.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                UnknownFunctionStyle.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                UnknownFunctionStyle.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                UnknownFunctionStyle.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                UnknownFunctionStyle.FontStyle = System.Drawing.FontStyle.Underline
        End Select

        ' FunctionStyle2 takes the "Basic" settings and colours single bracket and operator
        ' characters.
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Basic_ForeColor), System.Windows.Media.Color)
        FunctionStyle2.ForeBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Basic_BackColor), System.Windows.Media.Color)
        FunctionStyle2.BackgroundBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        Select Case My.Application.Faster_Settings.Document_Syntax_Basic_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                FunctionStyle2.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                FunctionStyle2.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                FunctionStyle2.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                FunctionStyle2.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                FunctionStyle2.FontStyle = System.Drawing.FontStyle.Underline
        End Select
        ' StringStyle covers text between double quotes.
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Strings_ForeColor), System.Windows.Media.Color)
        StringStyle.ForeBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Strings_BackColor), System.Windows.Media.Color)
        StringStyle.BackgroundBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))

        Select Case My.Application.Faster_Settings.Document_Syntax_Strings_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                StringStyle.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                StringStyle.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                StringStyle.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                StringStyle.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                StringStyle.FontStyle = System.Drawing.FontStyle.Underline
        End Select

        ' CommentStyle covers text from "#" to the end of the line.
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Comments_ForeColor), System.Windows.Media.Color)
        CommentStyle.ForeBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_Comments_BackColor), System.Windows.Media.Color)
        CommentStyle.BackgroundBrush = New SolidBrush(System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B))
        Select Case My.Application.Faster_Settings.Document_Syntax_Comments_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                CommentStyle.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                CommentStyle.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                CommentStyle.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                CommentStyle.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                CommentStyle.FontStyle = System.Drawing.FontStyle.Underline
        End Select


        ' Both panes get the same background and foreground; the setting strings are simply parsed
        ' again for the second pane.
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_BackColor), System.Windows.Media.Color)
        myeditor.BackColor = System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B)
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_ForeColor), System.Windows.Media.Color)
        myeditor.ForeColor = System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B)
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_BackColor), System.Windows.Media.Color)
        myeditor2.BackColor = System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B)
        wpfColor = CType(System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Document_Syntax_ForeColor), System.Windows.Media.Color)
        myeditor2.ForeColor = System.Drawing.Color.FromArgb(wpfColor.A, wpfColor.R, wpfColor.G, wpfColor.B)

    End Sub
    ''' <summary>
    ''' Key map: F5 opens a function's dialog, F6 inserts its parameters, F7 runs code, F8 jumps to
    ''' the console, F1 opens help, F2 searches help, and Ctrl+S saves. Any exception is caught and
    ''' dropped.
    ''' </summary>
    Private Sub myeditor_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles myeditor.KeyDown
        Try
            ' F5 and F6 share the word extraction that follows and differ only in what they do
            ' with the matches.
            If e.KeyCode = Forms.Keys.F5 Or e.KeyCode = Forms.Keys.F6 Then
                Dim str As String = ""
                Dim ln As Integer = myeditor.Selection.Start.iLine
                Dim el As Integer = myeditor.Selection.Start.iChar
                Dim text As String = myeditor.GetLine(ln).Text.ToString
                Dim StartPositon As Integer = 0
                Dim holdstr As String
                Dim match_char As Boolean = False
                ' Scans left from the caret and stops at the first delimiter in the Select Case;
                ' letters, digits, "." and "_" all count as word characters. Example: "plot(mean"
                ' with the caret at 9 walks back from 'n' to 'm' at i=6, stops at '(' and yields
                ' StartPositon 6.
                For i As Integer = el To 1 Step -1
                    holdstr = text.Substring(i - 1, 1)
                    match_char = False
                    Select Case holdstr
                        Case " ", "="
                        Case "(", ")", ","
                        Case "+", "-", "/", "*"
                        Case "[", "]", "{", "}"
                        Case "#", "|", "\", "~", "^"
                        Case Else
                            match_char = True
                    End Select
                    If Not match_char Then Exit For
                    StartPositon = i
                Next
                ' StartPositon stays 0 when the caret is at column 0 or directly after a
                ' delimiter, and then str stays empty and the key does nothing.
                If StartPositon > 0 Then
                    ' StartPositon is 1-based, so the start index is StartPositon - 1, and the
                    ' length reaches the caret; in the example this gives Substring(5, 4) =
                    ' "mean".
                    str = text.Substring(StartPositon - 1, el - StartPositon + 1)
                End If
                If str.Length > 0 Then
                    If e.KeyCode = Forms.Keys.F5 Then
                        Dim MainWindow As MainWindow = Application.Current.MainWindow
                        Dim myfunctions As New List(Of myDataClass.R_Functions)
                        For i As Integer = 0 To My.Application.R_Func.Count - 1
                            ' Only entries whose command equals the word exactly and whose
                            ' InludeDialog is True are kept. Several packages can define the same
                            ' command, so more than one match is possible. The copies carry only
                            ' library, command and parameters.
                            If My.Application.R_Func(i).Command = str And My.Application.R_Func(i).InludeDialog Then myfunctions.Add(New myDataClass.R_Functions(My.Application.R_Func(i).Library, My.Application.R_Func(i).Command, My.Application.R_Func(i).Parameters, Nothing, False))
                        Next
                        If myfunctions.Count > 0 Then
                            ' A single match opens at once; with several, the CodeEditor_Complete
                            ' picker opens with the first one preselected and acts only if the
                            ' user confirmed with isApply.
                            If myfunctions.Count = 1 Then
                                MainWindow.ShowMyDialog(myfunctions(0).Library, myfunctions(0).Command, "", False)
                            Else
                                Dim win As New CodeEditor_Complete
                                win.myList.ItemsSource = myfunctions
                                win.myList.SelectedIndex = 0
                                win.myList.Focus()
                                win.ShowDialog()
                                If win.isApply Then
                                    Dim myfunction As myDataClass.R_Functions = win.myList.SelectedItem
                                    MainWindow.ShowMyDialog(myfunction.Library, myfunction.Command, "", False)
                                End If
                            End If
                        End If
                    ElseIf e.KeyCode = Forms.Keys.F6 Then
                        Dim MainWindow As MainWindow = Application.Current.MainWindow
                        Dim myfunctions As New List(Of myDataClass.R_Functions)
                        For i As Integer = 0 To My.Application.R_Func.Count - 1
                            ' F6 ignores InludeDialog, so any listed function with this name
                            ' qualifies.
                            If My.Application.R_Func(i).Command = str Then myfunctions.Add(New myDataClass.R_Functions(My.Application.R_Func(i).Library, My.Application.R_Func(i).Command, My.Application.R_Func(i).Parameters, Nothing, False))
                        Next
                        If myfunctions.Count > 0 Then
                            If myfunctions.Count = 1 Then
                                ' The Parameters text goes in at the caret, right after the typed
                                ' name, so typing "mean" and pressing F6 completes it with its
                                ' parameter text.
                                myeditor.InsertText(myfunctions(0).Parameters)
                            Else
                                Dim win As New CodeEditor_Complete
                                win.myList.ItemsSource = myfunctions
                                win.myList.SelectedIndex = 0
                                win.myList.Focus()
                                win.ShowDialog()
                                If win.isApply Then
                                    Dim myfunction As myDataClass.R_Functions = win.myList.SelectedItem
                                    myeditor.InsertText(myfunction.Parameters)
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf e.KeyCode = Forms.Keys.F7 Then
                Dim MainWindow As MainWindow = Application.Current.MainWindow
                ' F7 runs the main window's run command.
                MainWindow.rb_RunCode_Click()
            ElseIf e.KeyCode = Forms.Keys.F8 Then
                Dim MainWindow As MainWindow = Application.Current.MainWindow
                ' F8 moves focus to the active console's editor when there is one, and otherwise
                ' tells the user that no console is available.
                If Not IsNothing(MainWindow.ActiveFasterConsole) Then
                    MainWindow.ActiveFasterConsole.Focus()
                    MainWindow.ActiveFasterConsole.myeditor.Focus()
                Else
                    Forms.MessageBox.Show("No Active Console is available.", "Info", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Information)

                End If
            ElseIf e.KeyCode = Forms.Keys.F1 Then
                ' Same word extraction as for F5 and F6; F1 then opens the help page for the
                ' function in the chosen package.
                Dim str As String = ""
                Dim ln As Integer = myeditor.Selection.Start.iLine
                Dim el As Integer = myeditor.Selection.Start.iChar
                Dim text As String = myeditor.GetLine(ln).Text.ToString
                Dim StartPositon As Integer = 0
                Dim holdstr As String
                Dim match_char As Boolean = False
                For i As Integer = el To 1 Step -1
                    holdstr = text.Substring(i - 1, 1)
                    match_char = False
                    Select Case holdstr
                        Case " ", "="
                        Case "(", ")", ","
                        Case "+", "-", "/", "*"
                        Case "[", "]", "{", "}"
                        Case "#", "|", "\", "~", "^"
                        Case Else
                            match_char = True
                    End Select
                    If Not match_char Then Exit For
                    StartPositon = i
                Next
                If StartPositon > 0 Then
                    str = text.Substring(StartPositon - 1, el - StartPositon + 1)
                End If
                If str.Length > 0 Then

                    Dim MainWindow As MainWindow = Application.Current.MainWindow

                    Dim myfunctions As New List(Of myDataClass.R_Functions)
                    For i As Integer = 0 To My.Application.R_Func.Count - 1
                        If My.Application.R_Func(i).Command = str Then myfunctions.Add(New myDataClass.R_Functions(My.Application.R_Func(i).Library, My.Application.R_Func(i).Command, My.Application.R_Func(i).Parameters, Nothing, False))
                    Next
                    If myfunctions.Count > 0 Then
                        If myfunctions.Count = 1 Then
                            ' Help needs both library and command because the same name can belong
                            ' to several packages.
                            MainWindow.myRHelp.GetFunctionHelp(myfunctions(0).Library, myfunctions(0).Command)
                        Else
                            Dim win As New CodeEditor_Complete
                            win.myList.ItemsSource = myfunctions
                            win.myList.SelectedIndex = 0
                            win.myList.Focus()
                            win.ShowDialog()
                            If win.isApply Then
                                Dim myfunction As myDataClass.R_Functions = win.myList.SelectedItem
                                MainWindow.myRHelp.GetFunctionHelp(myfunction.Library, myfunction.Command)
                            End If
                        End If
                    End If


                End If
            ElseIf e.KeyCode = Forms.Keys.F2 Then
                ' F2 uses the same extraction, but it searches help for the raw word whether or
                ' not it is a known function.
                Dim str As String = ""
                Dim ln As Integer = myeditor.Selection.Start.iLine
                Dim el As Integer = myeditor.Selection.Start.iChar
                Dim text As String = myeditor.GetLine(ln).Text.ToString
                Dim StartPositon As Integer = 0
                Dim holdstr As String
                Dim match_char As Boolean = False
                For i As Integer = el To 1 Step -1
                    holdstr = text.Substring(i - 1, 1)
                    match_char = False
                    Select Case holdstr
                        Case " ", "="
                        Case "(", ")", ","
                        Case "+", "-", "/", "*"
                        Case "[", "]", "{", "}"
                        Case "#", "|", "\", "~", "^"
                        Case Else
                            match_char = True
                    End Select
                    If Not match_char Then Exit For
                    StartPositon = i
                Next
                If StartPositon > 0 Then
                    str = text.Substring(StartPositon - 1, el - StartPositon + 1)
                End If
                If str.Length > 0 Then

                    Dim MainWindow As MainWindow = Application.Current.MainWindow
                    MainWindow.myRHelp.GetSearchHelp(str)

                End If

            ElseIf e.Modifiers = Forms.Keys.Control And e.KeyCode = Forms.Keys.S Then
                ' e.Modifiers must equal Control alone, so Ctrl+Shift+S and other combinations do
                ' not reach this branch.
                Save()
            ElseIf e.Modifiers = Forms.Keys.Control And e.Modifiers = Forms.Keys.Add And e.KeyCode = Forms.Keys.S Then
                SaveAs()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Focusing the upper pane makes this editor the main window's command target.
    ''' </summary>
    Private Sub myeditor_GotFocus(sender As Object, e As System.EventArgs) Handles myeditor.GotFocus
        Dim f As MainWindow = Application.Current.MainWindow
        f.ActiveCodeEditor = Me
    End Sub

#Region "Syntax Functions"
    ''' <summary>
    ''' Only the changed range is restyled: folding markers and styles are cleared and then set
    ''' again, so deleted or edited text keeps no stale colour and no duplicate { } folding markers.
    ''' Each token class is applied only if its own setting is on.
    ''' </summary>
    Private Sub myeditor_TextChanged(sender As Object, e As FastColoredTextBoxNS.TextChangedEventArgs) Handles myeditor.TextChanged
        If IsSyntaxHighlithing Then
            e.ChangedRange.ClearFoldingMarkers()
            e.ChangedRange.SetFoldingMarkers("{", "}")
            e.ChangedRange.ClearStyle()
            ' Matches from "#" lazily up to the first newline or the end of the range. Example: in
            ' "x <- 1 # note", "# note" and its newline are coloured.
            If My.Application.Faster_Settings.Document_Syntax_Comments_IsUsed Then e.ChangedRange.SetStyle(CommentStyle, "#(.*?)([\n]|$)", RegexOptions.Singleline)
            ' With Singleline, "." also matches newlines, so a double-quoted string that spans
            ' lines within the changed range is coloured whole; single-quoted strings are not
            ' matched.
            If My.Application.Faster_Settings.Document_Syntax_Strings_IsUsed Then e.ChangedRange.SetStyle(StringStyle, """(.*?)""", RegexOptions.Singleline)
            ' Each alternative is a one-character class, so every bracket or operator character is
            ' styled on its own.
            If My.Application.Faster_Settings.Document_Syntax_Basic_IsUsed Then e.ChangedRange.SetStyle(FunctionStyle2, "[[]|[]]|[(]|[)]|[{]|[}]|[=]|[!]|[%]|[/]|[\]|[|]|[*]|[-]|[,]|[+]|[~]|[:]|[<]|[>]|[@]||[$]|[']|[?]", RegexOptions.Singleline)
            ' fnc holds only functions from packages that are not ignored for syntax colouring,
            ' and each name must be followed directly by "(".
            If My.Application.Faster_Settings.Document_Syntax_KnownFunctions_IsUsed Then e.ChangedRange.SetStyle(FunctionStyle, fnc, RegexOptions.Singleline)
            ' \w excludes ".", so dotted names are covered by the qualified alternatives. Example:
            ' "read.csv(" matches (\w+)\.(\w+)\(, and "mean(" matches (\w+)\(.
            If My.Application.Faster_Settings.Document_Syntax_UnKnownFunctions_IsUsed Then e.ChangedRange.SetStyle(UnknownFunctionStyle, "(\w+)\.(\w+)\.(\w+)\(|(\w+)\.(\w+)\(|(\w+)\(", RegexOptions.Singleline)
            ' Named arguments are matched only when "=" directly follows the name. Example:
            ' "na.rm=TRUE" styles "na.rm=", but "na.rm = TRUE" is not matched.
            If My.Application.Faster_Settings.Document_Syntax_Arguments_IsUsed Then e.ChangedRange.SetStyle(ArgumentStyle, "(\w+)\.(\w+)\.(\w+)=|(\w+)\.(\w+)=|(\w+)=", RegexOptions.Singleline)
        End If
    End Sub

    ''' <summary>
    ''' Runs once typing pauses rather than on every change; it touches only blueStyle, so the
    ''' styles set by TextChanged stay in place.
    ''' </summary>
    Private Sub myeditor_TextChangedDelayed(sender As Object, e As FastColoredTextBoxNS.TextChangedEventArgs) Handles myeditor.TextChangedDelayed
        If IsSyntaxHighlithing Then
            'clear style of changed range
            e.ChangedRange.ClearStyle(blueStyle)
            'highlight urls
            e.ChangedRange.SetStyle(blueStyle, "(http|ftp|https):\/\/[\w\-_]+(\.[\w\-_]+)+([\w\-\.,@?^=%&amp;:/~\+#]*[\w\-\@?^=%&amp;/~\+#])?")
        End If

        ' An asterisk after the file name marks unsaved edits in the tab. Me.Parent is taken to be
        ' an AvalonDock DocumentContent, and documents without a FileName keep their current
        ' title.
        If FileName.ToString <> "" Then
            Dim parent As AvalonDock.DocumentContent = Me.Parent
            parent.Title = Path.GetFileNameWithoutExtension(FileName) & "*"
        End If

    End Sub

#End Region
#Region "Editing Functions"
    ''' <summary>
    ''' Folds the lines from the selection's first line to its last line into one block.
    ''' </summary>
    Public Sub fold_Block()
        myeditor.CollapseBlock(myeditor.Selection.Start.iLine, myeditor.Selection.End.iLine)
    End Sub
    ''' <summary>
    ''' Bookmarks are kept by line index, taken from the line where the selection starts.
    ''' </summary>
    Public Sub add_Bookmark()
        myeditor.Bookmarks.Add(myeditor.Selection.Start.iLine)
    End Sub
    Public Sub remove_Bookmark()
        myeditor.Bookmarks.Remove(myeditor.Selection.Start.iLine)
    End Sub
    ''' <summary>
    ''' Jumps to the bookmark before or after the line where the selection starts.
    ''' </summary>
    Public Sub prev_Bookmark()
        myeditor.GotoPrevBookmark(myeditor.Selection.Start.iLine)
    End Sub
    Public Sub next_Bookmark()
        myeditor.GotoNextBookmark(myeditor.Selection.Start.iLine)
    End Sub
    ''' <summary>
    ''' All three dialogs are shown before printing, with line numbers; the footer is today's date
    ''' converted to text.
    ''' </summary>
    Public Sub print()
        Dim ps As New PrintDialogSettings()
        ps.IncludeLineNumbers = True
        ps.ShowPageSetupDialog = True
        ps.ShowPrintPreviewDialog = True
        ps.ShowPrintDialog = True
        ps.Title = "Faster R Code"
        ps.Header = "R code from FasteR software (www.rscript-tools.example)"
        ps.Footer = Today
        myeditor.Print(ps)
    End Sub
    Public Sub goToLine()
        myeditor.ShowGoToDialog()
    End Sub
    Public Sub Undo()
        myeditor.Undo()
    End Sub
    Public Sub Redo()
        myeditor.Redo()
    End Sub
    Public Sub Zoom_In()
        ' Zoom is a percentage, so each step changes it by 6 points, for example 100 to 106;
        ' Zoom_Out lowers it by the same amount.
        myeditor.Zoom = myeditor.Zoom + 6
    End Sub
    Public Sub Zoom_Out()
        myeditor.Zoom = myeditor.Zoom - 6
    End Sub
    Public Sub expand_All()
        myeditor.ExpandAllFoldingBlocks()
    End Sub
    Public Sub collapse_All()
        myeditor.CollapseAllFoldingBlocks()
    End Sub

#End Region
#Region "ToolTip"
    ''' <summary>
    ''' Finds the whole word under the mouse, looks it up in R_Func, and fills the tooltip with its
    ''' package, description, parameters and dialog flag.
    ''' </summary>
    Private Sub myeditor_ToolTipNeeded(sender As Object, e As FastColoredTextBoxNS.ToolTipNeededEventArgs) Handles myeditor.ToolTipNeeded
        If IsTooltip Then
            e.ToolTipTitle = e.HoveredWord
            Dim ln As Integer = e.Place.iLine
            Dim el As Integer = e.Place.iChar
            Dim text As String = myeditor.GetLine(ln).Text.ToString
            Dim StartPositon As Integer = -1
            Dim EndPosition As Integer = -1
            Dim match_char As Boolean = False
            Dim holdstr As String
            ' The backward scan starts at the character under the mouse in 1-based terms (el + 1),
            ' capped at the line length so hovering past the end stays in range; StartPositon ends
            ' as a 1-based index.
            For i As Integer = Math.Min(el + 1, text.Length) To 1 Step -1
                holdstr = text.Substring(i - 1, 1)
                match_char = False
                Select Case holdstr
                    Case " ", "="
                    Case "(", ")", ","
                    Case "+", "-", "/", "*"
                    Case "[", "]", "{", "}"
                    Case "#", "|", "\", "~", "^"
                    Case Else
                        match_char = True
                End Select
                If Not match_char Then Exit For
                StartPositon = i
            Next
            match_char = False
            ' The forward scan starts at el as a 0-based index, so EndPosition is the 0-based
            ' index of the last word character.
            For i As Integer = el To text.Length - 1
                holdstr = text.Substring(i, 1)
                match_char = False
                Select Case holdstr
                    Case " ", "="
                    Case "(", ")", ","
                    Case "+", "-", "/", "*"
                    Case "[", "]", "{", "}"
                    Case "#", "|", "\", "~", "^"
                    Case Else
                        match_char = True
                End Select
                If Not match_char Then Exit For
                EndPosition = i
            Next
            ' Both scans must find a word character. Hovering just after the last character of a
            ' word leaves StartPositon at -1, and hovering at the end of the line leaves EndPosition
            ' at -1. In either case only HoveredWord is shown.
            If EndPosition > -1 And StartPositon > -1 Then
                ' The +2 in the length makes up for the mixed bases. Example: "x <- mean(y)"
                ' hovered on 'e' (iChar 6) gives StartPositon 6 and EndPosition 8, and
                ' Substring(5, 4) = "mean".
                Dim str As String = text.Substring(StartPositon - 1, EndPosition - StartPositon + 2)
                ' The loop does not stop at the first hit, so when several packages define the
                ' command, the last matching entry's text is shown.
                For i As Integer = 0 To (My.Application.R_Func.Count - 1)
                    If My.Application.R_Func(i).Command = str Then
                        e.ToolTipTitle = str

                        e.ToolTipText = "Package: " & My.Application.R_Func(i).Library & vbCrLf & "Description: " & My.Application.R_Func(i).Description & vbCrLf & vbCrLf & My.Application.R_Func(i).Command & My.Application.R_Func(i).Parameters & vbCrLf & "Has dialog: " & My.Application.R_Func(i).InludeDialog

                    End If
                Next
            Else
                e.ToolTipTitle = e.HoveredWord
                e.ToolTipTitle = e.HoveredWord
            End If
        End If
    End Sub
#End Region
#Region "Save Document Functions"
    ''' <summary>
    ''' Asks for a path only when the document has never been saved; if the user cancels, FileName
    ''' stays empty and nothing is written. Any failure, for example while writing, is shown in a
    ''' message box.
    ''' </summary>
    Public Sub Save()
        Try
            If FileName = "" Then
                Dim saveFile As New System.Windows.Forms.SaveFileDialog
                ' DefaultExt adds the extension when the user types a name without one, and
                ' OverwritePrompt asks before an existing file is replaced.
                saveFile.Filter = "R Script File (*.r)|*.r|Text file (*.txt)|*.txt|ASCI FILE (*.asci)|*.asci"
                saveFile.CheckPathExists = True
                saveFile.DefaultExt = "*.r"
                saveFile.OverwritePrompt = True
                saveFile.FileName = "R_script"
                saveFile.Title = "Save Document"
                If saveFile.ShowDialog() = Forms.DialogResult.OK Then
                    FileName = saveFile.FileName
                End If
            End If
            If FileName <> "" Then
                ' UTF-8 without a byte-order mark keeps every character, and File.ReadAllText reads it back.
                myeditor.SaveToFile(FileName, New System.Text.UTF8Encoding(False))
                Dim parent As AvalonDock.DocumentContent = Me.Parent
                ' The title is set without the asterisk, which marks the document as saved.
                parent.Title = Path.GetFileNameWithoutExtension(FileName)
            End If
        Catch ex As Exception
            Forms.MessageBox.Show(ex.Message, "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Always asks for a path, and on success replaces FileName, so later Save calls and title
    ''' updates use the new file.
    ''' </summary>
    Public Sub SaveAs()
        Try
            Dim saveFile As New System.Windows.Forms.SaveFileDialog
            saveFile.Filter = "R Script File (*.r)|*.r|Text file (*.txt)|*.txt|ASCI FILE (*.asci)|*.asci"
            saveFile.CheckPathExists = True
            saveFile.DefaultExt = "*.r"
            saveFile.OverwritePrompt = True
            saveFile.FileName = "R_script"
            saveFile.Title = "Save Document As"
            If saveFile.ShowDialog() = Forms.DialogResult.OK Then
                FileName = saveFile.FileName
                If FileName <> "" Then
                    myeditor.SaveToFile(FileName, New System.Text.UTF8Encoding(False))
                    Dim parent As AvalonDock.DocumentContent = Me.Parent
                    parent.Title = Path.GetFileNameWithoutExtension(FileName)
                End If
            End If
        Catch ex As Exception
            Forms.MessageBox.Show(ex.Message, "Error", Forms.MessageBoxButtons.OK, Forms.MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Reports the text box's own change flag, which the caller can use, for example, to ask before
    ''' closing.
    ''' </summary>
    Public Function IsChanged() As Boolean
        Return myeditor.IsChanged
    End Function
#End Region

    ''' <summary>
    ''' The lower pane makes this editor the command target just as the upper pane does.
    ''' </summary>
    Private Sub myeditor2_GotFocus(sender As Object, e As System.EventArgs) Handles myeditor2.GotFocus
        Dim f As MainWindow = Application.Current.MainWindow
        f.ActiveCodeEditor = Me
    End Sub

    ''' <summary>
    ''' Edits made in the lower pane mark the tab title with an asterisk, just as edits in the upper
    ''' pane do.
    ''' </summary>
    Private Sub myeditor2_TextChangedDelayed(sender As Object, e As TextChangedEventArgs) Handles myeditor2.TextChangedDelayed
        If FileName <> "" Then
            Dim parent As AvalonDock.DocumentContent = Me.Parent
            parent.Title = Path.GetFileNameWithoutExtension(FileName) & "*"
        End If
    End Sub
#End Region


End Class
