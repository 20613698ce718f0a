' A dialog that assembles an R argument list for the "lattice" / "rfs" help topic from its text
' boxes and two tri-state combo boxes. Apply (Button2 or the Return key) turns every filled field
' into a name=value pair in a fixed order, wraps them in parentheses, stores the result in
' ReturnCode, sets IsApply and closes. Escape or Button1 closes without touching either field, so
' the caller should read ReturnCode only when IsApply is True after the window closes. F1 asks the
' main window's help object for the same topic.
Imports System.Windows.Input

Public Class lattice_rfs

    ''' <summary>
    ''' Only Button2_Click sets this to True, so it stays False on every other way of closing.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the full parenthesized list, for example "(fit, xlab="Age")". It is "()" when Apply is
    ''' pressed with nothing filled. It stays empty if the dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event, so a later reload does
    ''' not undo a size the user chose.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Return runs the same path as the Apply button. The sender and event arguments are
            ' passed as Nothing because the handler never reads them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The cast assumes the application's main window is a MainWindow instance.
            Dim M As MainWindow = System.Windows.Application.Current.MainWindow
            M.myRHelp.GetFunctionHelpOut("lattice", "rfs")
        End If
    End Sub

    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Windows that have grown past 500 to fit their content are capped. SizeToContent must
            ' be set to Manual first, otherwise the explicit Height would be overridden by content
            ' sizing.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(", so code.Length = 1 in every later test means nothing has been
        ' appended yet and no leading ", " is needed.
        Dim code As String = "("

        ' The model text goes in first, unnamed, as a positional argument. Every field's text is
        ' inserted verbatim, so string values must be typed with their own quotes.
        If txt_model.Text <> "" Then code &= txt_model.Text

        If txt_xlab.Text <> "" Then
            ' With model "fit" and xlab "\"Age\"", this branch appends ", xlab="Age"", giving
            ' "(fit, xlab="Age"". With model empty, the text is appended without the comma.
            If code.Length = 1 Then code &= "xlab=" & txt_xlab.Text Else code &= ", xlab=" & txt_xlab.Text
        End If

        If txt_ylab.Text <> "" Then
            If code.Length = 1 Then code &= "ylab=" & txt_ylab.Text Else code &= ", ylab=" & txt_ylab.Text
        End If

        If txt_distribution.Text <> "" Then
            If code.Length = 1 Then code &= "distribution=" & txt_distribution.Text Else code &= ", distribution=" & txt_distribution.Text
        End If

        If txt_panel.Text <> "" Then
            If code.Length = 1 Then code &= "panel=" & txt_panel.Text Else code &= ", panel=" & txt_panel.Text
        End If

        If txt_prepanel.Text <> "" Then
            If code.Length = 1 Then code &= "prepanel=" & txt_prepanel.Text Else code &= ", prepanel=" & txt_prepanel.Text
        End If

        If txt_strip.Text <> "" Then
            If code.Length = 1 Then code &= "strip=" & txt_strip.Text Else code &= ", strip=" & txt_strip.Text
        End If

        ' Index 0 leaves as.table out entirely. Index 1 emits FALSE and index 2 emits TRUE. Any
        ' higher index passes the outer test but appends nothing.
        If cb_as_table.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then code &= "as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then code &= "as.table=TRUE"
            Else
                If cb_as_table.SelectedIndex = 1 Then code &= ", as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then code &= ", as.table=TRUE"
            End If
        End If

        If txt_between.Text <> "" Then
            If code.Length = 1 Then code &= "between=" & txt_between.Text Else code &= ", between=" & txt_between.Text
        End If

        If txt_key.Text <> "" Then
            If code.Length = 1 Then code &= "key=" & txt_key.Text Else code &= ", key=" & txt_key.Text
        End If

        If txt_legend.Text <> "" Then
            If code.Length = 1 Then code &= "legend=" & txt_legend.Text Else code &= ", legend=" & txt_legend.Text
        End If

        If txt_page.Text <> "" Then
            If code.Length = 1 Then code &= "page=" & txt_page.Text Else code &= ", page=" & txt_page.Text
        End If

        If txt_xlab_top.Text <> "" Then
            If code.Length = 1 Then code &= "xlab.top=" & txt_xlab_top.Text Else code &= ", xlab.top=" & txt_xlab_top.Text
        End If

        If txt_ylab_right.Text <> "" Then
            If code.Length = 1 Then code &= "ylab.right=" & txt_ylab_right.Text Else code &= ", ylab.right=" & txt_ylab_right.Text
        End If

        If txt_main.Text <> "" Then
            If code.Length = 1 Then code &= "main=" & txt_main.Text Else code &= ", main=" & txt_main.Text
        End If

        If txt_sub.Text <> "" Then
            If code.Length = 1 Then code &= "sub=" & txt_sub.Text Else code &= ", sub=" & txt_sub.Text
        End If

        If txt_par_strip_text.Text <> "" Then
            If code.Length = 1 Then code &= "par.strip.text=" & txt_par_strip_text.Text Else code &= ", par.strip.text=" & txt_par_strip_text.Text
        End If

        If txt_layout.Text <> "" Then
            If code.Length = 1 Then code &= "layout=" & txt_layout.Text Else code &= ", layout=" & txt_layout.Text
        End If

        ' skip follows the same 0 = omit, 1 = FALSE, 2 = TRUE mapping as as.table.
        If cb_skip.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then code &= "skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then code &= "skip=TRUE"
            Else
                If cb_skip.SelectedIndex = 1 Then code &= ", skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then code &= ", skip=TRUE"
            End If
        End If

        If txt_strip_left.Text <> "" Then
            If code.Length = 1 Then code &= "strip.left=" & txt_strip_left.Text Else code &= ", strip.left=" & txt_strip_left.Text
        End If

        If txt_xlab_default.Text <> "" Then
            If code.Length = 1 Then code &= "xlab.default=" & txt_xlab_default.Text Else code &= ", xlab.default=" & txt_xlab_default.Text
        End If

        If txt_ylab_default.Text <> "" Then
            If code.Length = 1 Then code &= "ylab.default=" & txt_ylab_default.Text Else code &= ", ylab.default=" & txt_ylab_default.Text
        End If

        If txt_xscale_components.Text <> "" Then
            If code.Length = 1 Then code &= "xscale.components=" & txt_xscale_components.Text Else code &= ", xscale.components=" & txt_xscale_components.Text
        End If

        If txt_yscale_components.Text <> "" Then
            If code.Length = 1 Then code &= "yscale.components=" & txt_yscale_components.Text Else code &= ", yscale.components=" & txt_yscale_components.Text
        End If

        If txt_axis.Text <> "" Then
            If code.Length = 1 Then code &= "axis=" & txt_axis.Text Else code &= ", axis=" & txt_axis.Text
        End If

        If txt_perm_cond.Text <> "" Then
            If code.Length = 1 Then code &= "perm.cond=" & txt_perm_cond.Text Else code &= ", perm.cond=" & txt_perm_cond.Text
        End If

        If txt_index_cond.Text <> "" Then
            If code.Length = 1 Then code &= "index.cond=" & txt_index_cond.Text Else code &= ", index.cond=" & txt_index_cond.Text
        End If

        If txt_par_settings.Text <> "" Then
            If code.Length = 1 Then code &= "par.settings=" & txt_par_settings.Text Else code &= ", par.settings=" & txt_par_settings.Text
        End If

        ' plot.args is the last field, so argument order in the output always matches the order of
        ' these blocks, not the order of the form's layout.
        If txt_plot_args.Text <> "" Then
            If code.Length = 1 Then code &= "plot.args=" & txt_plot_args.Text Else code &= ", plot.args=" & txt_plot_args.Text
        End If

        ' The closing parenthesis is added once here. If only main is filled with "\"T\"", the
        ' result is "(main="T")".
        ReturnCode = code & ")"
        ' IsApply is set before Close so the caller sees both fields already set once the window
        ' has closed.
        IsApply = True
        Me.Close()
    End Sub
End Class
