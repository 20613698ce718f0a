' A WPF dialog that turns its form controls into a parenthesised R argument list, shaped for
' lattice's panel.axis. Applying, by Button2 or the Enter key, runs Button2_Click, which reads
' every combo box and text box in a fixed order and appends a name=value pair for each one that is
' set. The result goes into ReturnCode, and IsApply is set to True. Escape and Button1 close the
' window without touching either field, so a caller can check IsApply and then read ReturnCode
' once the window has closed.
Imports System.Windows.Input

Public Class lattice_panel_axis

    ''' <summary>
    ''' Set to True only in Button2_Click, just before the window closes, so False after closing
    ''' means the dialog was cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the dialog is applied. It then always holds a complete "(...)" list, and
    ''' that list is "()" when no control was set.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards the height cap so it runs only on the first Loaded event this window raises.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Escape cancels, and Enter applies by calling the click handler directly. Passing Nothing for
    ''' sender and e works because Button2_Click never reads them.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' This relies on the application's main window being a MainWindow, since myRHelp is
            ' reached through that type.
            Dim f2 As MainWindow = Windows.Application.Current.MainWindow
            ' F1 opens the help for lattice's panel.axis function.
            f2.myRHelp.GetFunctionHelpOut("lattice", "panel.axis")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' ActualHeight still reflects the content-sized layout here. If the content is 720 tall,
        ' SizeToContent switches to Manual and the window is fixed at 500, so it no longer grows
        ' with its content.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

            ' Cleared after the first pass, so any later Loaded event leaves a height the user has
            ' since changed alone.
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel closes without touching IsApply or ReturnCode, so they keep False and "".
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' rcode starts as "(" and every block below tests Length = 1 to mean "nothing appended
        ' yet", so only the first pair goes in without a leading comma. For example, setting only
        ' at to 1:5 and ticks to TRUE gives "(at=1:5, ticks=TRUE)".
        Dim rcode As String = "("

        ' Index 0 means leave the argument out. Indexes 1 to 4 map to bottom, left, top and right,
        ' and any higher index appends nothing.
        If cb_side.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_side.SelectedIndex = 1 Then
                    ' side and which.half are the only arguments whose values are quoted here.
                    rcode = rcode & "side=""bottom"""
                ElseIf cb_side.SelectedIndex = 2 Then
                    rcode = rcode & "side=""left"""
                ElseIf cb_side.SelectedIndex = 3 Then
                    rcode = rcode & "side=""top"""
                ElseIf cb_side.SelectedIndex = 4 Then
                    rcode = rcode & "side=""right"""
                End If
            Else
                If cb_side.SelectedIndex = 1 Then
                    rcode = rcode & ", side=""bottom"""
                ElseIf cb_side.SelectedIndex = 2 Then
                    rcode = rcode & ", side=""left"""
                ElseIf cb_side.SelectedIndex = 3 Then
                    rcode = rcode & ", side=""top"""
                ElseIf cb_side.SelectedIndex = 4 Then
                    rcode = rcode & ", side=""right"""
                End If
            End If
        End If

        ' Text box contents are pasted in verbatim as R code, with no quoting or checking, so a
        ' string value needs its quotes typed by the user. Only an exactly empty box is skipped; a
        ' box holding just spaces still adds "at=" followed by those spaces.
        If txt_at.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "at=" & txt_at.Text
            Else
                rcode = rcode & ", at=" & txt_at.Text
            End If
        End If

        ' For this and the following logical combos (draw.labels, check.overlap, outside, ticks
        ' and half), index 1 emits FALSE, index 2 emits TRUE, and index 0 omits the argument.
        If cb_labels.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_labels.SelectedIndex = 1 Then
                    rcode = rcode & "labels=FALSE"
                ElseIf cb_labels.SelectedIndex = 2 Then
                    rcode = rcode & "labels=TRUE"
                End If
            Else
                If cb_labels.SelectedIndex = 1 Then
                    rcode = rcode & ", labels=FALSE"
                ElseIf cb_labels.SelectedIndex = 2 Then
                    rcode = rcode & ", labels=TRUE"
                End If
            End If
        End If

        If cb_draw_labels.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_draw_labels.SelectedIndex = 1 Then
                    rcode = rcode & "draw.labels=FALSE"
                ElseIf cb_draw_labels.SelectedIndex = 2 Then
                    rcode = rcode & "draw.labels=TRUE"
                End If
            Else
                If cb_draw_labels.SelectedIndex = 1 Then
                    rcode = rcode & ", draw.labels=FALSE"
                ElseIf cb_draw_labels.SelectedIndex = 2 Then
                    rcode = rcode & ", draw.labels=TRUE"
                End If
            End If
        End If

        If cb_check_overlap.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_check_overlap.SelectedIndex = 1 Then
                    rcode = rcode & "check.overlap=FALSE"
                ElseIf cb_check_overlap.SelectedIndex = 2 Then
                    rcode = rcode & "check.overlap=TRUE"
                End If
            Else
                If cb_check_overlap.SelectedIndex = 1 Then
                    rcode = rcode & ", check.overlap=FALSE"
                ElseIf cb_check_overlap.SelectedIndex = 2 Then
                    rcode = rcode & ", check.overlap=TRUE"
                End If
            End If
        End If

        If cb_outside.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_outside.SelectedIndex = 1 Then
                    rcode = rcode & "outside=FALSE"
                ElseIf cb_outside.SelectedIndex = 2 Then
                    rcode = rcode & "outside=TRUE"
                End If
            Else
                If cb_outside.SelectedIndex = 1 Then
                    rcode = rcode & ", outside=FALSE"
                ElseIf cb_outside.SelectedIndex = 2 Then
                    rcode = rcode & ", outside=TRUE"
                End If
            End If
        End If

        If cb_ticks.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_ticks.SelectedIndex = 1 Then
                    rcode = rcode & "ticks=FALSE"
                ElseIf cb_ticks.SelectedIndex = 2 Then
                    rcode = rcode & "ticks=TRUE"
                End If
            Else
                If cb_ticks.SelectedIndex = 1 Then
                    rcode = rcode & ", ticks=FALSE"
                ElseIf cb_ticks.SelectedIndex = 2 Then
                    rcode = rcode & ", ticks=TRUE"
                End If
            End If
        End If

        If cb_half.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_half.SelectedIndex = 1 Then
                    rcode = rcode & "half=FALSE"
                ElseIf cb_half.SelectedIndex = 2 Then
                    rcode = rcode & "half=TRUE"
                End If
            Else
                If cb_half.SelectedIndex = 1 Then
                    rcode = rcode & ", half=FALSE"
                ElseIf cb_half.SelectedIndex = 2 Then
                    rcode = rcode & ", half=TRUE"
                End If
            End If
        End If

        ' Index 1 gives "lower" and index 2 gives "upper", each quoted as an R string.
        If cb_which_half.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_which_half.SelectedIndex = 1 Then
                    rcode = rcode & "which.half=""lower"""
                ElseIf cb_which_half.SelectedIndex = 2 Then
                    rcode = rcode & "which.half=""upper"""
                End If
            Else
                If cb_which_half.SelectedIndex = 1 Then
                    rcode = rcode & ", which.half=""lower"""
                ElseIf cb_which_half.SelectedIndex = 2 Then
                    rcode = rcode & ", which.half=""upper"""
                End If
            End If
        End If

        ' The remaining text boxes follow the same pattern as at. Arguments always appear in the
        ' order of these blocks, whatever order the user filled them in.
        If txt_tck.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "tck=" & txt_tck.Text
            Else
                rcode = rcode & ", tck=" & txt_tck.Text
            End If
        End If

        If txt_rot.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "rot=" & txt_rot.Text
            Else
                rcode = rcode & ", rot=" & txt_rot.Text
            End If
        End If

        ' The text.* group sets the appearance of the axis labels. Each value is inserted exactly
        ' as typed, so text.col must be typed with its own quotes, such as "red", to come out as
        ' text.col="red".
        If txt_text_col.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.col=" & txt_text_col.Text
            Else
                rcode = rcode & ", text.col=" & txt_text_col.Text
            End If
        End If
        If txt_text_alpha.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.alpha=" & txt_text_alpha.Text
            Else
                rcode = rcode & ", text.alpha=" & txt_text_alpha.Text
            End If
        End If
        If txt_text_cex.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.cex=" & txt_text_cex.Text
            Else
                rcode = rcode & ", text.cex=" & txt_text_cex.Text
            End If
        End If
        If txt_text_font.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.font=" & txt_text_font.Text
            Else
                rcode = rcode & ", text.font=" & txt_text_font.Text
            End If
        End If
        If txt_text_fontfamily.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.fontfamily=" & txt_text_fontfamily.Text
            Else
                rcode = rcode & ", text.fontfamily=" & txt_text_fontfamily.Text
            End If
        End If
        If txt_text_fontface.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.fontface=" & txt_text_fontface.Text
            Else
                rcode = rcode & ", text.fontface=" & txt_text_fontface.Text
            End If
        End If
        If txt_text_lineheight.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "text.lineheight=" & txt_text_lineheight.Text
            Else
                rcode = rcode & ", text.lineheight=" & txt_text_lineheight.Text
            End If
        End If
        ' The line.* group sets the tick and axis line style, copied verbatim in the same way as
        ' the text.* values.
        If txt_line_col.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "line.col=" & txt_line_col.Text
            Else
                rcode = rcode & ", line.col=" & txt_line_col.Text
            End If
        End If
        If txt_line_lty.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "line.lty=" & txt_line_lty.Text
            Else
                rcode = rcode & ", line.lty=" & txt_line_lty.Text
            End If
        End If
        If txt_line_lwd.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "line.lwd=" & txt_line_lwd.Text
            Else
                rcode = rcode & ", line.lwd=" & txt_line_lwd.Text
            End If
        End If
        If txt_line_alpha.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "line.alpha=" & txt_line_alpha.Text
            Else
                rcode = rcode & ", line.alpha=" & txt_line_alpha.Text
            End If
        End If

        ' The closing parenthesis is always added. When every control is left at its default,
        ' ReturnCode becomes "()" even though IsApply is still set.
        ReturnCode = rcode & ")"
        ' IsApply is set before Close so both fields already hold their final values when the
        ' window finishes closing.
        IsApply = True
        Me.Close()

    End Sub

End Class
