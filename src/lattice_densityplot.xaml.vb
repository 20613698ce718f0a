' Collects argument values for an R lattice densityplot call and joins them into one parenthesised
' argument list such as "(y ~ x, data=d, bw=0.5)". Text boxes add name=value pairs with the typed
' text inserted verbatim, and each combo box adds FALSE or TRUE, or nothing when left at its first
' entry. Applying, by Button2 or the Return key, stores the list in ReturnCode, sets IsApply and
' closes the window. Escape or Button1 close it without touching either field, so the two public
' fields are the window's only output. F1 asks the main window for help on lattice's densityplot.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_densityplot
    ''' <summary>
    ''' Set to True only in Button2_Click, just before the window closes, so a False value after
    ''' closing means the dialog was cancelled rather than applied.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the complete argument list including both parentheses, or the empty string until the
    ''' dialog is applied; applying with every field blank stores "()".
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Lets the height clamp in my_Loaded run only on the first Loaded event, because Loaded can
    ''' fire again if the window re-enters a visual tree.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' KeyUp is a bubbling routed event, so releases in any focused child control that does not
    ''' mark them handled also reach this handler, and Return applies the dialog even while the
    ''' caret is in a text box.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Return Then
            ' Button2_Click never reads sender or e, so passing Nothing for both is enough to run
            ' the same apply path as the button.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Application.Current.MainWindow is typed as Window; this assignment relies on an
            ' implicit narrowing conversion and fails at run time if the application's main window
            ' is some other type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "densityplot")
        End If
    End Sub

    ''' <summary>
    ''' ActualHeight is only known after layout, which is why the clamp runs on Loaded and not in
    ''' the constructor; for example, content measuring 820 units tall leaves a 500-unit window,
    ''' while 430 units keeps automatic sizing.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If ActualHeight > 500 Then
                ' Switching to Manual makes the fixed Height below govern the window instead of
                ' the content size.
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancels: IsApply stays False and ReturnCode stays empty.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the list in s, starting from "(" and appending each argument in a fixed order;
    ''' s.Length = 1 means nothing has been added yet, so that argument goes in without a leading ",
    ''' ". Example: x "y ~ x", data empty, outer at index 2 and bw "0.5" trace to "(y ~ x,
    ''' outer=TRUE, bw=0.5)". Text is neither trimmed nor quoted, so a space-only box still adds an
    ''' argument, and string values need R quotes typed by the user.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim s As String
        s = "("
        ' x is the only argument written without a name, so it is added only when non-empty and
        ' only in first position; when it is blank, the first named argument opens the list.
        If txt_x.Text <> "" Then s += txt_x.Text
        If txt_data.Text <> "" Then
            If s.Length = 1 Then
                s = s & "data=" & txt_data.Text
            Else
                s = s & ", data=" & txt_data.Text
            End If
        End If
        ' Pattern shared by every combo box: index 0 and no selection (-1) omit the argument and
        ' leave R's default, index 1 writes FALSE, index 2 writes TRUE, and any higher index adds
        ' nothing.
        If cb_allow_multiple.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_allow_multiple.SelectedIndex = 1 Then
                    s += "allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    s += "allow.multiple=TRUE"
                End If
            Else
                If cb_allow_multiple.SelectedIndex = 1 Then
                    s += ", allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    s += ", allow.multiple=TRUE"
                End If
            End If
        End If
        If cb_outer.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then
                    s += "outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s += "outer=TRUE"
                End If
            Else
                If cb_outer.SelectedIndex = 1 Then
                    s += ", outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s += ", outer=TRUE"
                End If
            End If
        End If
        ' From here on, every text box follows the same rule: blank omits the argument, anything
        ' else is appended verbatim as name=text.
        If txt_auto_key.Text <> "" Then
            If s.Length = 1 Then
                s = s & "auto.key=" & txt_auto_key.Text
            Else
                s = s & ", auto.key=" & txt_auto_key.Text
            End If
        End If
        If txt_aspect.Text <> "" Then
            If s.Length = 1 Then
                s = s & "aspect=" & txt_aspect.Text
            Else
                s = s & ", aspect=" & txt_aspect.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If s.Length = 1 Then
                s = s & "panel=" & txt_panel.Text
            Else
                s = s & ", panel=" & txt_panel.Text
            End If
        End If
        If txt_prepanel.Text <> "" Then
            If s.Length = 1 Then
                s = s & "prepanel=" & txt_prepanel.Text
            Else
                s = s & ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If txt_scales.Text <> "" Then
            If s.Length = 1 Then
                s = s & "scales=" & txt_scales.Text
            Else
                s = s & ", scales=" & txt_scales.Text
            End If
        End If
        If txt_strip.Text <> "" Then
            If s.Length = 1 Then
                s = s & "strip=" & txt_strip.Text
            Else
                s = s & ", strip=" & txt_strip.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If s.Length = 1 Then
                s = s & "groups=" & txt_groups.Text
            Else
                s = s & ", groups=" & txt_groups.Text
            End If
        End If
        If txt_weights.Text <> "" Then
            If s.Length = 1 Then
                s = s & "weights=" & txt_weights.Text
            Else
                s = s & ", weights=" & txt_weights.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If s.Length = 1 Then
                s = s & "xlab=" & txt_xlab.Text
            Else
                s = s & ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If s.Length = 1 Then
                s = s & "xlim=" & txt_xlim.Text
            Else
                s = s & ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If s.Length = 1 Then
                s = s & "ylab=" & txt_ylab.Text
            Else
                s = s & ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If s.Length = 1 Then
                s = s & "ylim=" & txt_ylim.Text
            Else
                s = s & ", ylim=" & txt_ylim.Text
            End If
        End If
        ' bw, adjust, kernel, window, width, n, from, to and cut are all free-text fields, so
        ' numeric values are not checked here; a bad entry only surfaces when R evaluates the
        ' finished call.
        If txt_bw.Text <> "" Then
            If s.Length = 1 Then
                s = s & "bw=" & txt_bw.Text
            Else
                s = s & ", bw=" & txt_bw.Text
            End If
        End If
        If txt_adjust.Text <> "" Then
            If s.Length = 1 Then
                s = s & "adjust=" & txt_adjust.Text
            Else
                s = s & ", adjust=" & txt_adjust.Text
            End If
        End If
        If txt_kernel.Text <> "" Then
            If s.Length = 1 Then
                s = s & "kernel=" & txt_kernel.Text
            Else
                s = s & ", kernel=" & txt_kernel.Text
            End If
        End If
        If txt_window.Text <> "" Then
            If s.Length = 1 Then
                s = s & "window=" & txt_window.Text
            Else
                s = s & ", window=" & txt_window.Text
            End If
        End If
        If txt_width.Text <> "" Then
            If s.Length = 1 Then
                s = s & "width=" & txt_width.Text
            Else
                s = s & ", width=" & txt_width.Text
            End If
        End If
        ' give.Rkern uses the same three-state combo pattern as allow.multiple and outer above.
        If cb_give_Rkern.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_give_Rkern.SelectedIndex = 1 Then
                    s += "give.Rkern=FALSE"
                ElseIf cb_give_Rkern.SelectedIndex = 2 Then
                    s += "give.Rkern=TRUE"
                End If
            Else
                If cb_give_Rkern.SelectedIndex = 1 Then
                    s += ", give.Rkern=FALSE"
                ElseIf cb_give_Rkern.SelectedIndex = 2 Then
                    s += ", give.Rkern=TRUE"
                End If
            End If
        End If
        If txt_n.Text <> "" Then
            If s.Length = 1 Then
                s = s & "n=" & txt_n.Text
            Else
                s = s & ", n=" & txt_n.Text
            End If
        End If
        If txt_from.Text <> "" Then
            If s.Length = 1 Then
                s = s & "from=" & txt_from.Text
            Else
                s = s & ", from=" & txt_from.Text
            End If
        End If
        If txt_to.Text <> "" Then
            If s.Length = 1 Then
                s = s & "to=" & txt_to.Text
            Else
                s = s & ", to=" & txt_to.Text
            End If
        End If
        If txt_cut.Text <> "" Then
            If s.Length = 1 Then
                s = s & "cut=" & txt_cut.Text
            Else
                s = s & ", cut=" & txt_cut.Text
            End If
        End If
        ' na.rm is omitted at index 0, so R's own default applies rather than either explicit
        ' value.
        If cb_na_rm.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    s += "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    s += "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    s += ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    s += ", na.rm=TRUE"
                End If
            End If
        End If
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    s += "drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    s += "drop.unused.levels=TRUE"
                End If
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    s += ", drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    s += ", drop.unused.levels=TRUE"
                End If
            End If
        End If
        If cb_as_table.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    s += "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    s += "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    s += ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    s += ", as.table=TRUE"
                End If
            End If
        End If
        ' Arguments such as between, key and legend usually take R lists, which the user must type
        ' in full, for example list(x = 1).
        If txt_between.Text <> "" Then
            If s.Length = 1 Then
                s = s & "between=" & txt_between.Text
            Else
                s = s & ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If s.Length = 1 Then
                s = s & "key=" & txt_key.Text
            Else
                s = s & ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If s.Length = 1 Then
                s = s & "legend=" & txt_legend.Text
            Else
                s = s & ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If s.Length = 1 Then
                s = s & "page=" & txt_page.Text
            Else
                s = s & ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If s.Length = 1 Then
                s = s & "xlab.top=" & txt_xlab_top.Text
            Else
                s = s & ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If s.Length = 1 Then
                s = s & "ylab.right=" & txt_ylab_right.Text
            Else
                s = s & ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If s.Length = 1 Then
                s = s & "main=" & txt_main.Text
            Else
                s = s & ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If s.Length = 1 Then
                s = s & "sub=" & txt_sub.Text
            Else
                s = s & ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If s.Length = 1 Then
                s = s & "par.strip.text=" & txt_par_strip_text.Text
            Else
                s = s & ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If s.Length = 1 Then
                s = s & "layout=" & txt_layout.Text
            Else
                s = s & ", layout=" & txt_layout.Text
            End If
        End If
        ' skip is offered only as a single FALSE or TRUE here; a logical vector would have to be
        ' typed elsewhere, since this combo box writes only those two literals.
        If cb_skip.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    s += "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    s += "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    s += ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    s += ", skip=TRUE"
                End If
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If s.Length = 1 Then
                s = s & "strip.left=" & txt_strip_left.Text
            Else
                s = s & ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If s.Length = 1 Then
                s = s & "xlab.default=" & txt_xlab_default.Text
            Else
                s = s & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If s.Length = 1 Then
                s = s & "ylab.default=" & txt_ylab_default.Text
            Else
                s = s & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If s.Length = 1 Then
                s = s & "xscale.components=" & txt_xscale_components.Text
            Else
                s = s & ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If s.Length = 1 Then
                s = s & "yscale.components=" & txt_yscale_components.Text
            Else
                s = s & ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If s.Length = 1 Then
                s = s & "axis=" & txt_axis.Text
            Else
                s = s & ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If s.Length = 1 Then
                s = s & "perm.cond=" & txt_perm_cond.Text
            Else
                s = s & ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If s.Length = 1 Then
                s = s & "index.cond=" & txt_index_cond.Text
            Else
                s = s & ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If s.Length = 1 Then
                s = s & "par.settings=" & txt_par_settings.Text
            Else
                s = s & ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If s.Length = 1 Then
                s = s & "plot.args=" & txt_plot_args.Text
            Else
                s = s & ", plot.args=" & txt_plot_args.Text
            End If
        End If
        If txt_lattice_options.Text <> "" Then
            If s.Length = 1 Then
                s = s & "lattice.options=" & txt_lattice_options.Text
            Else
                s = s & ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        If txt_default_scales.Text <> "" Then
            If s.Length = 1 Then
                s = s & "default.scales=" & txt_default_scales.Text
            Else
                s = s & ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If s.Length = 1 Then
                s = s & "default.prepanel=" & txt_default_prepanel.Text
            Else
                s = s & ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        ' subscripts is a text box rather than a combo box, so TRUE or FALSE must be typed by
        ' hand, and any other text is passed through unchanged.
        If txt_subscripts.Text <> "" Then
            If s.Length = 1 Then
                s = s & "subscripts=" & txt_subscripts.Text
            Else
                s = s & ", subscripts=" & txt_subscripts.Text
            End If
        End If
        ' subset is the last argument checked; because every argument except x is named, the fixed
        ' order of these checks does not change how R matches them.
        If txt_subset.Text <> "" Then
            If s.Length = 1 Then
                s = s & "subset=" & txt_subset.Text
            Else
                s = s & ", subset=" & txt_subset.Text
            End If
        End If
        ' The closing parenthesis is added unconditionally, so the result is always balanced at
        ' the outer level even when no argument was added.
        ReturnCode = s & ")"
        ' The flag is set only after ReturnCode holds the finished list, so whenever IsApply is
        ' True the list is complete.
        IsApply = True
        ' Closing here ends the dialog after applying; both the Return key and Button2 arrive at
        ' this line.
        Me.Close()
    End Sub
End Class
