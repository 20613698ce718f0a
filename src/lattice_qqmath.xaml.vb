' A dialog that gathers arguments for the lattice qqmath function and turns them into one R
' argument list when the user applies it. Button2_Click walks every input in a fixed order and
' appends a "name=value" piece for each one that is filled in. It then stores the text in
' ReturnCode, sets IsApply and closes the window. Escape and Button1 close the window without
' setting either field, so both keep their defaults. F1 asks the main window's help object for the
' qqmath page, and the Loaded handler caps the window height once.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_qqmath

    ''' <summary>
    ''' Becomes True only when Button2_Click reaches its end, so it tells apart an applied close
    ''' from a cancelled close by Escape, Button1 or the window frame.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds only the parenthesised argument list, such as "(~ height, data=singer)", without a
    ''' function name in front; it stays empty unless the dialog was applied.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height adjustment in my_Loaded run only on the first Loaded event, because WPF can
    ''' raise Loaded more than once for the same window.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        ' Escape behaves like the cancel button: it closes the window and leaves IsApply False.
        If e.Key = Key.Escape Then Me.Close()
        ' Enter reuses the apply handler and passes Nothing for sender and event args, which works
        ' because Button2_Click reads neither.
        If e.Key = Key.Enter Then Button2_Click(Nothing, Nothing)

        If e.Key = Key.F1 Then
            ' The implicit conversion of Application.Current.MainWindow to MainWindow needs the
            ' application's main window to really be that type.
            Dim myMain As MainWindow = Application.Current.MainWindow
            ' The package name and the function name go in as separate arguments, so the help
            ' shown is for lattice's qqmath.
            myMain.myRHelp.GetFunctionHelpOut("lattice", "qqmath")
        End If

    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' A later Loaded event returns here, so a height the user has set by resizing is not
        ' reset.
        If Not FirstLoad Then Exit Sub

        ' ActualHeight here is the size that SizeToContent produced from the form's content.
        ' SizeToContent takes precedence over Height, so it must be switched to Manual first, or
        ' the 500 would be ignored. For example, content measuring 640 gives a 500-high window,
        ' while content measuring 420 is left alone.
        If Me.ActualHeight > 500 Then
            Me.SizeToContent = Windows.SizeToContent.Manual
            Me.Height = 500
        End If

        FirstLoad = False
    End Sub

    ''' <summary>
    ''' Cancel path: the window closes with ReturnCode still empty and IsApply False.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' The string starts as "(", so a length of 1 means nothing has been appended yet. Every
        ' block below tests this to decide whether its piece needs a leading ", ". The rule holds
        ' because a piece is only added for non-empty text or a chosen combo option, so each piece
        ' lengthens the string.
        Dim str As String = "("

        ' x is written without a name, as a positional argument. It stays the first argument only
        ' because it is handled first, and an empty x lets data become the first piece, giving
        ' "(data=df".
        If txt_x.Text <> "" Then str = str & txt_x.Text
        If txt_data.Text <> "" Then
            If str.Length = 1 Then
                str = str & "data=" & txt_data.Text
            Else
                str = str & ", data=" & txt_data.Text
            End If
        End If
        ' Pattern shared by every combo box: index 0 omits the argument so R uses its default, 1
        ' writes FALSE and 2 writes TRUE. An index above 2 would pass the > 0 test but append
        ' nothing.
        If cb_allow_multiple.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_allow_multiple.SelectedIndex = 1 Then str = str & "allow.multiple=FALSE"
                If cb_allow_multiple.SelectedIndex = 2 Then str = str & "allow.multiple=TRUE"
            Else
                If cb_allow_multiple.SelectedIndex = 1 Then str = str & ", allow.multiple=FALSE"
                If cb_allow_multiple.SelectedIndex = 2 Then str = str & ", allow.multiple=TRUE"
            End If
        End If
        If cb_outer.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then str = str & "outer=FALSE"
                If cb_outer.SelectedIndex = 2 Then str = str & "outer=TRUE"
            Else
                If cb_outer.SelectedIndex = 1 Then str = str & ", outer=FALSE"
                If cb_outer.SelectedIndex = 2 Then str = str & ", outer=TRUE"
            End If
        End If
        ' Text boxes are inserted verbatim as R code, with no quoting or escaping, so a value such
        ' as qunif or function(p) qnorm(p) goes in exactly as typed.
        If txt_distribution.Text <> "" Then
            If str.Length = 1 Then
                str = str & "distribution=" & txt_distribution.Text
            Else
                str = str & ", distribution=" & txt_distribution.Text
            End If
        End If
        If txt_f_value.Text <> "" Then
            If str.Length = 1 Then
                str = str & "f.value=" & txt_f_value.Text
            Else
                str = str & ", f.value=" & txt_f_value.Text
            End If
        End If
        If txt_auto_key.Text <> "" Then
            If str.Length = 1 Then
                str = str & "auto.key=" & txt_auto_key.Text
            Else
                str = str & ", auto.key=" & txt_auto_key.Text
            End If
        End If
        ' The test is only against an empty string, so a box holding just spaces still emits a
        ' piece, for example "aspect=  ".
        If txt_aspect.Text <> "" Then
            If str.Length = 1 Then
                str = str & "aspect=" & txt_aspect.Text
            Else
                str = str & ", aspect=" & txt_aspect.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If str.Length = 1 Then
                str = str & "panel=" & txt_panel.Text
            Else
                str = str & ", panel=" & txt_panel.Text
            End If
        End If
        If txt_prepanel.Text <> "" Then
            If str.Length = 1 Then
                str = str & "prepanel=" & txt_prepanel.Text
            Else
                str = str & ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If txt_scales.Text <> "" Then
            If str.Length = 1 Then
                str = str & "scales=" & txt_scales.Text
            Else
                str = str & ", scales=" & txt_scales.Text
            End If
        End If
        If txt_strip.Text <> "" Then
            If str.Length = 1 Then
                str = str & "strip=" & txt_strip.Text
            Else
                str = str & ", strip=" & txt_strip.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If str.Length = 1 Then
                str = str & "groups=" & txt_groups.Text
            Else
                str = str & ", groups=" & txt_groups.Text
            End If
        End If
        ' Because no quotes are added, a label has to be typed with its own quotes, such as
        ' "Height", to become an R string rather than a variable name.
        If txt_xlab.Text <> "" Then
            If str.Length = 1 Then
                str = str & "xlab=" & txt_xlab.Text
            Else
                str = str & ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If str.Length = 1 Then
                str = str & "xlim=" & txt_xlim.Text
            Else
                str = str & ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If str.Length = 1 Then
                str = str & "ylab=" & txt_ylab.Text
            Else
                str = str & ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If str.Length = 1 Then
                str = str & "ylim=" & txt_ylim.Text
            Else
                str = str & ", ylim=" & txt_ylim.Text
            End If
        End If
        ' Same three-way choice as allow.multiple: index 1 gives drop.unused.levels=FALSE and
        ' index 2 gives drop.unused.levels=TRUE.
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then str = str & "drop.unused.levels=FALSE"
                If cb_drop_unused_levels.SelectedIndex = 2 Then str = str & "drop.unused.levels=TRUE"
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then str = str & ", drop.unused.levels=FALSE"
                If cb_drop_unused_levels.SelectedIndex = 2 Then str = str & ", drop.unused.levels=TRUE"
            End If
        End If
        If cb_as_table.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then str = str & "as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then str = str & "as.table=TRUE"
            Else
                If cb_as_table.SelectedIndex = 1 Then str = str & ", as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then str = str & ", as.table=TRUE"
            End If
        End If
        ' The order of the arguments in the result follows the order of these blocks, not the
        ' layout of the form. Named R arguments do not depend on order, so only x, handled first,
        ' relies on its position.
        If txt_between.Text <> "" Then
            If str.Length = 1 Then
                str = str & "between=" & txt_between.Text
            Else
                str = str & ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If str.Length = 1 Then
                str = str & "key=" & txt_key.Text
            Else
                str = str & ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If str.Length = 1 Then
                str = str & "legend=" & txt_legend.Text
            Else
                str = str & ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If str.Length = 1 Then
                str = str & "page=" & txt_page.Text
            Else
                str = str & ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If str.Length = 1 Then
                str = str & "xlab.top=" & txt_xlab_top.Text
            Else
                str = str & ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If str.Length = 1 Then
                str = str & "ylab.right=" & txt_ylab_right.Text
            Else
                str = str & ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If str.Length = 1 Then
                str = str & "main=" & txt_main.Text
            Else
                str = str & ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If str.Length = 1 Then
                str = str & "sub=" & txt_sub.Text
            Else
                str = str & ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If str.Length = 1 Then
                str = str & "par.strip.text=" & txt_par_strip_text.Text
            Else
                str = str & ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If str.Length = 1 Then
                str = str & "layout=" & txt_layout.Text
            Else
                str = str & ", layout=" & txt_layout.Text
            End If
        End If
        ' skip follows the same index 0/1/2 mapping to omitted, FALSE and TRUE as the other combo
        ' boxes.
        If cb_skip.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then str = str & "skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then str = str & "skip=TRUE"
            Else
                If cb_skip.SelectedIndex = 1 Then str = str & ", skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then str = str & ", skip=TRUE"
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If str.Length = 1 Then
                str = str & "strip.left=" & txt_strip_left.Text
            Else
                str = str & ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If str.Length = 1 Then
                str = str & "xlab.default=" & txt_xlab_default.Text
            Else
                str = str & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If str.Length = 1 Then
                str = str & "ylab.default=" & txt_ylab_default.Text
            Else
                str = str & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If str.Length = 1 Then
                str = str & "xscale.components=" & txt_xscale_components.Text
            Else
                str = str & ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If str.Length = 1 Then
                str = str & "yscale.components=" & txt_yscale_components.Text
            Else
                str = str & ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If str.Length = 1 Then
                str = str & "axis=" & txt_axis.Text
            Else
                str = str & ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If str.Length = 1 Then
                str = str & "perm.cond=" & txt_perm_cond.Text
            Else
                str = str & ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        ' perm.cond and index.cond are passed through as typed, like the other free-text fields,
        ' so checking them is left to R when the call runs.
        If txt_index_cond.Text <> "" Then
            If str.Length = 1 Then
                str = str & "index.cond=" & txt_index_cond.Text
            Else
                str = str & ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If str.Length = 1 Then
                str = str & "par.settings=" & txt_par_settings.Text
            Else
                str = str & ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If str.Length = 1 Then
                str = str & "plot.args=" & txt_plot_args.Text
            Else
                str = str & ", plot.args=" & txt_plot_args.Text
            End If
        End If
        If txt_lattice_options.Text <> "" Then
            If str.Length = 1 Then
                str = str & "lattice.options=" & txt_lattice_options.Text
            Else
                str = str & ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        If txt_default_scales.Text <> "" Then
            If str.Length = 1 Then
                str = str & "default.scales=" & txt_default_scales.Text
            Else
                str = str & ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If str.Length = 1 Then
                str = str & "default.prepanel=" & txt_default_prepanel.Text
            Else
                str = str & ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        If txt_subscripts.Text <> "" Then
            If str.Length = 1 Then
                str = str & "subscripts=" & txt_subscripts.Text
            Else
                str = str & ", subscripts=" & txt_subscripts.Text
            End If
        End If
        If txt_subset.Text <> "" Then
            If str.Length = 1 Then
                str = str & "subset=" & txt_subset.Text
            Else
                str = str & ", subset=" & txt_subset.Text
            End If
        End If

        ' Closing the list completes the text. With nothing filled in the result is "()". With x
        ' "~ height", data "singer" and as.table at index 2 it is "(~ height, data=singer,
        ' as.table=TRUE)".
        Me.ReturnCode = str & ")"
        ' IsApply is set only after ReturnCode holds the finished string, and both are set before
        ' Close. Code that reads them once the window has closed therefore sees either both
        ' defaults or a complete list.
        Me.IsApply = True
        Me.Close()

    End Sub

End Class
