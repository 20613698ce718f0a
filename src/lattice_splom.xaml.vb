' Lets the user fill in the arguments of the lattice splom function and turns them into a single
' parenthesised argument string. Each text box and combo box maps to one named argument, and empty
' or unset controls are left out. Confirming stores the result in ReturnCode, sets IsApply and
' closes the window, so the caller reads both fields after the dialog ends. Cancelling or pressing
' Escape closes it with IsApply still False and ReturnCode still empty. Enter triggers the same
' build as the confirm button, and F1 opens the function's help through the main window.
Imports System.Windows
Imports System.Windows.Controls
Public Class lattice_splom
    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, so a caller can tell a confirmed dialog from
    ''' one that was cancelled or closed.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the built argument text, such as "(y, data=d)". It keeps its empty default unless
    ''' Button2_Click completes.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run once, even if Loaded fires again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    ''' <summary>
    ''' Keyboard shortcuts act on key release. Escape closes without applying, Enter confirms, and
    ''' F1 asks for help on splom in the lattice package.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Passing Nothing is harmless because Button2_Click never reads its sender or event
            ' arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Assumes the application's main window is a MainWindow. The assignment converts
            ' implicitly, and myRHelp must be set up on it.
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "splom")
        End If
    End Sub

    ''' <summary>
    ''' On first load, caps a window taller than 500 units at 500.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight here is the height the window grew to by sizing to its content. For
            ' example, content that needs 720 gives a 500-unit window, while 430 is left as it is.
            If (Me.ActualHeight > 500) Then
                ' SizeToContent must be switched to Manual first, otherwise content sizing would
                ' keep controlling the height and the assignment below would not hold.
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub

    ''' <summary>
    ''' Cancel closes without touching IsApply or ReturnCode, so the caller still sees False and an
    ''' empty string.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the argument list in a fixed order, the same as the order of the blocks below. Values
    ''' are copied verbatim with no quoting or escaping, so each box must already hold valid
    ''' expression text, for example "Species" or a quoted title for main. Any non-empty text, even
    ''' a single space, is included.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim txt As String
        ' A length of exactly 1 later means only "(" has been written, which is how each block
        ' decides whether to put ", " before its argument.
        txt = "("
        ' x is the only argument written without a name, so it is passed by position. It comes
        ' first only when it is filled in.
        If txt_x.Text <> "" Then txt = txt & txt_x.Text
        ' If x is empty, data becomes the first argument and gets no leading comma. For example, x
        ' "y" plus data "d" gives "(y, data=d".
        If txt_data.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "data=" & txt_data.Text
            Else
                txt = txt & ", data=" & txt_data.Text
            End If
        End If
        If txt_auto_key.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "auto.key=" & txt_auto_key.Text
            Else
                txt = txt & ", auto.key=" & txt_auto_key.Text
            End If
        End If
        If txt_aspect.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "aspect=" & txt_aspect.Text
            Else
                txt = txt & ", aspect=" & txt_aspect.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "panel=" & txt_panel.Text
            Else
                txt = txt & ", panel=" & txt_panel.Text
            End If
        End If
        If txt_prepanel.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "prepanel=" & txt_prepanel.Text
            Else
                txt = txt & ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If txt_scales.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "scales=" & txt_scales.Text
            Else
                txt = txt & ", scales=" & txt_scales.Text
            End If
        End If
        If txt_strip.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "strip=" & txt_strip.Text
            Else
                txt = txt & ", strip=" & txt_strip.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "groups=" & txt_groups.Text
            Else
                txt = txt & ", groups=" & txt_groups.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "xlab=" & txt_xlab.Text
            Else
                txt = txt & ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "xlim=" & txt_xlim.Text
            Else
                txt = txt & ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "ylab=" & txt_ylab.Text
            Else
                txt = txt & ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "ylim=" & txt_ylim.Text
            Else
                txt = txt & ", ylim=" & txt_ylim.Text
            End If
        End If
        If txt_superpanel.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "superpanel=" & txt_superpanel.Text
            Else
                txt = txt & ", superpanel=" & txt_superpanel.Text
            End If
        End If
        If txt_pscales.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "pscales=" & txt_pscales.Text
            Else
                txt = txt & ", pscales=" & txt_pscales.Text
            End If
        End If
        If txt_varnames.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "varnames=" & txt_varnames.Text
            Else
                txt = txt & ", varnames=" & txt_varnames.Text
            End If
        End If
        ' The three-way combo boxes map index 0 to omitting the argument, 1 to FALSE and 2 to
        ' TRUE. Any higher index passes the first test but appends nothing.
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If txt.Length = 1 Then
                ' Both index checks sit inside the first-argument branch because this flag can be
                ' the first item when every box before it is empty.
                If cb_drop_unused_levels.SelectedIndex = 1 Then txt = txt & "drop.unused.levels=FALSE"
                If cb_drop_unused_levels.SelectedIndex = 2 Then txt = txt & "drop.unused.levels=TRUE"
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then txt = txt & ", drop.unused.levels=FALSE"
                If cb_drop_unused_levels.SelectedIndex = 2 Then txt = txt & ", drop.unused.levels=TRUE"
            End If
        End If
        ' as.table uses the same index mapping as drop.unused.levels: 0 leaves it out, 1 gives
        ' FALSE, 2 gives TRUE.
        If cb_as_table.SelectedIndex > 0 Then
            If txt.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then txt = txt & "as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then txt = txt & "as.table=TRUE"
            Else
                If cb_as_table.SelectedIndex = 1 Then txt = txt & ", as.table=FALSE"
                If cb_as_table.SelectedIndex = 2 Then txt = txt & ", as.table=TRUE"
            End If
        End If
        If txt_between.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "between=" & txt_between.Text
            Else
                txt = txt & ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "key=" & txt_key.Text
            Else
                txt = txt & ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "legend=" & txt_legend.Text
            Else
                txt = txt & ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "page=" & txt_page.Text
            Else
                txt = txt & ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "xlab.top=" & txt_xlab_top.Text
            Else
                txt = txt & ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "ylab.right=" & txt_ylab_right.Text
            Else
                txt = txt & ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "main=" & txt_main.Text
            Else
                txt = txt & ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "sub=" & txt_sub.Text
            Else
                txt = txt & ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "par.strip.text=" & txt_par_strip_text.Text
            Else
                txt = txt & ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "layout=" & txt_layout.Text
            Else
                txt = txt & ", layout=" & txt_layout.Text
            End If
        End If
        ' skip is also driven by a combo box with the same 0, 1 and 2 mapping, rather than free
        ' text.
        If cb_skip.SelectedIndex > 0 Then
            If txt.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then txt = txt & "skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then txt = txt & "skip=TRUE"
            Else
                If cb_skip.SelectedIndex = 1 Then txt = txt & ", skip=FALSE"
                If cb_skip.SelectedIndex = 2 Then txt = txt & ", skip=TRUE"
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "strip.left=" & txt_strip_left.Text
            Else
                txt = txt & ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "xlab.default=" & txt_xlab_default.Text
            Else
                txt = txt & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "ylab.default=" & txt_ylab_default.Text
            Else
                txt = txt & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "xscale.components=" & txt_xscale_components.Text
            Else
                txt = txt & ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "yscale.components=" & txt_yscale_components.Text
            Else
                txt = txt & ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "axis=" & txt_axis.Text
            Else
                txt = txt & ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "perm.cond=" & txt_perm_cond.Text
            Else
                txt = txt & ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "index.cond=" & txt_index_cond.Text
            Else
                txt = txt & ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "par.settings=" & txt_par_settings.Text
            Else
                txt = txt & ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "plot.args=" & txt_plot_args.Text
            Else
                txt = txt & ", plot.args=" & txt_plot_args.Text
            End If
        End If
        If txt_lattice_options.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "lattice.options=" & txt_lattice_options.Text
            Else
                txt = txt & ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        If txt_default_scales.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "default.scales=" & txt_default_scales.Text
            Else
                txt = txt & ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "default.prepanel=" & txt_default_prepanel.Text
            Else
                txt = txt & ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        ' subset is the last argument checked, so when it is set it always ends the list.
        If txt_subset.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "subset=" & txt_subset.Text
            Else
                txt = txt & ", subset=" & txt_subset.Text
            End If
        End If
        ' Closes the parenthesis. With every control empty or unset, the result is "()". Filling
        ' only aspect with "1" gives "(aspect=1)", and x "y" with main "'t'" gives "(y,
        ' main='t')".
        ReturnCode = txt & ")"
        ' IsApply is set before Close so that the flag is already True when the caller resumes
        ' after the dialog ends.
        IsApply = True
        Me.Close()
    End Sub


End Class
