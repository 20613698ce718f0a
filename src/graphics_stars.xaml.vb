' Collects the options for a stars plot and turns them into one parenthesized argument string, for
' example "(x, full=TRUE, main=...)". Confirming with Button2 or the Enter key stores that string
' in ReturnCode, sets IsApply and closes the window. Escape or Button1 close without touching
' either field, so a caller should read ReturnCode only when IsApply is True. F1 asks the main
' window's help object for the graphics/stars topic, and the first load caps the window height at
' 500.
Imports System.Windows

Public Class graphics_stars
    ''' <summary>
    ''' Stays False unless Button2_Click runs, which lets the caller tell an applied dialog from a
    ''' cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument string; it stays empty when the dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes sure the height cap in my_Loaded is applied on the first Loaded event only, so later
    ''' Loaded events leave the user's sizing alone.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Escape closes without applying, so IsApply stays False.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Enter runs the same handler as Button2, passing Nothing for sender and e; this works
            ' because Button2_Click reads neither argument.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1
            ' The help request goes through the application's main window, which is expected to be
            ' a MainWindow exposing myRHelp.
            Dim F As MainWindow = Application.Current.MainWindow
            F.myRHelp.GetFunctionHelpOut("graphics", "stars")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight here is the content-driven height; only windows taller than 500 get
            ' capped.
            If Me.ActualHeight > 500 Then
                ' Switching to manual sizing first lets the fixed Height of 500 take effect
                ' instead of the size that comes from the content.
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub


    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Cancel path: the window closes with IsApply left False and ReturnCode left empty.
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' S starts as "(", so S.Length = 1 means nothing has been appended yet. Each later option
        ' uses that test to decide between no separator and a leading ", ". For example, with x
        ' empty, full at index 2 and main "t", the result is "(full=TRUE, main=t)".
        Dim S As String = "("

        ' x is the only value added without a name, and it comes first, so it is passed
        ' positionally.
        If txt_x.Text <> "" Then
            S &= txt_x.Text
        End If

        ' The combo boxes share one rule: index 0 leaves the argument out, 1 appends FALSE and 2
        ' appends TRUE. Any other index appends nothing.
        If cb_full.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_full.SelectedIndex = 1 Then : S &= "full=FALSE"
                ElseIf cb_full.SelectedIndex = 2 Then : S &= "full=TRUE" : End If
            Else
                If cb_full.SelectedIndex = 1 Then : S &= ", full=FALSE"
                ElseIf cb_full.SelectedIndex = 2 Then : S &= ", full=TRUE" : End If
            End If
        End If

        If cb_scale.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_scale.SelectedIndex = 1 Then : S &= "scale=FALSE"
                ElseIf cb_scale.SelectedIndex = 2 Then : S &= "scale=TRUE" : End If
            Else
                If cb_scale.SelectedIndex = 1 Then : S &= ", scale=FALSE"
                ElseIf cb_scale.SelectedIndex = 2 Then : S &= ", scale=TRUE" : End If
            End If
        End If

        If cb_radius.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_radius.SelectedIndex = 1 Then : S &= "radius=FALSE"
                ElseIf cb_radius.SelectedIndex = 2 Then : S &= "radius=TRUE" : End If
            Else
                If cb_radius.SelectedIndex = 1 Then : S &= ", radius=FALSE"
                ElseIf cb_radius.SelectedIndex = 2 Then : S &= ", radius=TRUE" : End If
            End If
        End If

        ' Text box contents are inserted verbatim, with no quoting, trimming or checking, so the
        ' text must already be written exactly as it should appear in the call.
        If txt_labels.Text <> "" Then
            If S.Length = 1 Then : S &= "labels=" & txt_labels.Text
            Else : S &= ", labels=" & txt_labels.Text : End If
        End If

        If txt_locations.Text <> "" Then
            If S.Length = 1 Then : S &= "locations=" & txt_locations.Text
            Else : S &= ", locations=" & txt_locations.Text : End If
        End If

        If txt_nrow.Text <> "" Then
            If S.Length = 1 Then : S &= "nrow=" & txt_nrow.Text
            Else : S &= ", nrow=" & txt_nrow.Text : End If
        End If

        If txt_ncol.Text <> "" Then
            If S.Length = 1 Then : S &= "ncol=" & txt_ncol.Text
            Else : S &= ", ncol=" & txt_ncol.Text : End If
        End If

        If txt_len.Text <> "" Then
            If S.Length = 1 Then : S &= "len=" & txt_len.Text
            Else : S &= ", len=" & txt_len.Text : End If
        End If

        ' Dotted argument names such as key.loc are written out exactly as the target function
        ' expects them.
        If txt_key_loc.Text <> "" Then
            If S.Length = 1 Then : S &= "key.loc=" & txt_key_loc.Text
            Else : S &= ", key.loc=" & txt_key_loc.Text : End If
        End If

        If txt_key_labels.Text <> "" Then
            If S.Length = 1 Then : S &= "key.labels=" & txt_key_labels.Text
            Else : S &= ", key.labels=" & txt_key_labels.Text : End If
        End If

        If txt_key_xpd.Text <> "" Then
            If S.Length = 1 Then : S &= "key.xpd=" & txt_key_xpd.Text
            Else : S &= ", key.xpd=" & txt_key_xpd.Text : End If
        End If

        If txt_xlim.Text <> "" Then
            If S.Length = 1 Then : S &= "xlim=" & txt_xlim.Text
            Else : S &= ", xlim=" & txt_xlim.Text : End If
        End If

        If txt_ylim.Text <> "" Then
            If S.Length = 1 Then : S &= "ylim=" & txt_ylim.Text
            Else : S &= ", ylim=" & txt_ylim.Text : End If
        End If

        ' Uses the same index rule as the other combo boxes: 0 leaves the argument out, 1 gives
        ' FALSE and 2 gives TRUE.
        If cb_flip_labels.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_flip_labels.SelectedIndex = 1 Then : S &= "flip.labels=FALSE"
                ElseIf cb_flip_labels.SelectedIndex = 2 Then : S &= "flip.labels=TRUE" : End If
            Else
                If cb_flip_labels.SelectedIndex = 1 Then : S &= ", flip.labels=FALSE"
                ElseIf cb_flip_labels.SelectedIndex = 2 Then : S &= ", flip.labels=TRUE" : End If
            End If
        End If

        If cb_draw_segments.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_draw_segments.SelectedIndex = 1 Then : S &= "draw.segments=FALSE"
                ElseIf cb_draw_segments.SelectedIndex = 2 Then : S &= "draw.segments=TRUE" : End If
            Else
                If cb_draw_segments.SelectedIndex = 1 Then : S &= ", draw.segments=FALSE"
                ElseIf cb_draw_segments.SelectedIndex = 2 Then : S &= ", draw.segments=TRUE" : End If
            End If
        End If

        If txt_col_segments.Text <> "" Then
            If S.Length = 1 Then : S &= "col.segments=" & txt_col_segments.Text
            Else : S &= ", col.segments=" & txt_col_segments.Text : End If
        End If

        If txt_col_stars.Text <> "" Then
            If S.Length = 1 Then : S &= "col.stars=" & txt_col_stars.Text
            Else : S &= ", col.stars=" & txt_col_stars.Text : End If
        End If

        If txt_col_lines.Text <> "" Then
            If S.Length = 1 Then : S &= "col.lines=" & txt_col_lines.Text
            Else : S &= ", col.lines=" & txt_col_lines.Text : End If
        End If

        If cb_axes.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_axes.SelectedIndex = 1 Then : S &= "axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then : S &= "axes=TRUE" : End If
            Else
                If cb_axes.SelectedIndex = 1 Then : S &= ", axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then : S &= ", axes=TRUE" : End If
            End If
        End If

        If cb_frame_plot.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_frame_plot.SelectedIndex = 1 Then : S &= "frame.plot=FALSE"
                ElseIf cb_frame_plot.SelectedIndex = 2 Then : S &= "frame.plot=TRUE" : End If
            Else
                If cb_frame_plot.SelectedIndex = 1 Then : S &= ", frame.plot=FALSE"
                ElseIf cb_frame_plot.SelectedIndex = 2 Then : S &= ", frame.plot=TRUE" : End If
            End If
        End If

        ' A title given as plain words without its own quotes is passed on unquoted.
        If txt_main.Text <> "" Then
            If S.Length = 1 Then : S &= "main=" & txt_main.Text
            Else : S &= ", main=" & txt_main.Text : End If
        End If

        If txt_sub.Text <> "" Then
            If S.Length = 1 Then : S &= "sub=" & txt_sub.Text
            Else : S &= ", sub=" & txt_sub.Text : End If
        End If

        If txt_xlab.Text <> "" Then
            If S.Length = 1 Then : S &= "xlab=" & txt_xlab.Text
            Else : S &= ", xlab=" & txt_xlab.Text : End If
        End If

        If txt_ylab.Text <> "" Then
            If S.Length = 1 Then : S &= "ylab=" & txt_ylab.Text
            Else : S &= ", ylab=" & txt_ylab.Text : End If
        End If

        If txt_cex.Text <> "" Then
            If S.Length = 1 Then : S &= "cex=" & txt_cex.Text
            Else : S &= ", cex=" & txt_cex.Text : End If
        End If

        If txt_lwd.Text <> "" Then
            If S.Length = 1 Then : S &= "lwd=" & txt_lwd.Text
            Else : S &= ", lwd=" & txt_lwd.Text : End If
        End If

        If txt_lty.Text <> "" Then
            If S.Length = 1 Then : S &= "lty=" & txt_lty.Text
            Else : S &= ", lty=" & txt_lty.Text : End If
        End If

        ' Uses the same 0/1/2 rule, here for xpd.
        If cb_xpd.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_xpd.SelectedIndex = 1 Then : S &= "xpd=FALSE"
                ElseIf cb_xpd.SelectedIndex = 2 Then : S &= "xpd=TRUE" : End If
            Else
                If cb_xpd.SelectedIndex = 1 Then : S &= ", xpd=FALSE"
                ElseIf cb_xpd.SelectedIndex = 2 Then : S &= ", xpd=TRUE" : End If
            End If
        End If

        If txt_mar.Text <> "" Then
            If S.Length = 1 Then : S &= "mar=" & txt_mar.Text
            Else : S &= ", mar=" & txt_mar.Text : End If
        End If

        ' Same 0/1/2 rule, here for add.
        If cb_add.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then : S &= "add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then : S &= "add=TRUE" : End If
            Else
                If cb_add.SelectedIndex = 1 Then : S &= ", add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then : S &= ", add=TRUE" : End If
            End If
        End If

        ' Same 0/1/2 rule for plot; this is the last option, so argument order in the result
        ' follows the order of these blocks.
        If cb_plot.SelectedIndex > 0 Then
            If S.Length = 1 Then
                If cb_plot.SelectedIndex = 1 Then : S &= "plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then : S &= "plot=TRUE" : End If
            Else
                If cb_plot.SelectedIndex = 1 Then : S &= ", plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then : S &= ", plot=TRUE" : End If
            End If
        End If

        ' If every field is left empty, the result is "()".
        ReturnCode = S & ")"
        ' IsApply is set before Close, so a caller that waits on ShowDialog sees it already True
        ' when the dialog returns.
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
