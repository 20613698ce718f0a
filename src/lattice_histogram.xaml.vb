' Builds an argument list for the lattice histogram call from the dialog's fields and hands it
' back to the caller through two public fields. Button2_Click, or the Enter key, reads every text
' box and combo box in a fixed order. It appends each non-empty entry as a name=value pair, stores
' the parenthesised result in ReturnCode, sets IsApply and closes the window. Escape and Button1
' close the window without touching either field, so a caller reading them after the window closes
' can tell an applied result from a cancelled one. F1 asks the main window's help object for the
' lattice histogram page.
Imports System.Windows

Public Class lattice_histogram

    ''' <summary>
    ''' Only Button2_Click sets this to True, just before it closes the window; it stays False when
    ''' the window is closed by Escape, by Button1 or by any other means.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the dialog was applied; otherwise it holds the full argument text,
    ''' including its outer parentheses.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap in my_Loaded to the first Loaded event, since WPF can raise Loaded
    ''' more than once for the same window.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Enter calls the apply handler with Nothing for both arguments, which works because
    ''' Button2_Click never reads sender or e.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Application.Current.MainWindow is converted implicitly to the program's MainWindow
            ' type, so this assumes the main window is that class.
            Dim F As MainWindow = Application.Current.MainWindow
            F.myRHelp.GetFunctionHelpOut("lattice", "histogram")
        End If
    End Sub

    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' On later Loaded events, a height the user has since chosen is left alone.
        If FirstLoad = True Then
            ' When the content-sized window comes out taller than 500, content sizing is switched
            ' off so the fixed 500 height holds instead of following the content. A window 420
            ' high keeps its content size.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel path: IsApply stays False and ReturnCode stays empty.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' LabObj starts as "(", so a length of 1 means nothing has been appended yet. Each block then
    ''' omits the leading comma for the first argument and adds ", " for every later one. For
    ''' example, x "~ height" and data "singer" give "(~ height, data=singer)". With every field
    ''' empty or at index 0 the result is "()".
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim LabObj As String = "("

        ' The x text is added without a name, so it becomes a positional first argument. Because
        ' any appended text makes the length greater than 1, every later argument gets its comma.
        If txt_x.Text <> "" Then LabObj += txt_x.Text
        ' Text fields are copied verbatim with no quoting, escaping or trimming. Whatever R syntax
        ' the user types goes straight into the call, and a field holding only spaces still counts
        ' as non-empty.
        If txt_data.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "data=" & txt_data.Text
            Else
                LabObj += ", data=" & txt_data.Text
            End If
        End If
        ' Each tri-state combo box uses index 0 to leave the argument out so the function's
        ' default applies, index 1 for FALSE and index 2 for TRUE. Any higher index appends
        ' nothing, and so does a SelectedIndex of -1 from having no selection.
        If cb_allow_multiple.SelectedIndex > 0 Then
            If LabObj.Length = 1 Then
                If cb_allow_multiple.SelectedIndex = 1 Then LabObj += "allow.multiple=FALSE"
                If cb_allow_multiple.SelectedIndex = 2 Then LabObj += "allow.multiple=TRUE"
            Else
                If cb_allow_multiple.SelectedIndex = 1 Then LabObj += ", allow.multiple=FALSE"
                If cb_allow_multiple.SelectedIndex = 2 Then LabObj += ", allow.multiple=TRUE"
            End If
        End If
        ' Arguments always appear in the order of these blocks, not in the order the user filled
        ' the fields, and each name is written at most once.
        If txt_auto_key.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "auto.key=" & txt_auto_key.Text
            Else
                LabObj += ", auto.key=" & txt_auto_key.Text
            End If
        End If
        If txt_aspect.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "aspect=" & txt_aspect.Text
            Else
                LabObj += ", aspect=" & txt_aspect.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "panel=" & txt_panel.Text
            Else
                LabObj += ", panel=" & txt_panel.Text
            End If
        End If
        If txt_prepanel.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "prepanel=" & txt_prepanel.Text
            Else
                LabObj += ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If txt_scales.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "scales=" & txt_scales.Text
            Else
                LabObj += ", scales=" & txt_scales.Text
            End If
        End If
        If txt_strip.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "strip=" & txt_strip.Text
            Else
                LabObj += ", strip=" & txt_strip.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "groups=" & txt_groups.Text
            Else
                LabObj += ", groups=" & txt_groups.Text
            End If
        End If
        ' Labels are also copied raw, so a literal title needs its own quotes. Typing "Heights"
        ' with the quotes gives xlab="Heights"; typing Heights without them makes R look for a
        ' variable of that name.
        If txt_xlab.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "xlab=" & txt_xlab.Text
            Else
                LabObj += ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "xlim=" & txt_xlim.Text
            Else
                LabObj += ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "ylab=" & txt_ylab.Text
            Else
                LabObj += ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "ylim=" & txt_ylim.Text
            Else
                LabObj += ", ylim=" & txt_ylim.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "type=" & txt_type.Text
            Else
                LabObj += ", type=" & txt_type.Text
            End If
        End If
        ' nint, endpoints and breaks are passed through as typed; no check is made that they are
        ' numbers or vectors.
        If txt_nint.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "nint=" & txt_nint.Text
            Else
                LabObj += ", nint=" & txt_nint.Text
            End If
        End If
        If txt_endpoints.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "endpoints=" & txt_endpoints.Text
            Else
                LabObj += ", endpoints=" & txt_endpoints.Text
            End If
        End If
        If txt_breaks.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "breaks=" & txt_breaks.Text
            Else
                LabObj += ", breaks=" & txt_breaks.Text
            End If
        End If
        ' Same 0/1/2 mapping as allow.multiple; index 0 leaves equal.widths to the function's
        ' default.
        If cb_equal_widths.SelectedIndex > 0 Then
            If LabObj.Length = 1 Then
                If cb_equal_widths.SelectedIndex = 1 Then LabObj += "equal.widths=FALSE"
                If cb_equal_widths.SelectedIndex = 2 Then LabObj += "equal.widths=TRUE"
            Else
                If cb_equal_widths.SelectedIndex = 1 Then LabObj += ", equal.widths=FALSE"
                If cb_equal_widths.SelectedIndex = 2 Then LabObj += ", equal.widths=TRUE"
            End If
        End If
        ' Same tri-state mapping, for drop.unused.levels.
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If LabObj.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then LabObj += "drop.unused.levels=FALSE"
                If cb_drop_unused_levels.SelectedIndex = 2 Then LabObj += "drop.unused.levels=TRUE"
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then LabObj += ", drop.unused.levels=FALSE"
                If cb_drop_unused_levels.SelectedIndex = 2 Then LabObj += ", drop.unused.levels=TRUE"
            End If
        End If
        ' Same tri-state mapping, for as.table.
        If cb_as_table.SelectedIndex > 0 Then
            If LabObj.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then LabObj += "as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then LabObj += "as.table=TRUE"
            Else
                If cb_as_table.SelectedIndex = 1 Then LabObj += ", as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then LabObj += ", as.table=TRUE"
            End If
        End If
        If txt_between.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "between=" & txt_between.Text
            Else
                LabObj += ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "key=" & txt_key.Text
            Else
                LabObj += ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "legend=" & txt_legend.Text
            Else
                LabObj += ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "page=" & txt_page.Text
            Else
                LabObj += ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "xlab.top=" & txt_xlab_top.Text
            Else
                LabObj += ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "ylab.right=" & txt_ylab_right.Text
            Else
                LabObj += ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        ' main and sub follow the same raw-text rule, so an entry typed as "Heights" with its
        ' quotes yields main="Heights".
        If txt_main.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "main=" & txt_main.Text
            Else
                LabObj += ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "sub=" & txt_sub.Text
            Else
                LabObj += ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "par.strip.text=" & txt_par_strip_text.Text
            Else
                LabObj += ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "layout=" & txt_layout.Text
            Else
                LabObj += ", layout=" & txt_layout.Text
            End If
        End If
        ' skip is handled as a tri-state combo box here, so only the single values FALSE or TRUE
        ' can be produced, not a logical vector.
        If cb_skip.SelectedIndex > 0 Then
            If LabObj.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then LabObj += "skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then LabObj += "skip=TRUE"
            Else
                If cb_skip.SelectedIndex = 1 Then LabObj += ", skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then LabObj += ", skip=TRUE"
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "strip.left=" & txt_strip_left.Text
            Else
                LabObj += ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "xlab.default=" & txt_xlab_default.Text
            Else
                LabObj += ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "ylab.default=" & txt_ylab_default.Text
            Else
                LabObj += ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "xscale.components=" & txt_xscale_components.Text
            Else
                LabObj += ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "yscale.components=" & txt_yscale_components.Text
            Else
                LabObj += ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        ' Every block from here to the end repeats the same pattern of skipping when empty, adding
        ' a comma when needed and writing name=text. A new argument added anywhere keeps the comma
        ' logic correct as long as it uses the same LabObj.Length = 1 test.
        If txt_axis.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "axis=" & txt_axis.Text
            Else
                LabObj += ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "perm.cond=" & txt_perm_cond.Text
            Else
                LabObj += ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "index.cond=" & txt_index_cond.Text
            Else
                LabObj += ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "par.settings=" & txt_par_settings.Text
            Else
                LabObj += ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "plot.args=" & txt_plot_args.Text
            Else
                LabObj += ", plot.args=" & txt_plot_args.Text
            End If
        End If
        If txt_lattice_options.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "lattice.options=" & txt_lattice_options.Text
            Else
                LabObj += ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        ' default.scales and default.prepanel are emitted under these exact dotted names; the
        ' generated text is only as valid as what the user enters.
        If txt_default_scales.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "default.scales=" & txt_default_scales.Text
            Else
                LabObj += ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "default.prepanel=" & txt_default_prepanel.Text
            Else
                LabObj += ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        If txt_subscripts.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "subscripts=" & txt_subscripts.Text
            Else
                LabObj += ", subscripts=" & txt_subscripts.Text
            End If
        End If
        ' subset is the last argument, so when it is filled it always ends the list just before
        ' the closing parenthesis.
        If txt_subset.Text <> "" Then
            If LabObj.Length = 1 Then
                LabObj += "subset=" & txt_subset.Text
            Else
                LabObj += ", subset=" & txt_subset.Text
            End If
        End If
        ' The closing parenthesis is added only here, so ReturnCode is never left with an
        ' unbalanced opening parenthesis. IsApply is set before Close so the flag is already True
        ' when the caller resumes after the window closes.
        ReturnCode = LabObj & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
