' Dialog window that gathers arguments for an R lattice levelplot call and turns them into one
' argument-list string. Pressing Enter or clicking Button2 runs Button2_Click. That method walks
' the text boxes and three-state combo boxes in a fixed order and appends each filled one as
' name=value. It then wraps the result in parentheses, stores it in ReturnCode, sets IsApply and
' closes the window. Escape or Button1 closes without touching either field, and F1 opens the
' levelplot help through the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32


Public Class lattice_levelplot
    ''' <summary>
    ''' Stays False unless Button2_Click runs to its end, so after the window closes it separates an
    ''' applied dialog from one dismissed by Escape or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument list including both parentheses, such as "(z ~ x * y, data=df)";
    ''' it remains the empty string when the dialog is closed without applying.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards the one-time height adjustment in my_Loaded, so a later Loaded event does not reapply
    ''' it after the user has resized the window.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keyboard shortcuts for the whole window: Escape cancels, Enter applies and F1 shows help, so
    ''' the dialog can be driven without the buttons.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing for sender and e works because Button2_Click reads neither argument.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The help request goes through the myRHelp member of the application's main window,
            ' which gets the package name and the function name as two strings.
            Dim myMainwindow As MainWindow = Application.Current.MainWindow
            myMainwindow.myRHelp.GetFunctionHelpOut("lattice", "levelplot")
        End If
    End Sub
    ''' <summary>
    ''' Runs after layout, when ActualHeight reflects the height the content asked for.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            'do some initial stuff
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    ''' <summary>
    ''' Cancel path: the window closes with IsApply False and ReturnCode still empty.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the argument list in a single pass. cmd starts as "(", so a length of 1 means nothing
    ''' has been appended yet, and only later arguments get a ", " separator. Trace: txt_x "z ~ x *
    ''' y", empty txt_data and cb_outer at index 2 give "(z ~ x * y", then "(z ~ x * y, outer=TRUE",
    ''' then "(z ~ x * y, outer=TRUE)".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim cmd As String = "("
        ' The x text goes in first with no name, so it becomes the call's positional first
        ' argument. Whatever the user typed is copied verbatim, formula syntax included.
        If Not txt_x.Text = "" Then
            cmd &= txt_x.Text
        End If
        If Not txt_data.Text = "" Then
            ' If x was left empty, data becomes the first argument and needs no leading comma.
            If cmd.Length = 1 Then
                cmd &= "data=" & txt_data.Text
            Else
                cmd &= ", data=" & txt_data.Text
            End If
        End If
        ' Every combo box follows the same rule: index 0 omits the argument, index 1 writes FALSE
        ' and index 2 writes TRUE. Any other index adds nothing, and the length check keeps the
        ' separator right in that case too.
        If cb_allow_multiple.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_allow_multiple.SelectedIndex = 1 Then
                    cmd &= "allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    cmd &= "allow.multiple=TRUE"
                End If
            Else
                If cb_allow_multiple.SelectedIndex = 1 Then
                    cmd &= ", allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    cmd &= ", allow.multiple=TRUE"
                End If
            End If
        End If
        If cb_outer.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_outer.SelectedIndex = 1 Then
                    cmd &= "outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    cmd &= "outer=TRUE"
                End If
            Else
                If cb_outer.SelectedIndex = 1 Then
                    cmd &= ", outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    cmd &= ", outer=TRUE"
                End If
            End If
        End If
        ' Each text field is skipped only when it is exactly empty. A field holding just a space
        ' still counts, so it would add "aspect= " to the call.
        If Not txt_aspect.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "aspect=" & txt_aspect.Text
            Else
                cmd &= ", aspect=" & txt_aspect.Text
            End If
        End If
        ' panel and prepanel values are inserted as raw R code, so a function name or an inline
        ' function definition both pass through unchanged.
        If Not txt_panel.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "panel=" & txt_panel.Text
            Else
                cmd &= ", panel=" & txt_panel.Text
            End If
        End If
        If Not txt_prepanel.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "prepanel=" & txt_prepanel.Text
            Else
                cmd &= ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If Not txt_scales.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "scales=" & txt_scales.Text
            Else
                cmd &= ", scales=" & txt_scales.Text
            End If
        End If
        If Not txt_strip.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "strip=" & txt_strip.Text
            Else
                cmd &= ", strip=" & txt_strip.Text
            End If
        End If
        If Not txt_groups.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "groups=" & txt_groups.Text
            Else
                cmd &= ", groups=" & txt_groups.Text
            End If
        End If
        ' Label text is not quoted here. A literal title has to be typed with its own quotes, for
        ' example "Height" rather than Height, or R will read it as a variable name.
        If Not txt_xlab.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "xlab=" & txt_xlab.Text
            Else
                cmd &= ", xlab=" & txt_xlab.Text
            End If
        End If
        ' xlim, ylim, at and cuts take the user's R expression as is, such as c(0, 10), with no
        ' numeric checking on this side.
        If Not txt_xlim.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "xlim=" & txt_xlim.Text
            Else
                cmd &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If Not txt_ylab.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "ylab=" & txt_ylab.Text
            Else
                cmd &= ", ylab=" & txt_ylab.Text
            End If
        End If
        If Not txt_ylim.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "ylim=" & txt_ylim.Text
            Else
                cmd &= ", ylim=" & txt_ylim.Text
            End If
        End If
        If Not txt_at.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "at=" & txt_at.Text
            Else
                cmd &= ", at=" & txt_at.Text
            End If
        End If
        If Not txt_cuts.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "cuts=" & txt_cuts.Text
            Else
                cmd &= ", cuts=" & txt_cuts.Text
            End If
        End If
        ' pretty, region, drop.unused.levels and as.table repeat the three-state combo pattern, so
        ' leaving one at index 0 lets R use its own default.
        If cb_pretty.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_pretty.SelectedIndex = 1 Then
                    cmd &= "pretty=FALSE"
                ElseIf cb_pretty.SelectedIndex = 2 Then
                    cmd &= "pretty=TRUE"
                End If
            Else
                If cb_pretty.SelectedIndex = 1 Then
                    cmd &= ", pretty=FALSE"
                ElseIf cb_pretty.SelectedIndex = 2 Then
                    cmd &= ", pretty=TRUE"
                End If
            End If
        End If
        If cb_region.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_region.SelectedIndex = 1 Then
                    cmd &= "region=FALSE"
                ElseIf cb_region.SelectedIndex = 2 Then
                    cmd &= "region=TRUE"
                End If
            Else
                If cb_region.SelectedIndex = 1 Then
                    cmd &= ", region=FALSE"
                ElseIf cb_region.SelectedIndex = 2 Then
                    cmd &= ", region=TRUE"
                End If
            End If
        End If
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    cmd &= "drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    cmd &= "drop.unused.levels=TRUE"
                End If
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    cmd &= ", drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    cmd &= ", drop.unused.levels=TRUE"
                End If
            End If
        End If
        If cb_as_table.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_as_table.SelectedIndex = 1 Then
                    cmd &= "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    cmd &= "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    cmd &= ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    cmd &= ", as.table=TRUE"
                End If
            End If
        End If
        ' From here on the arguments keep the same fixed order, and that order is the order they
        ' appear in ReturnCode.
        If Not txt_between.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "between=" & txt_between.Text
            Else
                cmd &= ", between=" & txt_between.Text
            End If
        End If
        If Not txt_key.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "key=" & txt_key.Text
            Else
                cmd &= ", key=" & txt_key.Text
            End If
        End If
        If Not txt_legend.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "legend=" & txt_legend.Text
            Else
                cmd &= ", legend=" & txt_legend.Text
            End If
        End If
        If Not txt_page.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "page=" & txt_page.Text
            Else
                cmd &= ", page=" & txt_page.Text
            End If
        End If
        If Not txt_xlab_top.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "xlab.top=" & txt_xlab_top.Text
            Else
                cmd &= ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If Not txt_ylab_right.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "ylab.right=" & txt_ylab_right.Text
            Else
                cmd &= ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        ' main and sub follow the same unquoted rule as the axis labels.
        If Not txt_main.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "main=" & txt_main.Text
            Else
                cmd &= ", main=" & txt_main.Text
            End If
        End If
        If Not txt_sub.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "sub=" & txt_sub.Text
            Else
                cmd &= ", sub=" & txt_sub.Text
            End If
        End If
        If Not txt_par_strip_text.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "par.strip.text=" & txt_par_strip_text.Text
            Else
                cmd &= ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If Not txt_layout.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "layout=" & txt_layout.Text
            Else
                cmd &= ", layout=" & txt_layout.Text
            End If
        End If
        ' skip has only the FALSE/TRUE choices from the combo box; a per-panel logical vector
        ' cannot be entered through this control.
        If cb_skip.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_skip.SelectedIndex = 1 Then
                    cmd &= "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    cmd &= "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    cmd &= ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    cmd &= ", skip=TRUE"
                End If
            End If
        End If
        If Not txt_strip_left.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "strip.left=" & txt_strip_left.Text
            Else
                cmd &= ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If Not txt_xlab_default.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "xlab.default=" & txt_xlab_default.Text
            Else
                cmd &= ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If Not txt_ylab_default.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "ylab.default=" & txt_ylab_default.Text
            Else
                cmd &= ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        ' The components fields are pasted in verbatim, so they expect a function or function name
        ' written in R syntax.
        If Not txt_xscale_components.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "xscale.components=" & txt_xscale_components.Text
            Else
                cmd &= ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If Not txt_yscale_components.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "yscale.components=" & txt_yscale_components.Text
            Else
                cmd &= ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If Not txt_axis.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "axis=" & txt_axis.Text
            Else
                cmd &= ", axis=" & txt_axis.Text
            End If
        End If
        If Not txt_perm_cond.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "perm.cond=" & txt_perm_cond.Text
            Else
                cmd &= ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If Not txt_index_cond.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "index.cond=" & txt_index_cond.Text
            Else
                cmd &= ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If Not txt_par_settings.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "par.settings=" & txt_par_settings.Text
            Else
                cmd &= ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If Not txt_plot_args.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "plot.args=" & txt_plot_args.Text
            Else
                cmd &= ", plot.args=" & txt_plot_args.Text
            End If
        End If
        ' useRaster is the last combo-driven argument; it uses the same index 0/1/2 mapping as the
        ' others.
        If cb_useRaster.SelectedIndex > 0 Then
            If cmd.Length = 1 Then 'first variable in list
                If cb_useRaster.SelectedIndex = 1 Then
                    cmd &= "useRaster=FALSE"
                ElseIf cb_useRaster.SelectedIndex = 2 Then
                    cmd &= "useRaster=TRUE"
                End If
            Else
                If cb_useRaster.SelectedIndex = 1 Then
                    cmd &= ", useRaster=FALSE"
                ElseIf cb_useRaster.SelectedIndex = 2 Then
                    cmd &= ", useRaster=TRUE"
                End If
            End If
        End If
        If Not txt_lattice_options.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "lattice.options=" & txt_lattice_options.Text
            Else
                cmd &= ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        If Not txt_default_scales.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "default.scales=" & txt_default_scales.Text
            Else
                cmd &= ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If Not txt_default_prepanel.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "default.prepanel=" & txt_default_prepanel.Text
            Else
                cmd &= ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        ' colorkey, col.regions and alpha.regions are the colour-related arguments. Like every
        ' other text field they are appended without any validation.
        If Not txt_colorkey.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "colorkey=" & txt_colorkey.Text
            Else
                cmd &= ", colorkey=" & txt_colorkey.Text
            End If
        End If
        If Not txt_col_regions.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "col.regions=" & txt_col_regions.Text
            Else
                cmd &= ", col.regions=" & txt_col_regions.Text
            End If
        End If
        If Not txt_alpha_regions.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "alpha.regions=" & txt_alpha_regions.Text
            Else
                cmd &= ", alpha.regions=" & txt_alpha_regions.Text
            End If
        End If
        ' subset is appended last when filled, so when it is the only filled field it follows the
        ' opening parenthesis with no comma.
        If Not txt_subset.Text = "" Then
            If cmd.Length = 1 Then
                cmd &= "subset=" & txt_subset.Text
            Else
                cmd &= ", subset=" & txt_subset.Text
            End If
        End If
        ' The closing parenthesis is added unconditionally, so a completely empty form still
        ' yields "()".
        ReturnCode = cmd & ")"
        ' IsApply is set before Close so the flag already holds when the window finishes closing.
        IsApply = True
        Me.Close()
    End Sub
End Class
