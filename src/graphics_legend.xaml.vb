' Builds the argument list for the graphics legend call from the dialog's fields and hands it back
' to the caller. Button2 (or Enter) gathers every non-empty text box and every combo box set past
' its first entry into one parenthesized, comma-separated string. It stores that string in
' ReturnCode, sets IsApply and closes the window. Escape or Button1 close it and leave both fields
' at their defaults. The caller reads IsApply and ReturnCode once the window has closed.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input


Partial Public Class graphics_legend

  ''' <summary>
  ''' Stays False when the window is closed by Escape, Button1 or the title bar, so the caller
  ''' should check it before it uses ReturnCode.
  ''' </summary>
  Public IsApply As Boolean = False
  ''' <summary>
  ''' Empty until Apply runs, then always wrapped in parentheses. For example, x "topright" and
  ''' legend "c('a','b')" give "(topright, legend=c('a','b'))".
  ''' </summary>
  Public ReturnCode As String = ""

  ''' <summary>
  ''' Makes the height cap in my_Loaded run only on the first Loaded event, so a later Loaded does
  ''' not undo a size the user has chosen.
  ''' </summary>
  Private FirstLoad As Boolean = True

  ''' <summary>
  ''' Enter calls Button2_Click with Nothing for both arguments; this works because the handler
  ''' reads neither sender nor e. F1 opens help for the graphics legend topic through the main
  ''' window.
  ''' </summary>
  Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
    If e.Key = Key.Escape Then
      Me.Close()
    ElseIf e.Key = Key.Enter Then
      Button2_Click(Nothing, Nothing)
    ElseIf e.Key = Key.F1 Then
      ' Relies on an implicit narrowing from Window to MainWindow, which fails at runtime if the
      ' application's main window is of another type.
      Dim f As MainWindow = Application.Current.MainWindow
      f.myRHelp.GetFunctionHelpOut("graphics", "legend")
    End If
  End Sub

  ''' <summary>
  ''' Caps a dialog whose size comes from its content at 500 pixels, so a tall form does not run off
  ''' the screen.
  ''' </summary>
  Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    If FirstLoad Then
      If Me.ActualHeight > 500 Then
        ' Switches to manual sizing before the height is set, so the window keeps the fixed 500
        ' and does not go on following its content.
        Me.SizeToContent = Windows.SizeToContent.Manual
        Me.Height = 500
      End If
      FirstLoad = False
    End If

  End Sub

  ''' <summary>
  ''' Cancel closes the window without touching IsApply or ReturnCode.
  ''' </summary>
  Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Fields are appended in a fixed order, and each empty field is skipped. The text goes in
  ''' exactly as typed, with no quoting or checking, so the user must enter valid expressions, such
  ''' as quoted strings, themselves.
  ''' </summary>
  Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

    ' The string starts as "(", so a length of 1 means nothing has been appended yet. Each block
    ' uses that test to decide whether to add the ", " separator.
    Dim str As String = "("

    ' x is added as a positional argument with no "x=" name, so it must stay first in the list.
    ' Being first, it never needs a separator.
    If Me.txt_x.Text <> "" Then
      str &= txt_x.Text
    End If
    ' From here on, a field that would come first uses the form "name=value" and a later one uses
    ' ", name=value". For example, with x blank and y "3", the text so far is "(y=3".
    If Me.txt_y.Text <> "" Then
      If str.Length = 1 Then
        str &= "y=" & txt_y.Text
      Else
        str &= ", y=" & txt_y.Text
      End If
    End If
    If Me.txt_legend.Text <> "" Then
      If str.Length = 1 Then
        str &= "legend=" & txt_legend.Text
      Else
        str &= ", legend=" & txt_legend.Text
      End If
    End If
    If Me.txt_fill.Text <> "" Then
      If str.Length = 1 Then
        str &= "fill=" & txt_fill.Text
      Else
        str &= ", fill=" & txt_fill.Text
      End If
    End If
    If Me.txt_col.Text <> "" Then
      If str.Length = 1 Then
        str &= "col=" & txt_col.Text
      Else
        str &= ", col=" & txt_col.Text
      End If
    End If
    If Me.txt_border.Text <> "" Then
      If str.Length = 1 Then
        str &= "border=" & txt_border.Text
      Else
        str &= ", border=" & txt_border.Text
      End If
    End If
    If Me.txt_lty.Text <> "" Then
      If str.Length = 1 Then
        str &= "lty=" & txt_lty.Text
      Else
        str &= ", lty=" & txt_lty.Text
      End If
    End If
    If Me.txt_lwd.Text <> "" Then
      If str.Length = 1 Then
        str &= "lwd=" & txt_lwd.Text
      Else
        str &= ", lwd=" & txt_lwd.Text
      End If
    End If
    If Me.txt_pch.Text <> "" Then
      If str.Length = 1 Then
        str &= "pch=" & txt_pch.Text
      Else
        str &= ", pch=" & txt_pch.Text
      End If
    End If
    If Me.txt_angle.Text <> "" Then
      If str.Length = 1 Then
        str &= "angle=" & txt_angle.Text
      Else
        str &= ", angle=" & txt_angle.Text
      End If
    End If
    If Me.txt_density.Text <> "" Then
      If str.Length = 1 Then
        str &= "density=" & txt_density.Text
      Else
        str &= ", density=" & txt_density.Text
      End If
    End If
    If Me.txt_bty.Text <> "" Then
      If str.Length = 1 Then
        str &= "bty=" & txt_bty.Text
      Else
        str &= ", bty=" & txt_bty.Text
      End If
    End If
    If Me.txt_bg.Text <> "" Then
      If str.Length = 1 Then
        str &= "bg=" & txt_bg.Text
      Else
        str &= ", bg=" & txt_bg.Text
      End If
    End If
    If Me.txt_box_lty.Text <> "" Then
      If str.Length = 1 Then
        str &= "box.lty=" & txt_box_lty.Text
      Else
        str &= ", box.lty=" & txt_box_lty.Text
      End If
    End If
    If Me.txt_box_lwd.Text <> "" Then
      If str.Length = 1 Then
        str &= "box.lwd=" & txt_box_lwd.Text
      Else
        str &= ", box.lwd=" & txt_box_lwd.Text
      End If
    End If
    If Me.txt_box_col.Text <> "" Then
      If str.Length = 1 Then
        str &= "box.col=" & txt_box_col.Text
      Else
        str &= ", box.col=" & txt_box_col.Text
      End If
    End If
    If Me.txt_pt_bg.Text <> "" Then
      If str.Length = 1 Then
        str &= "pt.bg=" & txt_pt_bg.Text
      Else
        str &= ", pt.bg=" & txt_pt_bg.Text
      End If
    End If
    If Me.txt_cex.Text <> "" Then
      If str.Length = 1 Then
        str &= "cex=" & txt_cex.Text
      Else
        str &= ", cex=" & txt_cex.Text
      End If
    End If
    If Me.txt_pt_cex.Text <> "" Then
      If str.Length = 1 Then
        str &= "pt.cex=" & txt_pt_cex.Text
      Else
        str &= ", pt.cex=" & txt_pt_cex.Text
      End If
    End If
    If Me.txt_pt_lwd.Text <> "" Then
      If str.Length = 1 Then
        str &= "pt.lwd=" & txt_pt_lwd.Text
      Else
        str &= ", pt.lwd=" & txt_pt_lwd.Text
      End If
    End If
    If Me.txt_xjust.Text <> "" Then
      If str.Length = 1 Then
        str &= "xjust=" & txt_xjust.Text
      Else
        str &= ", xjust=" & txt_xjust.Text
      End If
    End If
    If Me.txt_yjust.Text <> "" Then
      If str.Length = 1 Then
        str &= "yjust=" & txt_yjust.Text
      Else
        str &= ", yjust=" & txt_yjust.Text
      End If
    End If
    If Me.txt_x_intersp.Text <> "" Then
      If str.Length = 1 Then
        str &= "x.intersp=" & txt_x_intersp.Text
      Else
        str &= ", x.intersp=" & txt_x_intersp.Text
      End If
    End If
    If Me.txt_y_intersp.Text <> "" Then
      If str.Length = 1 Then
        str &= "y.intersp=" & txt_y_intersp.Text
      Else
        str &= ", y.intersp=" & txt_y_intersp.Text
      End If
    End If
    If Me.txt_adj.Text <> "" Then
      If str.Length = 1 Then
        str &= "adj=" & txt_adj.Text
      Else
        str &= ", adj=" & txt_adj.Text
      End If
    End If
    If Me.txt_text_width.Text <> "" Then
      If str.Length = 1 Then
        str &= "text.width=" & txt_text_width.Text
      Else
        str &= ", text.width=" & txt_text_width.Text
      End If
    End If
    If Me.txt_text_col.Text <> "" Then
      If str.Length = 1 Then
        str &= "text.col=" & txt_text_col.Text
      Else
        str &= ", text.col=" & txt_text_col.Text
      End If
    End If
    If Me.txt_text_font.Text <> "" Then
      If str.Length = 1 Then
        str &= "text.font=" & txt_text_font.Text
      Else
        str &= ", text.font=" & txt_text_font.Text
      End If
    End If

    ' The combo boxes act as three-state switches: index 0 omits the argument, 1 writes FALSE and
    ' 2 writes TRUE. Any higher index would add nothing, and no separator is left behind.
    If Me.cb_merge.SelectedIndex > 0 Then
      If str.Length = 1 Then
        If Me.cb_merge.SelectedIndex = 1 Then str &= "merge=FALSE"
        If Me.cb_merge.SelectedIndex = 2 Then str &= "merge=TRUE"
      Else
        If Me.cb_merge.SelectedIndex = 1 Then str &= ", merge=FALSE"
        If Me.cb_merge.SelectedIndex = 2 Then str &= ", merge=TRUE"
      End If
    End If
    If Me.cb_trace.SelectedIndex > 0 Then
      If str.Length = 1 Then
        If Me.cb_trace.SelectedIndex = 1 Then str &= "trace=FALSE"
        If Me.cb_trace.SelectedIndex = 2 Then str &= "trace=TRUE"
      Else
        If Me.cb_trace.SelectedIndex = 1 Then str &= ", trace=FALSE"
        If Me.cb_trace.SelectedIndex = 2 Then str &= ", trace=TRUE"
      End If
    End If
    If Me.cb_plot.SelectedIndex > 0 Then
      If str.Length = 1 Then
        If Me.cb_plot.SelectedIndex = 1 Then str &= "plot=FALSE"
        If Me.cb_plot.SelectedIndex = 2 Then str &= "plot=TRUE"
      Else
        If Me.cb_plot.SelectedIndex = 1 Then str &= ", plot=FALSE"
        If Me.cb_plot.SelectedIndex = 2 Then str &= ", plot=TRUE"
      End If
    End If
    ' ncol is a free-text field that sits between the merge, trace, plot and horiz switches, and
    ' it follows the same empty-skip rule as the other text boxes.
    If Me.txt_ncol.Text <> "" Then
      If str.Length = 1 Then
        str &= "ncol=" & txt_ncol.Text
      Else
        str &= ", ncol=" & txt_ncol.Text
      End If
    End If
    If Me.cb_horiz.SelectedIndex > 0 Then
      If str.Length = 1 Then
        If Me.cb_horiz.SelectedIndex = 1 Then str &= "horiz=FALSE"
        If Me.cb_horiz.SelectedIndex = 2 Then str &= "horiz=TRUE"
      Else
        If Me.cb_horiz.SelectedIndex = 1 Then str &= ", horiz=FALSE"
        If Me.cb_horiz.SelectedIndex = 2 Then str &= ", horiz=TRUE"
      End If
    End If
    ' The title text is inserted exactly as typed, so a literal title needs its own quotes.
    If Me.txt_title.Text <> "" Then
      If str.Length = 1 Then
        str &= "title=" & txt_title.Text
      Else
        str &= ", title=" & txt_title.Text
      End If
    End If
    If Me.txt_inset.Text <> "" Then
      If str.Length = 1 Then
        str &= "inset=" & txt_inset.Text
      Else
        str &= ", inset=" & txt_inset.Text
      End If
    End If
    If Me.txt_xpd.Text <> "" Then
      If str.Length = 1 Then
        str &= "xpd=" & txt_xpd.Text
      Else
        str &= ", xpd=" & txt_xpd.Text
      End If
    End If
    If Me.txt_title_col.Text <> "" Then
      If str.Length = 1 Then
        str &= "title.col=" & txt_title_col.Text
      Else
        str &= ", title.col=" & txt_title_col.Text
      End If
    End If
    If Me.txt_title_adj.Text <> "" Then
      If str.Length = 1 Then
        str &= "title.adj=" & txt_title_adj.Text
      Else
        str &= ", title.adj=" & txt_title_adj.Text
      End If
    End If
    ' seg.len is the last field, so it closes the argument list before the parenthesis is added.
    If Me.txt_seg_len.Text <> "" Then
      If str.Length = 1 Then
        str &= "seg.len=" & txt_seg_len.Text
      Else
        str &= ", seg.len=" & txt_seg_len.Text
      End If
    End If

    ' If every field is blank and every combo is at index 0, the result is "()", and the caller
    ' still receives it with IsApply True.
    ReturnCode = str & ")"
    ' Both fields are set before Close, so a caller that waits for the window to close finds the
    ' result already in place.
    IsApply = True
    Me.Close()

  End Sub

End Class
