' Hosts an interactive R console in a FastColoredTextBox. It starts Rterm with redirected streams,
' and two background threads read standard output and standard error into AddText. AddText either
' keeps marker lines in the public tx_ fields or appends the line to the editor through the
' dispatcher. Load_Editor must run first, because it builds the known-function pattern fnc and the
' TextStyle colours that TextChanged applies. Key handlers send the last line to R on Enter, route
' Ctrl+V through RunCode, and look up the word left of the caret in R help on F1 and F2. After
' each start, three R helper functions are defined; GetBrowser and GetHelp call them, and the
' results arrive later, asynchronously, in tx_obj, tx_pkgss and tx_hlp.
Imports System
Imports System.Threading
Imports System.Windows
Imports System.IO
Imports System.Diagnostics
Imports FastColoredTextBoxNS
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Controls.Ribbon
Imports System.ComponentModel

Public Class FasterConsole
    ''' <summary>
    ''' Cleared after the first Loaded event, so editor setup and the R start happen once even if
    ''' WPF raises Loaded again when the control is shown again.
    ''' </summary>
    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Known-function alternation built in Load_Editor; it stays empty when syntax colouring was
    ''' off at that moment, and TextChanged passes it to SetStyle as it is.
    ''' </summary>
    Private fnc As String = ""
    ''' <summary>
    ''' Both flags copy the settings once, when the control is built; the tooltip and highlighting
    ''' handlers check these fields, so a later settings change has no effect on them unless the
    ''' fields are set.
    ''' </summary>
    Public IsTooltip As Boolean = My.Application.Faster_Settings.Console_Intelisence_IsUsed
    Public IsSyntaxHighlithing As Boolean = My.Application.Faster_Settings.Console_Syntax_IsUsed
    ''' <summary>
    ''' Replaced by a new Process on every restart; StreamInput and both reader threads use
    ''' whichever instance is current. Before a successful Start, StandardInput throws;
    ''' Process_Restart writes only after Start, and every other caller wraps StreamInput in Try.
    ''' </summary>
    Public m_Process As Process
    ''' <summary>
    ''' One reader thread per redirected stream; each runs until its stream ends.
    ''' </summary>
    Private m_OutputThread As Thread
    Private m_ErrorThread As Thread
    Private m_TextToAdd As String

    ''' <summary>
    ''' Raw marker lines from R: tx_pkgss holds the ls.usedPackages line, tx_obj the ls.objects
    ''' line, and tx_hlp the fstr_Port line. They are written on a reader thread; any ordinary
    ''' output line resets tx_pkgss and tx_obj to empty, while tx_hlp is only ever overwritten.
    ''' </summary>
    Public tx_pkgss As String
    Public tx_obj As String
    Public tx_hlp As String


    ''' <summary>
    ''' Default styles. Load_Editor replaces colours and font style of every style here except
    ''' blueStyle, which keeps these values and underlines links.
    ''' </summary>
    Private blueStyle As TextStyle = New TextStyle(Brushes.Blue, Brushes.Transparent, System.Drawing.FontStyle.Underline)
    Private CommentStyle As TextStyle = New TextStyle(Brushes.Green, Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private OutPutStyle As TextStyle = New TextStyle(Brushes.Red, Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private StringStyle As TextStyle = New TextStyle(Brushes.Brown, Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private FunctionStyle As TextStyle = New TextStyle(New SolidBrush(Color.FromArgb(255, 43, 145, 175)), Brushes.Transparent, System.Drawing.FontStyle.Bold)
    Private FunctionStyle2 As TextStyle = New TextStyle(Brushes.Blue, Brushes.Transparent, System.Drawing.FontStyle.Bold)
    Private ArgumentStyle As TextStyle = New TextStyle(New SolidBrush(Color.FromArgb(255, 92, 92, 92)), Brushes.Transparent, System.Drawing.FontStyle.Regular)
    Private UnknownFunctionStyle As TextStyle = New TextStyle(New SolidBrush(Color.FromArgb(255, 80, 156, 167)), Brushes.Transparent, System.Drawing.FontStyle.Regular)

    Private Sub FasterConsole_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            Load_Editor()
            Process_Restart_Click(Nothing, Nothing)
            FirstLoad = False
        End If
        ' Set on every load, so the main window's commands address the console shown last;
        ' GotFocus does the same.
        Dim f = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        f.ActiveFasterConsole = Me
    End Sub

    ''' <summary>
    ''' WriteLine adds its own line break, so text already ending in vbCrLf leaves one extra empty
    ''' line for R. Flush pushes the text to R at once instead of leaving it in the writer's buffer.
    ''' </summary>
    Private Sub StreamInput(Text As String)
        Me.m_Process.StandardInput.WriteLine(Text)
        Me.m_Process.StandardInput.Flush()
    End Sub

    ''' <summary>
    ''' Turns the text back into bytes with Encoding.Default, then reads those bytes with the OEM
    ''' code page of the installed UI culture, so characters decoded under one code page are
    ''' reinterpreted under the other. Only standard output goes through it; StreamError adds lines
    ''' unchanged.
    ''' </summary>
    Private Function ConvertFromOem(Text As String) As String
        Return Encoding.GetEncoding(Globalization.CultureInfo.InstalledUICulture.TextInfo.OEMCodePage).GetString(Encoding.Default.GetBytes(Text))
    End Function

    ''' <summary>
    ''' Runs on m_OutputThread for the life of one process and never touches the editor directly;
    ''' AddText does that.
    ''' </summary>
    Private Sub StreamOutput()
        Dim strLine As String = Me.m_Process.StandardOutput.ReadLine()
        Try
            ' Length is never negative, so the loop does not end by its condition: at end of
            ' stream ReadLine returns Nothing, reading Length throws, and the Catch reports the
            ' end. Empty lines are skipped.
            While strLine.Length >= 0
                If strLine.Length > 0 Then
                    Me.AddText(Me.ConvertFromOem(strLine))
                End If
                strLine = Me.m_Process.StandardOutput.ReadLine()
            End While
        Catch
            ' Reached at end of stream or on any read error, so it also appears after R quits
            ' normally.
            Me.AddText(String.Format("Process ""{0}"" was terminated", Me.m_Process.StartInfo.FileName))
        End Try
    End Sub

    ''' <summary>
    ''' Same loop as StreamOutput, for standard error and on m_ErrorThread, without the code page
    ''' conversion; both threads can report termination, giving two messages.
    ''' </summary>
    Private Sub StreamError()
        Dim strLine As String = Me.m_Process.StandardError.ReadLine()
        Try
            While strLine.Length >= 0
                If strLine.Length > 0 Then
                    Me.AddText(strLine)
                End If
                strLine = Me.m_Process.StandardError.ReadLine()
            End While
        Catch
            Me.AddText(String.Format("Process ""{0}"" was terminated", Me.m_Process.StartInfo.FileName))
        End Try
    End Sub

    ''' <summary>
    ''' Called from the reader threads and routes each line: lines holding one of the three markers
    ''' are kept in fields for other code to read, and all other lines go to the editor. Any error
    ''' is dropped.
    ''' </summary>
    Private Sub AddText(Text As String)


        Try
            ' Leading "> " pairs are stripped, up to 101 of them, before routing; for example "> >
            ' [1] 2" becomes "[1] 2". Text of three characters or fewer that starts with "> " is
            ' left as it is.
            If (Text.Length > 2) AndAlso Text.StartsWith("> ") Then
                For i = 0 To 100
                    If Not Text.StartsWith("> ") Then Exit For
                    Text = Text.Substring(2, Text.Length - 2)
                Next
            End If

            ' Checked in this order, so a line carrying two markers lands only in the first
            ' matching field.
            If Text.Contains("fstr_objct_brws_cfnc") Then
                tx_obj = Text
            ElseIf Text.Contains("fstr_objct_lbs_brws") Then
                tx_pkgss = Text
            ElseIf Text.Contains("hlp_fsrt") Then
                tx_hlp = Text
            Else
                tx_pkgss = ""
                tx_obj = ""
                ' The single "> " prefix marks output. The Output style matches lines starting
                ' with ">", and pressing Enter on such a line sends an empty line instead of
                ' resending the output.
                ' The reader threads call this, so the editor is changed on its own thread.
                ' BeginInvoke lets the reader go on, so the marker lines above still arrive while
                ' a caller waits for them on that thread.
                Me.Dispatcher.BeginInvoke(New Action(Sub() Me.myeditor.InsertText("> " + Text + vbCrLf, True)))
            End If

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Called once, from the first Loaded event and before R starts. It builds the known-function
    ''' pattern from the function list minus ignored packages, then loads colours and font styles
    ''' for each TextStyle and for the editor from the settings.
    ''' </summary>
    Sub Load_Editor()
        myeditor.ShowFoldingLines = True

        Dim c As System.Windows.Media.Color
        If My.Application.Faster_Settings.Console_Syntax_IsUsed Then

            ' Works on a copy, so the shared My.Application.R_Func list keeps the ignored packages
            ' for tooltips and F1 help, which read it directly.
            Dim R_Func As List(Of myDataClass.R_Functions) = New List(Of myDataClass.R_Functions)
            R_Func.AddRange(My.Application.R_Func)

            If Not IsNothing(My.Application.Faster_Settings.Console_Syntax_IgnoredPackages) Then
                If My.Application.Faster_Settings.Console_Syntax_IgnoredPackages.Count > 0 Then

                    For i As Integer = 0 To My.Application.Faster_Settings.Console_Syntax_IgnoredPackages.Count - 1
                        ' Walks backwards so RemoveAt does not shift items still to be checked;
                        ' each ignored package removes every function whose Library equals it.
                        For ii As Integer = R_Func.Count - 1 To 0 Step -1
                            If R_Func(ii).Library = My.Application.Faster_Settings.Console_Syntax_IgnoredPackages(i).Package Then R_Func.RemoveAt(ii)
                        Next
                    Next
                End If
            End If

            ' Builds one alternation from the command names. For "mean" and "sd" it gives
            ' "(\b\bmean\b([(])|\bsd\b([(])| )". Names are escaped, so a dot in a name such as
            ' is.na matches only a dot. The final " " alternative matches a single space. fnc
            ' stays empty when syntax colouring is off.
            fnc = "(\b"
            For i As Integer = 0 To R_Func.Count - 1
                fnc &= "\b" & Regex.Escape(R_Func(i).Command) & "\b([(])|"
            Next
            fnc &= " )"

        End If

        ' Settings hold colour text for the WPF ColorConverter. The result is rebuilt as a
        ' System.Drawing colour with the same alpha, red, green and blue values, because the
        ' editor's styles use GDI+ brushes. These styles are set even when syntax colouring is
        ' off.
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Arguments_ForeColor)
        ArgumentStyle.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Arguments_BackColor)
        ArgumentStyle.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))

        ' The setting is compared through ToString with the text a WPF ComboBoxItem gives for each
        ' choice, the type name plus ": " and the style name. Any other value keeps the current
        ' font style.
        Select Case My.Application.Faster_Settings.Console_Syntax_Arguments_FontStyle.ToString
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

        ' The same colour and font pattern repeats for known functions, unknown functions, basic
        ' symbols (FunctionStyle2), strings, comments and console output.
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_KnownFunctions_ForeColor)
        FunctionStyle.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_KnownFunctions_BackColor)
        FunctionStyle.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        Select Case My.Application.Faster_Settings.Console_Syntax_KnownFunctions_FontStyle.ToString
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

        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_UnKnownFunctions_ForeColor)
        UnknownFunctionStyle.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_UnKnownFunctions_BackColor)
        UnknownFunctionStyle.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        Select Case My.Application.Faster_Settings.Console_Syntax_UnKnownFunctions_FontStyle.ToString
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

        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Basic_ForeColor)
        FunctionStyle2.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Basic_BackColor)
        FunctionStyle2.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        Select Case My.Application.Faster_Settings.Console_Syntax_Basic_FontStyle.ToString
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

        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Strings_ForeColor)
        StringStyle.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Strings_BackColor)
        StringStyle.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        Select Case My.Application.Faster_Settings.Console_Syntax_Strings_FontStyle.ToString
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

        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Comments_ForeColor)
        CommentStyle.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Comments_BackColor)
        CommentStyle.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        Select Case My.Application.Faster_Settings.Console_Syntax_Comments_FontStyle.ToString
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

        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Output_ForeColor)
        OutPutStyle.ForeBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_Output_BackColor)
        OutPutStyle.BackgroundBrush = New SolidBrush(Color.FromArgb(c.A, c.R, c.G, c.B))
        Select Case My.Application.Faster_Settings.Console_Syntax_Output_FontStyle.ToString
            Case "System.Windows.Controls.ComboBoxItem: Bold"
                OutPutStyle.FontStyle = System.Drawing.FontStyle.Bold
            Case "System.Windows.Controls.ComboBoxItem: Italic"
                OutPutStyle.FontStyle = System.Drawing.FontStyle.Italic
            Case "System.Windows.Controls.ComboBoxItem: Regular"
                OutPutStyle.FontStyle = System.Drawing.FontStyle.Regular
            Case "System.Windows.Controls.ComboBoxItem: Strikeout"
                OutPutStyle.FontStyle = System.Drawing.FontStyle.Strikeout
            Case "System.Windows.Controls.ComboBoxItem: Underline"
                OutPutStyle.FontStyle = System.Drawing.FontStyle.Underline
        End Select

        ' Editor background and text colour come from the general console settings.
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_BackColor)
        myeditor.BackColor = Color.FromArgb(c.A, c.R, c.G, c.B)
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_ForeColor)
        myeditor.ForeColor = Color.FromArgb(c.A, c.R, c.G, c.B)
        c = System.Windows.Media.ColorConverter.ConvertFromString(My.Application.Faster_Settings.Console_Syntax_BackColor)

    End Sub
    ''' <summary>
    ''' Focusing the editor makes this console the one the main window addresses.
    ''' </summary>
    Private Sub myeditor_GotFocus(sender As Object, e As EventArgs) Handles myeditor.GotFocus
        Dim f = CType(System.Windows.Application.Current.MainWindow, MainWindow)
        f.ActiveFasterConsole = Me
    End Sub

    ''' <summary>
    ''' Handles console keys; all branches share one Try whose empty Catch drops any error,
    ''' including a write to a process that is not running.
    ''' </summary>
    Private Sub myeditor_KeyDown(sender As Object, e As KeyEventArgs) Handles myeditor.KeyDown
        Try
            If (e.KeyCode = Keys.Enter) Then

                ' Only the last line of the whole text is sent, wherever the caret was when Enter
                ' came; GoEnd moves the caret there first. An empty last line sends a bare line
                ' break.
                myeditor.GoEnd()
                Dim strLine As String = myeditor.GetLineText(myeditor.Range.End.iLine)
                If Not strLine = "" And Not strLine.StartsWith(">") Then
                    StreamInput(strLine)
                Else
                    StreamInput(vbCrLf)

                End If
                myeditor.InsertText(vbCrLf, True)

            End If

            ' Ctrl+V is taken over: clipboard text goes through RunCode instead of being pasted at
            ' the caret, and Handled stops the editor's own paste.
            If e.KeyCode = Keys.V And e.Modifiers = Keys.Control Then
                If System.Windows.Forms.Clipboard.ContainsText Then
                    myeditor.GoEnd()
                    RunCode(System.Windows.Forms.Clipboard.GetText)
                    e.Handled = True
                End If
            End If

            ' Clears only the editor text; the R session and its objects stay.
            If (e.KeyCode = Keys.L) And (e.Modifiers = Keys.Control) Then
                myeditor.Text = ""
            End If

            ' F7 and F8 hand focus to the active code editor, or report that none exists.
            If (e.KeyCode = Keys.F7) Or (e.KeyCode = Keys.F8) Then
                Dim f = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                If Not IsNothing(f.ActiveCodeEditor) Then
                    f.ActiveCodeEditor.Focus()
                    f.ActiveCodeEditor.myeditor.Focus()
                Else
                    System.Windows.Forms.MessageBox.Show("No Active Code Document is available.", "Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            ' F1 takes the word that ends just left of the caret and opens help for it when it
            ' names a known function.
            If (e.KeyCode = Keys.F1) Then

                Dim strCurrWord As String = ""
                Dim i, ilin, iChar, i1, myChar, ChPos As Integer
                Dim sss As String

                Dim strToHide As String
                Dim mustBreak As Boolean
                ilin = myeditor.Selection.Start.iLine
                iChar = myeditor.Selection.Start.iChar
                sss = myeditor.GetLine(ilin).Text.ToString

                myChar = 0
                mustBreak = False
                ' mustBreak is True for a word character, so the walk goes on; any listed
                ' separator ends it. Dots, quotes, "<", ">" and "$" are not listed, so is.na is
                ' one word.
                For i = iChar To 1 Step -1

                    strToHide = sss.Substring(i - 1, 1)
                    mustBreak = False
                    Select Case strToHide

                        Case " "

                        Case "="
                        Case "("
                        Case ")"
                        Case ","
                        Case "+"
                        Case "-"
                        Case "/"
                        Case "*"
                        Case "["
                        Case "]"
                        Case "{"
                        Case "}"
                        Case "#"
                        Case "|"
                        Case "\"
                        Case "~"
                        Case "^"
                        Case Else
                            mustBreak = True
                    End Select

                    If Not mustBreak Then Exit For
                    myChar = i

                Next
                ' Example: in "x <- mean(y)" with the caret at iChar 9, before "(", the walk
                ' passes n, a, e and m and stops at the space, so myChar is 6 and Substring(5, 4)
                ' gives "mean". Only text left of the caret counts.
                If myChar > 0 Then strCurrWord = sss.Substring(myChar - 1, iChar - myChar + 1)

                If strCurrWord.Length > 0 Then

                    Dim f As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                    Dim t As List(Of myDataClass.R_Functions) = New List(Of myDataClass.R_Functions)
                    ' Exact match on the command name against the full function list; the same
                    ' name in several libraries gives several entries.
                    For ii = 0 To My.Application.R_Func.Count - 1
                        If My.Application.R_Func(ii).Command = strCurrWord Then
                            t.Add(New myDataClass.R_Functions(My.Application.R_Func(ii).Library, My.Application.R_Func(ii).Command, My.Application.R_Func(ii).Parameters, Nothing, False))
                        End If
                    Next
                    If t.Count > 0 Then
                        ' A single match opens help directly; several matches open the chooser
                        ' dialog, and help opens only if the user applies a choice.
                        If t.Count = 1 Then
                            f.myRHelp.GetFunctionHelp(t(0).Library, t(0).Command)
                        Else
                            Dim dial As CodeEditor_Complete = New CodeEditor_Complete
                            dial.myList.ItemsSource = t
                            dial.myList.SelectedIndex = 0
                            dial.myList.Focus()
                            dial.ShowDialog()
                            If dial.isApply Then
                                Dim fn As myDataClass.R_Functions = CType(dial.myList.SelectedItem, myDataClass.R_Functions)
                                f.myRHelp.GetFunctionHelp(fn.Library, fn.Command)
                            End If
                        End If
                    End If
                End If

            ElseIf (e.KeyCode = Keys.F2) Then

                Dim strCurrWord As String = ""
                Dim ilin, iChar, i1, myChar, ChPos As Integer
                Dim sss As String

                Dim strToHide As String
                Dim mustBreak As Boolean
                ilin = myeditor.Selection.Start.iLine
                iChar = myeditor.Selection.Start.iChar
                sss = myeditor.GetLine(ilin).Text.ToString

                myChar = 0
                mustBreak = False
                ' Same leftward walk as for F1, but the word goes to a help search, so it need not
                ' be a known function.
                For i As Integer = iChar To 1 Step -1

                    strToHide = sss.Substring(i - 1, 1)
                    mustBreak = False
                    Select Case strToHide

                        Case " "

                        Case "="
                        Case "("
                        Case ")"
                        Case ","
                        Case "+"
                        Case "-"
                        Case "/"
                        Case "*"
                        Case "["
                        Case "]"
                        Case "{"
                        Case "}"
                        Case "#"
                        Case "|"
                        Case "\"
                        Case "~"
                        Case "^"
                        Case Else
                            mustBreak = True
                    End Select

                    If Not mustBreak Then Exit For
                    myChar = i

                Next
                If myChar > 0 Then strCurrWord = sss.Substring(myChar - 1, iChar - myChar + 1)

                If strCurrWord.Length > 0 Then

                    Dim f As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
                    f.myRHelp.GetSearchHelp(strCurrWord)

                End If

            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Restyles only the changed range: folding markers for braces first, then each enabled style
    ''' by its regex, in this order.
    ''' </summary>
    Private Sub myeditor_TextChanged(sender As Object, e As TextChangedEventArgs) Handles myeditor.TextChanged
        If Not IsSyntaxHighlithing Then Exit Sub


        e.ChangedRange.ClearFoldingMarkers()
        e.ChangedRange.SetFoldingMarkers("{", "}")
        e.ChangedRange.ClearStyle()

        ' Runs from "#" to the next line break or the end of the range; a "#" inside quotes also
        ' starts a comment here.
        If My.Application.Faster_Settings.Console_Syntax_Comments_IsUsed Then e.ChangedRange.SetStyle(CommentStyle, "#(.*?)([\n]|$)", RegexOptions.Singleline)
        If My.Application.Faster_Settings.Console_Syntax_Output_IsUsed Then e.ChangedRange.SetStyle(OutPutStyle, "^\>.+", RegexOptions.Singleline)
        ' Lazy match, so "a" + "b" gives two separate strings, not one spanning the plus.
        If My.Application.Faster_Settings.Console_Syntax_Strings_IsUsed Then e.ChangedRange.SetStyle(StringStyle, Chr(34) & "(.*?)" & Chr(34), RegexOptions.Singleline)
        If My.Application.Faster_Settings.Console_Syntax_Basic_IsUsed Then e.ChangedRange.SetStyle(FunctionStyle2, "[[]|[]]|[(]|[)]|[{]|[}]|[=]|[!]|[%]|[/]|[\]|[|]|[*]|[-]|[,]|[+]|[~]|[:]|[<]|[>]|[@]||[$]|[']|[?]", RegexOptions.Singleline)
        ' A known name is styled only when "(" follows directly: "mean(x)" matches, but "mean (x)"
        ' does not.
        If My.Application.Faster_Settings.Console_Syntax_KnownFunctions_IsUsed Then e.ChangedRange.SetStyle(FunctionStyle, fnc, RegexOptions.Singleline)
        ' A name with up to two dotted parts directly before "(", such as "is.na(" or "plot(",
        ' matches whether it is known or not, and the "(" is included.
        If My.Application.Faster_Settings.Console_Syntax_UnKnownFunctions_IsUsed Then e.ChangedRange.SetStyle(UnknownFunctionStyle, "(\w+)\.(\w+)\.(\w+)\(|(\w+)\.(\w+)\(|(\w+)\(", RegexOptions.Singleline)
        ' Argument names are a word directly followed by "=", such as "col=" in plot(x, col=2).
        If My.Application.Faster_Settings.Console_Syntax_Arguments_IsUsed Then e.ChangedRange.SetStyle(ArgumentStyle, "(\w+)\.(\w+)\.(\w+)=|(\w+)\.(\w+)=|(\w+)=", RegexOptions.Singleline)

    End Sub

    ''' <summary>
    ''' Runs after typing pauses. Only blueStyle is cleared and reapplied, so link underlines are
    ''' laid over the styles from TextChanged.
    ''' </summary>
    Private Sub myeditor_TextChangedDelayed(sender As Object, e As TextChangedEventArgs) Handles myeditor.TextChangedDelayed
        If Not IsSyntaxHighlithing Then Exit Sub

        e.ChangedRange.ClearStyle(blueStyle)
        e.ChangedRange.SetStyle(blueStyle, "(http|ftp|https):\/\/[\w\-_]+(\.[\w\-_]+)+([\w\-\.,@?^=%&amp;:/~\+#]*[\w\-\@?^=%&amp;/~\+#])?")
    End Sub

    ''' <summary>
    ''' Builds the whole word around the hovered place, by walking both ways from it, and fills the
    ''' tooltip from the function list when the word is a known command.
    ''' </summary>
    Private Sub myeditor_ToolTipNeeded(sender As Object, e As ToolTipNeededEventArgs) Handles myeditor.ToolTipNeeded
        If Not IsTooltip Then Exit Sub

        e.ToolTipTitle = e.HoveredWord

        Dim i, i1, iLine, iChar, myChar, ChPos As Integer
        Dim sss As String

        Dim strToHide, strCurrWord As String
        Dim mustBreak As Boolean


        iLine = e.Place.iLine
        iChar = e.Place.iChar
        sss = myeditor.GetLine(iLine).Text.ToString

        ' -1 means no word character was found on that side. A place just after the last letter
        ' of a word leaves one side at -1, and then only the hovered word is shown.
        myChar = -1
        ChPos = -1
        mustBreak = False
        ' The left walk starts at the hovered character itself, index iChar, and records in myChar
        ' the 1-based position of the word's first character; Math.Min keeps the start inside the
        ' line.
        For i = Math.Min(iChar + 1, sss.Length) To 1 Step -1

            strToHide = sss.Substring(i - 1, 1)
            mustBreak = False
            Select Case strToHide

                Case " "

                Case "="
                Case "("
                Case ")"
                Case ","
                Case "+"
                Case "-"
                Case "/"
                Case "*"
                Case "["
                Case "]"
                Case "{"
                Case "}"
                Case "#"
                Case "|"
                Case "\"
                Case "~"
                Case "^"
                Case Else
                    mustBreak = True
            End Select

            If Not mustBreak Then Exit For
            myChar = i

        Next

        mustBreak = False
        ' The right walk records in ChPos the 0-based index of the word's last character.
        For i = iChar To sss.Length - 1

            strToHide = sss.Substring(i, 1)
            mustBreak = False
            Select Case strToHide

                Case " "
                Case "="
                Case "("
                Case ")"
                Case ","
                Case "+"
                Case "-"
                Case "/"
                Case "*"
                Case "["
                Case "]"
                Case "{"
                Case "}"
                Case "#"
                Case "|"
                Case "\"
                Case "~"
                Case "^"
                Case Else
                    mustBreak = True
            End Select

            If Not mustBreak Then Exit For
            ChPos = i

        Next
        If ChPos > -1 And myChar > -1 Then

            ' Takes index myChar - 1 through ChPos, hence the length ChPos - myChar + 2. For "x <-
            ' mean(y)" hovered at iChar 6 (the e), myChar ends at 6 and ChPos at 8, giving
            ' Substring(5, 4) = "mean".
            strCurrWord = sss.Substring(myChar - 1, ChPos - myChar + 2)
            ' Each match overwrites the text, so for a name present in several libraries the last
            ' entry in the list is shown.
            For i1 = 0 To My.Application.R_Func.Count - 1
                If My.Application.R_Func(i1).Command = strCurrWord Then

                    e.ToolTipTitle = strCurrWord
                    e.ToolTipText = "Package: " + My.Application.R_Func(i1).Library + vbCrLf & "Description: " & My.Application.R_Func(i1).Description & vbCrLf & vbCrLf & My.Application.R_Func(i1).Command & My.Application.R_Func(i1).Parameters & vbCrLf & "Has dialog: " & My.Application.R_Func(i1).InludeDialog


                End If
            Next
        Else
            e.ToolTipTitle = e.HoveredWord
            e.ToolTipTitle = e.HoveredWord

        End If

    End Sub

    ''' <summary>
    ''' Asks first. On Yes it kills the process if it still runs, closes it, and shows Restart in
    ''' place of Kill. Once the streams end, the reader threads leave through their Catch blocks and
    ''' report termination.
    ''' </summary>
    Private Sub Process_Kill_Click(sender As Object, e As RoutedEventArgs)
        Dim t As String = System.Windows.Forms.MessageBox.Show("Can you really kill background R process?", "Kill R Process", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If t = MessageBoxResult.Yes Then
            If Not Me.m_Process.HasExited Then
                Me.m_Process.Kill()
            End If
            Me.m_Process.Close()
            Process_Kill.Visibility = Windows.Visibility.Collapsed
            Process_Restart.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Starts a fresh Rterm and wires its three streams. It is called by the first Loaded event and
    ''' by the Restart button.
    ''' </summary>
    Private Sub Process_Restart_Click(sender As Object, e As RoutedEventArgs)
        Me.m_Process = New Process()
        ' Replaced only when a connection directory is chosen; otherwise the File.Exists check
        ' below fails and the error message is shown.
        Dim strR As String = "blbost.icka"
        If Not IsNothing(My.Application.Faster_Settings.R_Connections) Then
            ' Several connections show a chooser, and a cancelled chooser leaves strR unchanged;
            ' exactly one connection is used without asking.
            If My.Application.Faster_Settings.R_Connections.Count > 1 Then
                Dim dial As RConnection = New RConnection()
                dial.myList.ItemsSource = My.Application.Faster_Settings.R_Connections
                dial.myList.SelectedIndex = 0
                dial.ShowDialog()

                If dial.isApply Then
                    strR = My.Application.Faster_Settings.R_Connections(dial.myList.SelectedIndex).Directory + "\Rterm.exe"

                End If
            ElseIf My.Application.Faster_Settings.R_Connections.Count = 1 Then
                strR = My.Application.Faster_Settings.R_Connections(0).Directory & "\Rterm.exe"
            End If
        End If


        If IO.File.Exists(strR) Then

            With Me.m_Process.StartInfo
                .FileName = strR
                ' --no-save and --no-restore keep R from saving or loading a workspace on exit and
                ' start.
                .Arguments = " --ess --no-save --no-restore"
                ' Redirecting the streams requires UseShellExecute to be False.
                .UseShellExecute = False
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .RedirectStandardError = True
                .RedirectStandardInput = True
            End With

            Me.m_Process.Start()

            ' Background threads do not keep the application alive after the window closes.
            Me.m_OutputThread = New Thread(AddressOf StreamOutput)
            m_OutputThread.IsBackground = True
            Me.m_OutputThread.Start()

            Me.m_ErrorThread = New Thread(AddressOf Me.StreamError)
            m_ErrorThread.IsBackground = True
            Me.m_ErrorThread.Start()

            ' Kill and Restart are shown one at a time, matching whether R is running.
            Process_Kill.Visibility = Windows.Visibility.Visible
            Process_Restart.Visibility = Windows.Visibility.Collapsed

            ' Defines ls.objects in the new session as a single line. It lists every object with
            ' its type, size, rows and columns, and cat writes the data frame column by column
            ' (all names, then all types, and so on) followed by the fstr_objct_brws_cfnc marker.
            ' Since cat adds no line break, the values and the marker arrive as one line that
            ' AddText stores in tx_obj.
            StreamInput("ls.objects <- function (pos = 1, pattern, order.by) {" & _
                        "napply <- function(names, fn) sapply(names, function(x) " & _
                        "fn(get(x, pos = pos))); " & _
                        "names <- ls(pos = pos, pattern = pattern); " & _
                        "obj.class <- napply(names, function(x) as.character(class(x))[1]); " & _
                        "obj.mode <- napply(names, mode); " & _
                        "obj.type <- ifelse(is.na(obj.class), obj.mode, obj.class); " & _
                        "obj.size <- napply(names, object.size); " & _
                        "obj.dim <- t(napply(names, function(x) " & _
                        "as.numeric(dim(x))[1:2])); " & _
                        "vec <- is.na(obj.dim)[, 1] & (obj.type != ""function""); " & _
                        "obj.dim[vec, 1] <- napply(names, length)[vec]; " & _
                        "out <- data.frame(names, obj.type, obj.size, stringsAsFactors=FALSE, obj.dim); " & _
                        "names(out) <- c(""Name"", ""Type"", ""Size"", ""Rows"", ""Columns""); " & _
                        "if (!missing(order.by)) " & _
                        " out <- out[order(out[[order.by]]), ]; " & _
                        "x<-(cat(as.character(unlist(out)), ""fstr_objct_brws_cfnc"") );x;}" & vbCrLf)
            StreamInput(vbCrLf)
            ' Defines ls.usedPackages, which writes the sorted attached package names and then the
            ' fstr_objct_lbs_brws marker on one line, kept in tx_pkgss.
            StreamInput("ls.usedPackages<-function(){x<-(cat(sort((.packages())),""fstr_objct_lbs_brws""));x;}" & vbCrLf)
            StreamInput(vbCrLf)
            ' Defines fstr_Port, which prints "hlp_fsrt: " and the port of R's help server;
            ' AddText keeps that line in tx_hlp.
            StreamInput("fstr_Port <- function() {print(paste (""hlp_fsrt: "", tools:::httpdPort()))}" & vbCrLf)
            StreamInput(vbCrLf)

        Else
            System.Windows.Forms.MessageBox.Show("Can not use predefined R Connection. This property you can setup." & vbCrLf & "(Ribbon Main Menu - Settings - Properties)", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub Clear_Console_Click(sender As Object, e As RoutedEventArgs)
        myeditor.Text = ""
    End Sub
    ''' <summary>
    ''' These public commands act on the editor's selection; the bookmark commands use the line
    ''' where the selection starts.
    ''' </summary>
    Public Sub fold_Block()
        myeditor.CollapseBlock(myeditor.Selection.Start.iLine, myeditor.Selection.End.iLine)
    End Sub

    Public Sub add_Bookmark()
        myeditor.Bookmarks.Add(myeditor.Selection.Start.iLine)
    End Sub

    Public Sub remove_Bookmark()
        myeditor.Bookmarks.Remove(myeditor.Selection.Start.iLine)
    End Sub

    Public Sub prev_Bookmark()
        myeditor.GotoPrevBookmark(myeditor.Selection.Start.iLine)
    End Sub

    Public Sub next_Bookmark()
        myeditor.GotoNextBookmark(myeditor.Selection.Start.iLine)
    End Sub

    ''' <summary>
    ''' Enables the page setup, preview and print dialogs, prints with line numbers, and puts
    ''' today's date in the footer.
    ''' </summary>
    Public Sub print()
        Dim ps As PrintDialogSettings = New PrintDialogSettings()
        ps.IncludeLineNumbers = True
        ps.ShowPageSetupDialog = True
        ps.ShowPrintPreviewDialog = True
        ps.ShowPrintDialog = True
        ps.Title = "Faster R Code"
        ps.Header = "R code from FasteR software (www.rworkbench.example)"
        ps.Footer = Today()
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


    ''' <summary>
    ''' OutputWidth Click: Set width of the R Console output
    ''' </summary>
    Private Sub OutputWidth_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dim Width_of_CCon As String = InputBox("Type value of number of columns used in console output print. Predefined value is 80.", "Console Output Width", "80")
            Dim Number_of_Columns As Integer


            ' A failed parse leaves 0, which fails the range check. Values from 10 to 9999 are
            ' accepted; for example "120" sends options(width=120), which R uses as its print
            ' width.
            Int32.TryParse(Width_of_CCon, Number_of_Columns)
            If Number_of_Columns >= 10 And Number_of_Columns < 10000 Then
                StreamInput("options(width=" & Number_of_Columns & ")" & vbCrLf)
            Else
                System.Windows.Forms.MessageBox.Show("Defined value is out of the valid range.", "Output Width", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Empty code does nothing.
    ''' </summary>
    Public Sub RunCode(Code As String)
        If Code = "" Then Exit Sub

        Try
            ' More than one piece means the code holds line breaks. Such code is echoed between
            ' line breaks and sent to R at once. A single line is only written into the editor and
            ' reaches R when the user presses Enter.
            Dim t As String() = Code.Split(vbCrLf)
            If t.Length > 1 Then
                myeditor.GoEnd()
                myeditor.InsertText(vbCrLf & Code & vbCrLf, True)
                myeditor.GoEnd()
                StreamInput(Code)
            Else
                myeditor.GoEnd()
                myeditor.InsertText(Code, True)
                myeditor.GoEnd()
            End If

            ' Focus returns to the editor so typing and Enter go on in the console.
            Me.Focus()
            myeditor.Focus()

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Getting the list of the available packages in searching thread and
    ''' objects in variable environment
    ''' </summary>
    Public Sub GetBrowser()
        ' Results do not come back here: the reader thread's AddText later stores the marker lines
        ' in tx_obj and tx_pkgss, so a caller reads those fields after they are filled. Both
        ' helpers exist only after Process_Restart defined them in the current session.
        Try
            StreamInput("ls.objects()" & vbCrLf)
            StreamInput(vbCrLf)
            StreamInput("ls.usedPackages()" & vbCrLf)
            StreamInput(vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub GetHelp()
        Try
            ' Starts R's dynamic help server, then fstr_Port prints its port behind the hlp_fsrt
            ' marker, which AddText keeps in tx_hlp.
            StreamInput("tools::startDynamicHelp()" & vbCrLf)
            StreamInput(vbCrLf)
            StreamInput("fstr_Port()" & vbCrLf)
            StreamInput(vbCrLf)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub mn_LoadPackage_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' Sent as two lines; R keeps reading until the brace of local closes. A graphical list
            ' offers all installed packages, and library loads the choice only when a non-empty
            ' name comes back.
            StreamInput("local({pkg <- select.list(sort(.packages(all.available = TRUE)),graphics=TRUE)" & vbCrLf & _
                "if(nchar(pkg)) library(pkg, character.only=TRUE)})" & vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' This handler and the ones below only send R's own menu helpers; any dialog comes from R, and
    ''' their output returns through the reader threads.
    ''' </summary>
    Private Sub mn_SetCrannMirror_Click(sender As Object, e As RoutedEventArgs)
        Try
            StreamInput("chooseCRANmirror()" & vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mn_SelectRepositiories_Click(sender As Object, e As RoutedEventArgs)
        Try
            StreamInput("setRepositories()" & vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mn_InstallPackage_Click(sender As Object, e As RoutedEventArgs)
        Try
            StreamInput("utils:::menuInstallPkgs()" & vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mn_InstallFromZip_Click(sender As Object, e As RoutedEventArgs)
        Try
            StreamInput("utils:::menuInstallLocal()" & vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mn_UpdatePackage_Click(sender As Object, e As RoutedEventArgs)
        Try
            ' ask='graphics' lets the user choose the packages in a graphical list, and
            ' checkBuilt=TRUE also offers packages built under an older R version.
            StreamInput("update.packages(ask='graphics',checkBuilt=TRUE)" & vbCrLf)
        Catch ex As Exception

        End Try
    End Sub

End Class
