' Builds the argument list for a lattice contourplot call from the dialog's text boxes and combo
' boxes, and hands it back to the caller through public fields. Apply (Button2 or Enter) writes
' every non-empty text field and every non-default combo choice into ReturnCode, sets IsApply and
' closes. Cancel (Button1 or Escape) closes without touching either field, so the caller should
' read IsApply before using ReturnCode. F1 passes the package and function names to the main
' window's help object, and the first Loaded event limits the window to 500 pixels tall.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_contourplot

    ''' <summary>
    ''' Becomes True only when Button2_Click reaches its end, so after the window closes the caller
    ''' can tell an apply from a cancel or Escape.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, for example "(z ~ x * y, data=df, contour=TRUE)". It stays
    ''' empty if the dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height cap run only on the first Loaded event, so a later Loaded event does not
    ''' resize the window again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf (e.Key = Key.Enter) Then
            ' Passing Nothing for both arguments works because Button2_Click reads neither sender
            ' nor e.
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Key.F1) Then
            ' Converts Application.Current.MainWindow to MainWindow, so this only works when the
            ' application's main window is of that class.
            Dim mainWin As MainWindow = Application.Current.MainWindow
            mainWin.myRHelp.GetFunctionHelpOut("lattice", "contourplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent is switched to Manual first so that the fixed 500 height takes
                ' effect instead of the window sizing itself to its content again.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Closing here leaves IsApply False and ReturnCode empty.
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Because result starts as "(", a length of 1 means nothing has been added yet. Each later
        ' field uses that check to decide whether it needs a leading ", ".
        Dim result As String = "("
        ' The x text goes in first, unnamed and with no comma check. With x "z ~ x * y" and data
        ' "df" the text becomes "(z ~ x * y, data=df"; with x empty it becomes "(data=df".
        If txt_x.Text <> "" Then result += txt_x.Text

        If txt_data.Text <> "" Then
            ' Text is inserted exactly as typed, with no quoting or escaping. A string value must
            ' therefore be typed with its own quotes, and a blank made only of spaces still counts
            ' as non-empty.
            If result.Length = 1 Then result += "data=" & txt_data.Text Else result += ", data=" & txt_data.Text
        End If
        If txt_panel.Text <> "" Then
            If result.Length = 1 Then result += "panel=" & txt_panel.Text Else result += ", panel=" & txt_panel.Text
        End If
        If txt_default_prepanel.Text <> "" Then
            If result.Length = 1 Then result += "default.prepanel=" & txt_default_prepanel.Text Else result += ", default.prepanel=" & txt_default_prepanel.Text
        End If
        If txt_cuts.Text <> "" Then
            If result.Length = 1 Then result += "cuts=" & txt_cuts.Text Else result += ", cuts=" & txt_cuts.Text
        End If
        If txt_labels.Text <> "" Then
            If result.Length = 1 Then result += "labels=" & txt_labels.Text Else result += ", labels=" & txt_labels.Text
        End If
        ' Index 0 leaves the argument out, index 1 adds FALSE and index 2 adds TRUE. Any higher
        ' index adds nothing. For example, index 2 with earlier text "(df" gives "(df,
        ' contour=TRUE".
        If cb_contour.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_contour.SelectedIndex = 1 Then result += "contour=FALSE"
                If cb_contour.SelectedIndex = 2 Then result += "contour=TRUE"
            Else
                If cb_contour.SelectedIndex = 1 Then result += ", contour=FALSE"
                If cb_contour.SelectedIndex = 2 Then result += ", contour=TRUE"
            End If
        End If
        If cb_pretty.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_pretty.SelectedIndex = 1 Then result += "pretty=FALSE"
                If cb_pretty.SelectedIndex = 2 Then result += "pretty=TRUE"
            Else
                If cb_pretty.SelectedIndex = 1 Then result += ", pretty=FALSE"
                If cb_pretty.SelectedIndex = 2 Then result += ", pretty=TRUE"
            End If
        End If
        If cb_region.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_region.SelectedIndex = 1 Then result += "region=FALSE"
                If cb_region.SelectedIndex = 2 Then result += "region=TRUE"
            Else
                If cb_region.SelectedIndex = 1 Then result += ", region=FALSE"
                If cb_region.SelectedIndex = 2 Then result += ", region=TRUE"
            End If
        End If
        If cb_as_table.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then result += "as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then result += "as.table=TRUE"
            Else
                If cb_as_table.SelectedIndex = 1 Then result += ", as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then result += ", as.table=TRUE"
            End If
        End If

        ' The arguments appear in the output in the order of these checks, not in the order of the
        ' controls on the form.
        If txt_between.Text <> "" Then
            If result.Length = 1 Then result += "between=" & txt_between.Text Else result += ", between=" & txt_between.Text
        End If
        If txt_key.Text <> "" Then
            If result.Length = 1 Then result += "key=" & txt_key.Text Else result += ", key=" & txt_key.Text
        End If
        If txt_legend.Text <> "" Then
            If result.Length = 1 Then result += "legend=" & txt_legend.Text Else result += ", legend=" & txt_legend.Text
        End If
        If txt_page.Text <> "" Then
            If result.Length = 1 Then result += "page=" & txt_page.Text Else result += ", page=" & txt_page.Text
        End If
        If txt_xlab_top.Text <> "" Then
            If result.Length = 1 Then result += "xlab.top=" & txt_xlab_top.Text Else result += ", xlab.top=" & txt_xlab_top.Text
        End If
        If txt_ylab_right.Text <> "" Then
            If result.Length = 1 Then result += "ylab.right=" & txt_ylab_right.Text Else result += ", ylab.right=" & txt_ylab_right.Text
        End If
        If txt_main.Text <> "" Then
            If result.Length = 1 Then result += "main=" & txt_main.Text Else result += ", main=" & txt_main.Text
        End If
        If txt_sub.Text <> "" Then
            If result.Length = 1 Then result += "sub=" & txt_sub.Text Else result += ", sub=" & txt_sub.Text
        End If
        If txt_par_strip_text.Text <> "" Then
            If result.Length = 1 Then result += "par.strip.text=" & txt_par_strip_text.Text Else result += ", par.strip.text=" & txt_par_strip_text.Text
        End If
        If txt_layout.Text <> "" Then
            If result.Length = 1 Then result += "layout=" & txt_layout.Text Else result += ", layout=" & txt_layout.Text
        End If
        ' skip uses the same mapping as the earlier combo boxes: 0 omits it, 1 adds FALSE and 2
        ' adds TRUE.
        If cb_skip.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then result += "skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then result += "skip=TRUE"
            Else
                If cb_skip.SelectedIndex = 1 Then result += ", skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then result += ", skip=TRUE"
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If result.Length = 1 Then result += "strip.left=" & txt_strip_left.Text Else result += ", strip.left=" & txt_strip_left.Text
        End If
        If txt_xlab_default.Text <> "" Then
            If result.Length = 1 Then result += "xlab.default=" & txt_xlab_default.Text Else result += ", xlab.default=" & txt_xlab_default.Text
        End If
        If txt_ylab_default.Text <> "" Then
            If result.Length = 1 Then result += "ylab.default=" & txt_ylab_default.Text Else result += ", ylab.default=" & txt_ylab_default.Text
        End If
        If txt_xscale_components.Text <> "" Then
            If result.Length = 1 Then result += "xscale.components=" & txt_xscale_components.Text Else result += ", xscale.components=" & txt_xscale_components.Text
        End If
        If txt_yscale_components.Text <> "" Then
            If result.Length = 1 Then result += "yscale.components=" & txt_yscale_components.Text Else result += ", yscale.components=" & txt_yscale_components.Text
        End If
        If txt_axis.Text <> "" Then
            If result.Length = 1 Then result += "axis=" & txt_axis.Text Else result += ", axis=" & txt_axis.Text
        End If
        If txt_perm_cond.Text <> "" Then
            If result.Length = 1 Then result += "perm.cond=" & txt_perm_cond.Text Else result += ", perm.cond=" & txt_perm_cond.Text
        End If
        If txt_index_cond.Text <> "" Then
            If result.Length = 1 Then result += "index.cond=" & txt_index_cond.Text Else result += ", index.cond=" & txt_index_cond.Text
        End If
        If txt_par_settings.Text <> "" Then
            If result.Length = 1 Then result += "par.settings=" & txt_par_settings.Text Else result += ", par.settings=" & txt_par_settings.Text
        End If
        If txt_plot_args.Text <> "" Then
            If result.Length = 1 Then result += "plot.args=" & txt_plot_args.Text Else result += ", plot.args=" & txt_plot_args.Text
        End If

        ' If every field is empty or left at its default, the result is "()".
        Me.ReturnCode = result + ")"

        ' IsApply is set only after ReturnCode is complete and just before the window closes, so a
        ' caller that sees True also has the full argument text.
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
