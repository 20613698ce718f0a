' A WPF dialog that collects arguments for the lattice cloud call and builds them into one
' parenthesised, comma-separated argument string in R syntax. Apply (Button2 or Enter) walks every
' text box and three-state combo box in a fixed order and appends a name=value pair for each one
' the user filled in. It then stores the result in ReturnCode, sets IsApply and closes the window.
' Escape and Button1 close the window without touching either public field. F1 sends the help
' request to the main window, and the Loaded handler limits the window's first height to 500.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports FastColoredTextBoxNS

Public Class lattice_cloud

    ' Public Variables
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Empty until Apply runs, then holds the whole argument list including both parentheses. For
    ''' example, if only txt_x holds "z ~ x * y" and cb_outer is at index 2, the value is "(z ~ x *
    ''' y, outer=TRUE)".
    ''' </summary>
    Public ReturnCode As String = ""

    ' Private Variables
    Private FirstLoad As Boolean = True

    ' On Key Up
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Escape closes without applying, so IsApply stays False and ReturnCode keeps its previous
        ' value.
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the Apply handler directly. That handler never reads sender or e, so
            ' passing Nothing for both behaves the same as a real button click.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Assumes the application's main window is a MainWindow, because its myRHelp member is
            ' needed to pass "lattice" and "cloud" as the help topic.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "cloud")
        End If
    End Sub

    ' Relayour the window
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The first time the window pops up, resize the window
        If FirstLoad = True Then
            ' ActualHeight here is the height after the content-driven layout. Switching
            ' SizeToContent to Manual first stops the window from following its content, so the
            ' fixed height of 500 holds. Windows 500 or shorter keep their content-sized height.
            If ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            ' Cleared whether or not the cap was applied, so the check is made only for the first
            ' Loaded event.
            FirstLoad = False
        End If
    End Sub

    ' Initialization
    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ' Close the window
    Private Sub Button1_Click(sender As System.Object, e As RoutedEventArgs) Handles Button1.Click
        ' Plain close, so IsApply and ReturnCode are left unchanged.
        Me.Close()
    End Sub

    ' Apply a return code
    Private Sub Button2_Click(sender As System.Object, e As RoutedEventArgs) Handles Button2.Click

        ' The string is built up in s and is copied to ReturnCode only at the end, so a partly
        ' built value is never exposed.
        Dim s As String

        ' Starting with just "(" makes s.Length = 1 the test for "nothing appended yet". Every
        ' block below uses that test to decide whether a ", " separator is needed. For example,
        ' with txt_x empty and txt_data set to "df", s becomes "(data=df", and the next argument
        ' adds ", name=value".
        s = "("

        ' The x box is written with no name, so it becomes a positional first argument. When it is
        ' empty, the first named argument starts the list instead.
        If Not txt_x.Text = "" Then
            ' Box text is inserted exactly as typed, with no quoting or escaping, and the same
            ' holds for every text box below. R values such as strings must therefore be typed
            ' with their own quotes.
            s = s & txt_x.Text
        End If

        If Not txt_data.Text = "" Then
            If s.Length = 1 Then
                s = s & "data=" & txt_data.Text
            Else
                s = s & ", data=" & txt_data.Text
            End If
        End If

        ' The combo boxes are three-state. Index 0 leaves the argument out, index 1 writes FALSE
        ' and index 2 writes TRUE. Any other index, including -1 when nothing is selected, passes
        ' the outer test but matches neither branch, so nothing is appended.
        If Not cb_allow_multiple.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_allow_multiple.SelectedIndex = 1 Then
                    s = s & "allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    s = s & "allow.multiple=TRUE"
                End If
            Else
                If cb_allow_multiple.SelectedIndex = 1 Then
                    s = s & ", allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    s = s & ", allow.multiple=TRUE"
                End If
            End If
        End If

        ' Same three-state pattern as allow.multiple. Arguments appear in the output in the order
        ' these checks run.
        If Not cb_outer.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then
                    s = s & "outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s = s & "outer=TRUE"
                End If
            Else
                If cb_outer.SelectedIndex = 1 Then
                    s = s & ", outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s = s & ", outer=TRUE"
                End If
            End If
        End If

        ' Text boxes are tested only against "", so a box holding just spaces still produces an
        ' argument such as "auto.key= ".
        If Not txt_auto_key.Text = "" Then
            If s.Length = 1 Then
                s = s & "auto.key=" & txt_auto_key.Text
            Else
                s = s & ", auto.key=" & txt_auto_key.Text
            End If
        End If

        ' aspect and panel.aspect are separate boxes and are emitted independently, in that order,
        ' when either or both are filled.
        If Not txt_aspect.Text = "" Then
            If s.Length = 1 Then
                s = s & "aspect=" & txt_aspect.Text
            Else
                s = s & ", aspect=" & txt_aspect.Text
            End If
        End If

        If Not txt_panel_aspect.Text = "" Then
            If s.Length = 1 Then
                s = s & "panel.aspect=" & txt_panel_aspect.Text
            Else
                s = s & ", panel.aspect=" & txt_panel_aspect.Text
            End If
        End If

        If Not txt_panel.Text = "" Then
            If s.Length = 1 Then
                s = s & "panel=" & txt_panel.Text
            Else
                s = s & ", panel=" & txt_panel.Text
            End If
        End If

        If Not txt_prepanel.Text = "" Then
            If s.Length = 1 Then
                s = s & "prepanel=" & txt_prepanel.Text
            Else
                s = s & ", prepanel=" & txt_prepanel.Text
            End If
        End If

        ' The scales text is passed through whole, so an R list expression typed here reaches the
        ' call unchanged.
        If Not txt_scales.Text = "" Then
            If s.Length = 1 Then
                s = s & "scales=" & txt_scales.Text
            Else
                s = s & ", scales=" & txt_scales.Text
            End If
        End If

        If Not txt_strip.Text = "" Then
            If s.Length = 1 Then
                s = s & "strip=" & txt_strip.Text
            Else
                s = s & ", strip=" & txt_strip.Text
            End If
        End If

        If Not txt_groups.Text = "" Then
            If s.Length = 1 Then
                s = s & "groups=" & txt_groups.Text
            Else
                s = s & ", groups=" & txt_groups.Text
            End If
        End If

        If Not txt_xlab.Text = "" Then
            If s.Length = 1 Then
                s = s & "xlab=" & txt_xlab.Text
            Else
                s = s & ", xlab=" & txt_xlab.Text
            End If
        End If

        If Not txt_ylab.Text = "" Then
            If s.Length = 1 Then
                s = s & "ylab=" & txt_ylab.Text
            Else
                s = s & ", ylab=" & txt_ylab.Text
            End If
        End If

        If Not txt_zlab.Text = "" Then
            If s.Length = 1 Then
                s = s & "zlab=" & txt_zlab.Text
            Else
                s = s & ", zlab=" & txt_zlab.Text
            End If
        End If

        ' The xlim, ylim and zlim boxes each add their own argument only when non-empty. Leaving
        ' one blank omits it rather than writing an empty value.
        If Not txt_xlim.Text = "" Then
            If s.Length = 1 Then
                s = s & "xlim=" & txt_xlim.Text
            Else
                s = s & ", xlim=" & txt_xlim.Text
            End If
        End If

        If Not txt_ylim.Text = "" Then
            If s.Length = 1 Then
                s = s & "ylim=" & txt_ylim.Text
            Else
                s = s & ", ylim=" & txt_ylim.Text
            End If
        End If

        If Not txt_zlim.Text = "" Then
            If s.Length = 1 Then
                s = s & "zlim=" & txt_zlim.Text
            Else
                s = s & ", zlim=" & txt_zlim.Text
            End If
        End If

        If Not txt_at.Text = "" Then
            If s.Length = 1 Then
                s = s & "at=" & txt_at.Text
            Else
                s = s & ", at=" & txt_at.Text
            End If
        End If

        ' drape follows the same index mapping as the other combo boxes: 1 gives FALSE and 2 gives
        ' TRUE.
        If Not cb_drape.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_drape.SelectedIndex = 1 Then
                    s = s & "drape=FALSE"
                ElseIf cb_drape.SelectedIndex = 2 Then
                    s = s & "drape=TRUE"
                End If
            Else
                If cb_drape.SelectedIndex = 1 Then
                    s = s & ", drape=FALSE"
                ElseIf cb_drape.SelectedIndex = 2 Then
                    s = s & ", drape=TRUE"
                End If
            End If
        End If

        If Not cb_pretty.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_pretty.SelectedIndex = 1 Then
                    s = s & "pretty=FALSE"
                ElseIf cb_pretty.SelectedIndex = 2 Then
                    s = s & "pretty=TRUE"
                End If
            Else
                If cb_pretty.SelectedIndex = 1 Then
                    s = s & ", pretty=FALSE"
                ElseIf cb_pretty.SelectedIndex = 2 Then
                    s = s & ", pretty=TRUE"
                End If
            End If
        End If

        ' drop.unused.levels uses the same three-state mapping, so index 0 keeps it out of the
        ' call entirely.
        If Not cb_drop_unused_levels.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    s = s & "drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    s = s & "drop.unused.levels=TRUE"
                End If
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    s = s & ", drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    s = s & ", drop.unused.levels=TRUE"
                End If
            End If
        End If

        If Not cb_as_table.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    s = s & "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    s = s & "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    s = s & ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    s = s & ", as.table=TRUE"
                End If
            End If
        End If

        ' From here the text-box pattern repeats unchanged. Each block checks for "", then chooses
        ' between a bare or comma-prefixed name=value based on whether s is still just "(".
        If Not txt_between.Text = "" Then
            If s.Length = 1 Then
                s = s & "between=" & txt_between.Text
            Else
                s = s & ", between=" & txt_between.Text
            End If
        End If

        If Not txt_key.Text = "" Then
            If s.Length = 1 Then
                s = s & "key=" & txt_key.Text
            Else
                s = s & ", key=" & txt_key.Text
            End If
        End If

        If Not txt_legend.Text = "" Then
            If s.Length = 1 Then
                s = s & "legend=" & txt_legend.Text
            Else
                s = s & ", legend=" & txt_legend.Text
            End If
        End If

        If Not txt_page.Text = "" Then
            If s.Length = 1 Then
                s = s & "page=" & txt_page.Text
            Else
                s = s & ", page=" & txt_page.Text
            End If
        End If

        If Not txt_xlab_top.Text = "" Then
            If s.Length = 1 Then
                s = s & "xlab.top=" & txt_xlab_top.Text
            Else
                s = s & ", xlab.top=" & txt_xlab_top.Text
            End If
        End If

        If Not txt_ylab_right.Text = "" Then
            If s.Length = 1 Then
                s = s & "ylab.right=" & txt_ylab_right.Text
            Else
                s = s & ", ylab.right=" & txt_ylab_right.Text
            End If
        End If

        ' Titles are copied verbatim like every other box, so main="My plot" only comes out
        ' correctly if the user types the quotes.
        If Not txt_main.Text = "" Then
            If s.Length = 1 Then
                s = s & "main=" & txt_main.Text
            Else
                s = s & ", main=" & txt_main.Text
            End If
        End If

        If Not txt_sub.Text = "" Then
            If s.Length = 1 Then
                s = s & "sub=" & txt_sub.Text
            Else
                s = s & ", sub=" & txt_sub.Text
            End If
        End If

        If Not txt_par_strip_text.Text = "" Then
            If s.Length = 1 Then
                s = s & "par.strip.text=" & txt_par_strip_text.Text
            Else
                s = s & ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If


        ' The blank lines before this block do not affect the output; layout still follows
        ' par.strip.text in the argument order.
        If Not txt_layout.Text = "" Then
            If s.Length = 1 Then
                s = s & "layout=" & txt_layout.Text
            Else
                s = s & ", layout=" & txt_layout.Text
            End If
        End If

        ' skip is built from a combo box, not a text box, so only FALSE or TRUE can be produced
        ' for it.
        If Not cb_skip.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    s = s & "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    s = s & "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    s = s & ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    s = s & ", skip=TRUE"
                End If
            End If
        End If

        If Not txt_strip_left.Text = "" Then
            If s.Length = 1 Then
                s = s & "strip.left=" & txt_strip_left.Text
            Else
                s = s & ", strip.left=" & txt_strip_left.Text
            End If
        End If

        If Not txt_xlab_default.Text = "" Then
            If s.Length = 1 Then
                s = s & "xlab.default=" & txt_xlab_default.Text
            Else
                s = s & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If

        If Not txt_ylab_default.Text = "" Then
            If s.Length = 1 Then
                s = s & "ylab.default=" & txt_ylab_default.Text
            Else
                s = s & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If

        ' The xscale.components and yscale.components boxes take their text verbatim, so a
        ' function name or an inline function expression passes through as typed.
        If Not txt_xscale_components.Text = "" Then
            If s.Length = 1 Then
                s = s & "xscale.components=" & txt_xscale_components.Text
            Else
                s = s & ", xscale.components=" & txt_xscale_components.Text
            End If
        End If

        If Not txt_yscale_components.Text = "" Then
            If s.Length = 1 Then
                s = s & "yscale.components=" & txt_yscale_components.Text
            Else
                s = s & ", yscale.components=" & txt_yscale_components.Text
            End If
        End If

        If Not txt_axis.Text = "" Then
            If s.Length = 1 Then
                s = s & "axis=" & txt_axis.Text
            Else
                s = s & ", axis=" & txt_axis.Text
            End If
        End If

        If Not txt_perm_cond.Text = "" Then
            If s.Length = 1 Then
                s = s & "perm.cond=" & txt_perm_cond.Text
            Else
                s = s & ", perm.cond=" & txt_perm_cond.Text
            End If
        End If

        If Not txt_index_cond.Text = "" Then
            If s.Length = 1 Then
                s = s & "index.cond=" & txt_index_cond.Text
            Else
                s = s & ", index.cond=" & txt_index_cond.Text
            End If
        End If

        ' par.settings, plot.args and lattice.options are appended one after another when filled,
        ' each with its own separator check.
        If Not txt_par_settings.Text = "" Then
            If s.Length = 1 Then
                s = s & "par.settings=" & txt_par_settings.Text
            Else
                s = s & ", par.settings=" & txt_par_settings.Text
            End If
        End If

        If Not txt_plot_args.Text = "" Then
            If s.Length = 1 Then
                s = s & "plot.args=" & txt_plot_args.Text
            Else
                s = s & ", plot.args=" & txt_plot_args.Text
            End If
        End If

        If Not txt_lattice_options.Text = "" Then
            If s.Length = 1 Then
                s = s & "lattice.options=" & txt_lattice_options.Text
            Else
                s = s & ", lattice.options=" & txt_lattice_options.Text
            End If
        End If

        If Not txt_default_scales.Text = "" Then
            If s.Length = 1 Then
                s = s & "default.scales=" & txt_default_scales.Text
            Else
                s = s & ", default.scales=" & txt_default_scales.Text
            End If
        End If

        If Not txt_default_prepanel.Text = "" Then
            If s.Length = 1 Then
                s = s & "default.prepanel=" & txt_default_prepanel.Text
            Else
                s = s & ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If

        ' colorkey is offered only as FALSE or TRUE through the combo box; any other colorkey
        ' value cannot be entered in this dialog.
        If Not cb_colorkey.SelectedIndex = 0 Then
            If s.Length = 1 Then
                If cb_colorkey.SelectedIndex = 1 Then
                    s = s & "colorkey=FALSE"
                ElseIf cb_colorkey.SelectedIndex = 2 Then
                    s = s & "colorkey=TRUE"
                End If
            Else
                If cb_colorkey.SelectedIndex = 1 Then
                    s = s & ", colorkey=FALSE"
                ElseIf cb_colorkey.SelectedIndex = 2 Then
                    s = s & ", colorkey=TRUE"
                End If
            End If
        End If

        ' col.regions, alpha.regions and cuts are independent text arguments and can be combined
        ' with the colorkey setting above.
        If Not txt_col_regions.Text = "" Then
            If s.Length = 1 Then
                s = s & "col.regions=" & txt_col_regions.Text
            Else
                s = s & ", col.regions=" & txt_col_regions.Text
            End If
        End If

        If Not txt_alpha_regions.Text = "" Then
            If s.Length = 1 Then
                s = s & "alpha.regions=" & txt_alpha_regions.Text
            Else
                s = s & ", alpha.regions=" & txt_alpha_regions.Text
            End If
        End If

        If Not txt_cuts.Text = "" Then
            If s.Length = 1 Then
                s = s & "cuts=" & txt_cuts.Text
            Else
                s = s & ", cuts=" & txt_cuts.Text
            End If
        End If

        ' The subset text is added as a plain argument, so any R expression typed here is passed
        ' to the call as is.
        If Not txt_subset.Text = "" Then
            If s.Length = 1 Then
                s = s & "subset=" & txt_subset.Text
            Else
                s = s & ", subset=" & txt_subset.Text
            End If
        End If

        If Not txt_axs_default.Text = "" Then
            If s.Length = 1 Then
                s = s & "axs.default=" & txt_axs_default.Text
            Else
                s = s & ", axs.default=" & txt_axs_default.Text
            End If
        End If


        ' The closing parenthesis is always added. If every box is empty and every combo box is at
        ' index 0, ReturnCode becomes "()".
        ReturnCode = s & ")"
        ' IsApply is set before Close, so it is already True when the window's closing events run
        ' and when the caller resumes.
        IsApply = True
        Me.Close()

    End Sub

End Class
