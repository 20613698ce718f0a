' Builds the argument list for a boxplot call from the dialog's text boxes and combo boxes, and
' hands it back through public fields once the window closes. Button2 or the Enter key reads every
' control in a fixed order and joins the non-empty ones into one parenthesised, comma-separated
' string. That string goes into ReturnCode, and IsApply becomes True. Escape or Button1 closes the
' window without touching either field. F1 opens help for the graphics boxplot entry through the
' main window.
Imports System.Windows.Input
Imports System.Windows

Public Class graphics_boxplot
    ''' <summary>
    ''' Becomes True only after Button2_Click has finished building ReturnCode, so it tells an
    ''' applied close from a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument list, parentheses included, for example "(y ~ g, data=df,
    ''' notch=TRUE)". It stays empty unless the dialog is applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run on the first Loaded event only, so later Loaded events
    ''' keep whatever size the window has then.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Enter runs the same builder as the Apply button. Passing Nothing works because
            ' Button2_Click never reads its sender or event arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The application's main window is taken as MainWindow so its help object can be
            ' reached. The two strings select the package and the topic.
            Dim aux As MainWindow = Application.Current.MainWindow
            aux.myRHelp.GetFunctionHelpOut("graphics", "boxplot")
        End If

    End Sub

    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Caps a tall dialog at 500 pixels. SizeToContent is set to Manual first so the fixed
            ' Height is used instead of the content's height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes the dialog with IsApply still False, so ReturnCode is left unchanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

        Dim ret_string As String
        ' Whenever ret_string.Length is 1, only "(" is present and no argument has been added yet.
        ' Every block below tests this to decide whether a leading ", " separator is needed. For
        ' example, with only width 0.5 filled in, the result is "(width=0.5)", not "(,
        ' width=0.5)".
        ret_string = "("
        ' The formula is inserted as typed, with no name, so it can only sit in the first,
        ' positional slot.
        If Not txt_formula.Text = "" Then
            ret_string = ret_string + txt_formula.Text
        End If
        ' Each filled text box adds name=value, with the text copied verbatim and unquoted, so
        ' users must type any quotes themselves.
        If Not txt_data.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "data=" + txt_data.Text
            Else
                ret_string = ret_string + ", data=" + txt_data.Text
            End If
        End If
        If Not txt_subset.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "subset=" + txt_subset.Text
            Else
                ret_string = ret_string + ", subset=" + txt_subset.Text
            End If
        End If
        If Not txt_na_action.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "na.action=" + txt_na_action.Text
            Else
                ret_string = ret_string + ", na.action=" + txt_na_action.Text
            End If
        End If
        ' Like the formula, x is added without a name. It lands after any formula, data, subset or
        ' na.action text already written.
        If Not txt_x.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + txt_x.Text
            Else
                ret_string = ret_string + ", " + txt_x.Text
            End If
        End If
        If Not txt_range.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "range=" + txt_range.Text
            Else
                ret_string = ret_string + ", range=" + txt_range.Text
            End If
        End If
        If Not txt_width.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "width=" + txt_width.Text
            Else
                ret_string = ret_string + ", width=" + txt_width.Text
            End If
        End If
        ' For the tri-state combo boxes, index 0 leaves the argument out so the function's default
        ' applies, index 1 writes FALSE and index 2 writes TRUE. Any other index adds nothing.
        If cb_varwidth.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_varwidth.SelectedIndex = 1 Then
                    ret_string = ret_string + "varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    ret_string = ret_string + "varwidth=TRUE"
                End If
            Else
                If cb_varwidth.SelectedIndex = 1 Then
                    ret_string = ret_string + ", varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    ret_string = ret_string + ", varwidth=TRUE"
                End If
            End If
        End If
        If cb_notch.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_notch.SelectedIndex = 1 Then
                    ret_string = ret_string + "notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    ret_string = ret_string + "notch=TRUE"
                End If
            Else
                If cb_notch.SelectedIndex = 1 Then
                    ret_string = ret_string + ", notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    ret_string = ret_string + ", notch=TRUE"
                End If
            End If
        End If
        If cb_outline.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_outline.SelectedIndex = 1 Then
                    ret_string = ret_string + "outline=FALSE"
                ElseIf cb_outline.SelectedIndex = 2 Then
                    ret_string = ret_string + "outline=TRUE"
                End If
            Else
                If cb_outline.SelectedIndex = 1 Then
                    ret_string = ret_string + ", outline=FALSE"
                ElseIf cb_outline.SelectedIndex = 2 Then
                    ret_string = ret_string + ", outline=TRUE"
                End If
            End If
        End If
        If Not txt_names.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "names=" + txt_names.Text
            Else
                ret_string = ret_string + ", names=" + txt_names.Text
            End If
        End If
        If Not txt_boxwex.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "boxwex=" + txt_boxwex.Text
            Else
                ret_string = ret_string + ", boxwex=" + txt_boxwex.Text
            End If
        End If
        If Not txt_staplewex.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "staplewex=" + txt_staplewex.Text
            Else
                ret_string = ret_string + ", staplewex=" + txt_staplewex.Text
            End If
        End If
        If Not txt_outwex.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "outwex=" + txt_outwex.Text
            Else
                ret_string = ret_string + ", outwex=" + txt_outwex.Text
            End If
        End If
        If cb_plot.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_plot.SelectedIndex = 1 Then
                    ret_string = ret_string + "plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    ret_string = ret_string + "plot=TRUE"
                End If
            Else
                If cb_plot.SelectedIndex = 1 Then
                    ret_string = ret_string + ", plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    ret_string = ret_string + ", plot=TRUE"
                End If
            End If
        End If
        If Not txt_border.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "border=" + txt_border.Text
            Else
                ret_string = ret_string + ", border=" + txt_border.Text
            End If
        End If
        If Not txt_col.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "col=" + txt_col.Text
            Else
                ret_string = ret_string + ", col=" + txt_col.Text
            End If
        End If
        ' Index 1, 2 or 3 writes log ="x", ="y" or ="xy" as a quoted string. The text puts a space
        ' between log and the equals sign.
        If cb_log.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_log.SelectedIndex = 1 Then
                    ret_string = ret_string + "log =""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    ret_string = ret_string + "log =""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    ret_string = ret_string + "log =""xy"""
                End If
            Else
                If cb_log.SelectedIndex = 1 Then
                    ret_string = ret_string + ", log =""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    ret_string = ret_string + ", log =""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    ret_string = ret_string + ", log =""xy"""
                End If
            End If
        End If
        If Not txt_pars.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "pars=" + txt_pars.Text
            Else
                ret_string = ret_string + ", pars=" + txt_pars.Text
            End If
        End If
        If cb_horizontal.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    ret_string = ret_string + "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    ret_string = ret_string + "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    ret_string = ret_string + ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    ret_string = ret_string + ", horizontal=TRUE"
                End If
            End If
        End If
        If cb_add.SelectedIndex > 0 Then
            If ret_string.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then
                    ret_string = ret_string + "add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    ret_string = ret_string + "add=TRUE"
                End If
            Else
                If cb_add.SelectedIndex = 1 Then
                    ret_string = ret_string + ", add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    ret_string = ret_string + ", add=TRUE"
                End If
            End If
        End If
        ' at is the last argument checked, so when it is filled in it always ends up at the end of
        ' the list.
        If Not txt_at.Text = "" Then
            If ret_string.Length = 1 Then
                ret_string = ret_string + "at=" + txt_at.Text
            Else
                ret_string = ret_string + ", at=" + txt_at.Text
            End If
        End If
        ' If every control was left empty, the result is just "()".
        ret_string = ret_string + ")"
        ' ReturnCode is assigned before IsApply is set and before the window closes, so the string
        ' is already in place whenever IsApply reads True.
        ReturnCode = ret_string
        IsApply = True
        Me.Close()
    End Sub
End Class
