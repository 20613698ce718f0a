' A WPF dialog that collects options for R's grDevices xfig call and writes them as an argument
' list such as "(onefile=TRUE, width=7)" into ReturnCode. Pressing Enter or the second button
' builds that string, sets isApply and closes the window. Escape or the first button closes it
' without touching either field, so the caller should check isApply before reading ReturnCode.
' Text boxes are copied in as typed, and combo boxes left at index 0 add nothing, so only the
' options the user set appear. F1 asks the main window's help object for the xfig page.
Imports System.Windows

Public Class grDevices_xfig

    ''' <summary>
    ''' Becomes True only when Button2_Click runs to the end, which lets the caller tell an apply
    ''' from a cancel after the window closes.
    ''' </summary>
    Public isApply As Boolean = False
    ''' <summary>
    ''' Stays Nothing until the dialog is applied; after that it always starts with "(" and ends
    ''' with ")".
    ''' </summary>
    Public ReturnCode As String
    ''' <summary>
    ''' Makes the height cap in my_Loaded run once, even if Loaded is raised again later.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Enter reuses the apply handler with Nothing arguments, which is safe because that
            ' handler never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' The help request goes through the application's main window, cast to MainWindow, and
            ' its myRHelp member.
            Dim myWin As MainWindow = Application.Current.MainWindow
            myWin.myRHelp.GetFunctionHelpOut("grDevices", "xfig")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window taller than 500 pixels is capped at 500; SizeToContent is switched to
            ' Manual first so the explicit Height takes effect.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' "out" starts as "(", so a length of 1 means no argument has been written yet; each later
        ' option checks this to decide whether it needs a ", " separator.
        Dim out As String = "("
        ' The text is inserted exactly as typed, with no quoting, so the user must enter a valid R
        ' expression.
        If Me.txt_file.Text <> "" Then
            out = out & "file=" & txt_file.Text
        End If
        ' The combo convention used throughout: index 0 leaves R's default, index 1 writes FALSE,
        ' index 2 writes TRUE, and any higher index writes nothing.
        If cb_oneFile.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_oneFile.SelectedIndex = 1 Then
                    out = out & "onefile=FALSE"
                ElseIf cb_oneFile.SelectedIndex = 2 Then
                    out = out & "onefile=TRUE"
                End If
            Else
                If cb_oneFile.SelectedIndex = 1 Then
                    out = out & ", onefile=FALSE"
                ElseIf cb_oneFile.SelectedIndex = 2 Then
                    out = out & ", onefile=TRUE"
                End If
            End If
        End If
        ' Example trace with onefile at index 2 and encoding "x": "(" becomes "(onefile=TRUE", and
        ' since the length is no longer 1, it then becomes "(onefile=TRUE, encoding=x".
        If Me.txt_encoding.Text <> "" Then
            If out.Length = 1 Then
                out = out & "encoding=" & txt_encoding.Text
            Else
                out = out & ", encoding=" & txt_encoding.Text
            End If
        End If
        ' Indices 1 to 5 map to fixed quoted paper values; index 5 writes the literal word
        ' papersize in quotes.
        If cb_paper.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_paper.SelectedIndex = 1 Then
                    out = out & "paper=""A4"""
                ElseIf cb_paper.SelectedIndex = 2 Then
                    out = out & "paper=""Letter"""
                ElseIf cb_paper.SelectedIndex = 3 Then
                    out = out & "paper=""Legal"""
                ElseIf cb_paper.SelectedIndex = 4 Then
                    out = out & "paper=""default"""
                ElseIf cb_paper.SelectedIndex = 5 Then
                    out = out & "paper=""papersize"""
                End If
            Else
                If cb_paper.SelectedIndex = 1 Then
                    out = out & ", paper=""A4"""
                ElseIf cb_paper.SelectedIndex = 2 Then
                    out = out & ", paper=""Letter"""
                ElseIf cb_paper.SelectedIndex = 3 Then
                    out = out & ", paper=""Legal"""
                ElseIf cb_paper.SelectedIndex = 4 Then
                    out = out & ", paper=""default"""
                ElseIf cb_paper.SelectedIndex = 5 Then
                    out = out & ", paper=""papersize"""
                End If
            End If
        End If
        ' Follows the same index 0/1/2 mapping as onefile.
        If cb_Horizontal.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_Horizontal.SelectedIndex = 1 Then
                    out = out & "horizontal=FALSE"
                ElseIf cb_Horizontal.SelectedIndex = 2 Then
                    out = out & "horizontal=TRUE"
                End If
            Else
                If cb_Horizontal.SelectedIndex = 1 Then
                    out = out & ", horizontal=FALSE"
                ElseIf cb_Horizontal.SelectedIndex = 2 Then
                    out = out & ", horizontal=TRUE"
                End If
            End If
        End If
        ' Width and height, like the other text fields, are copied in unchecked, so non-numeric
        ' input passes straight through to the R call.
        If Me.txt_width.Text <> "" Then
            If out.Length = 1 Then
                out = out & "width=" & txt_width.Text
            Else
                out = out & ", width=" & txt_width.Text
            End If
        End If
        ' The txt_heigth box supplies the height argument.
        If Me.txt_heigth.Text <> "" Then
            If out.Length = 1 Then
                out = out & "height=" & txt_heigth.Text
            Else
                out = out & ", height=" & txt_heigth.Text
            End If
        End If
        ' Indices 1 to 8 each select one quoted font family name; index 0 or any higher index adds
        ' nothing.
        If cb_family.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_family.SelectedIndex = 1 Then
                    out = out & "family=""AvantGarde"""
                ElseIf cb_family.SelectedIndex = 2 Then
                    out = out & "family=""Bookman"""
                ElseIf cb_family.SelectedIndex = 3 Then
                    out = out & "family=""Courier"""
                ElseIf cb_family.SelectedIndex = 4 Then
                    out = out & "family=""Helvetica"""
                ElseIf cb_family.SelectedIndex = 5 Then
                    out = out & "family=""Helvetica-Narrow"""
                ElseIf cb_family.SelectedIndex = 6 Then
                    out = out & "family=""NewCenturySchoolbook"""
                ElseIf cb_family.SelectedIndex = 7 Then
                    out = out & "family=""Palatino"""
                ElseIf cb_family.SelectedIndex = 8 Then
                    out = out & "family=""Times"""
                End If
            Else
                If cb_family.SelectedIndex = 1 Then
                    out = out & ", family=""AvantGarde"""
                ElseIf cb_family.SelectedIndex = 2 Then
                    out = out & ", family=""Bookman"""
                ElseIf cb_family.SelectedIndex = 3 Then
                    out = out & ", family=""Courier"""
                ElseIf cb_family.SelectedIndex = 4 Then
                    out = out & ", family=""Helvetica"""
                ElseIf cb_family.SelectedIndex = 5 Then
                    out = out & ", family=""Helvetica-Narrow"""
                ElseIf cb_family.SelectedIndex = 6 Then
                    out = out & ", family=""NewCenturySchoolbook"""
                ElseIf cb_family.SelectedIndex = 7 Then
                    out = out & ", family=""Palatino"""
                ElseIf cb_family.SelectedIndex = 8 Then
                    out = out & ", family=""Times"""
                End If
            End If
        End If
        ' The pointsize, bg and fg boxes follow the same verbatim-text rule as file and encoding.
        If Me.txt_pointSize.Text <> "" Then
            If out.Length = 1 Then
                out = out & "pointsize=" & txt_pointSize.Text
            Else
                out = out & ", pointsize=" & txt_pointSize.Text
            End If
        End If
        If Me.txt_bg.Text <> "" Then
            If out.Length = 1 Then
                out = out & "bg=" & txt_bg.Text
            Else
                out = out & ", bg=" & txt_bg.Text
            End If
        End If
        If Me.txt_fg.Text <> "" Then
            If out.Length = 1 Then
                out = out & "fg=" & txt_fg.Text
            Else
                out = out & ", fg=" & txt_fg.Text
            End If
        End If
        ' The pagecentre, defaultfont and textspecial combos all use the index 0/1/2 mapping.
        If cb_pagecentre.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_pagecentre.SelectedIndex = 1 Then
                    out = out & "pagecentre=FALSE"
                ElseIf cb_pagecentre.SelectedIndex = 2 Then
                    out = out & "pagecentre=TRUE"
                End If
            Else
                If cb_pagecentre.SelectedIndex = 1 Then
                    out = out & ", pagecentre=FALSE"
                ElseIf cb_pagecentre.SelectedIndex = 2 Then
                    out = out & ", pagecentre=TRUE"
                End If
            End If
        End If
        If cb_defaultfont.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_defaultfont.SelectedIndex = 1 Then
                    out = out & "defaultfont=FALSE"
                ElseIf cb_defaultfont.SelectedIndex = 2 Then
                    out = out & "defaultfont=TRUE"
                End If
            Else
                If cb_defaultfont.SelectedIndex = 1 Then
                    out = out & ", defaultfont=FALSE"
                ElseIf cb_defaultfont.SelectedIndex = 2 Then
                    out = out & ", defaultfont=TRUE"
                End If
            End If
        End If
        If cb_textspecial.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_textspecial.SelectedIndex = 1 Then
                    out = out & "textspecial=FALSE"
                ElseIf cb_textspecial.SelectedIndex = 2 Then
                    out = out & "textspecial=TRUE"
                End If
            Else
                If cb_textspecial.SelectedIndex = 1 Then
                    out = out & ", textspecial=FALSE"
                ElseIf cb_textspecial.SelectedIndex = 2 Then
                    out = out & ", textspecial=TRUE"
                End If
            End If
        End If
        ' If no option was set, the result is "()".
        ReturnCode = out & ")"
        ' The flag is set before Close so that it is already True when the caller resumes after
        ' the dialog closes.
        isApply = True
        Me.Close()
    End Sub
End Class
