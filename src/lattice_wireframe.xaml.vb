' Dialog that collects options for a lattice wireframe plot and turns them into an R-style
' argument list such as "(x, data=df, drape=TRUE)". Text boxes add name=value pairs and three-way
' combo boxes add TRUE or FALSE flags. When the user applies, the finished text goes into
' ReturnCode, IsApply is set and the window closes. The caller is expected to read both public
' fields after the dialog closes and to ignore ReturnCode unless IsApply is True. Escape cancels,
' Enter applies and F1 asks the main window's help object for the lattice wireframe topic.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Effects
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Interop

Partial Public Class lattice_wireframe
    ''' <summary>
    ''' Guards my_Loaded so the height cap runs only the first time Loaded fires, since Loaded can
    ''' be raised again during the window's life.
    ''' </summary>
    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Stays False unless Button2_Click finishes, so closing by Escape, Button1 or the window frame
    ''' reads as a cancel to the caller.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the generated argument text, including its parentheses. It stays empty until the user
    ''' applies.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Keyboard shortcuts for the whole window. Each handled key returns at once so that only one
    ''' action runs per key release.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Escape closes without touching IsApply or ReturnCode, which is the same as cancelling.
        If e.Key = Key.Escape Then Close() : Return
        ' Enter reuses the apply handler directly; passing Nothing for sender and args works
        ' because Button2_Click reads only the controls, not its parameters.
        If e.Key = Key.Enter Then Button2_Click(Nothing, Nothing) : Return
        ' F1 casts the application's main window to MainWindow and asks its help helper for the
        ' "lattice"/"wireframe" topic.
        If e.Key = Key.F1 Then
            Dim f = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("lattice", "wireframe")
        End If
    End Sub

    ''' <summary>
    ''' Caps the initial window height so a long form does not open taller than 500 units; shorter
    ''' content keeps its natural size.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' ActualHeight is valid here because layout has run by the time Loaded fires. With
            ' content sized to 640, for example, the window is cut down to 500 and the rest must
            ' be scrolled.
            If Me.ActualHeight > 500 Then
                ' SizeToContent must be Manual, otherwise the window would keep fitting itself to
                ' its content and the fixed Height below would not hold.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            ' Cleared whether or not the cap was applied, so a later Loaded event never resizes a
            ' window the user may have adjusted.
            FirstLoad = False
        End If

    End Sub

    ''' <summary>
    ''' Cancel button: closes with IsApply still False.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the call arguments from every control in a fixed order, skipping empty inputs. Text
    ''' is pasted verbatim, with no quoting or escaping, so the user must type strings, vectors or
    ''' functions in the target syntax themselves.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' Starts with only the opening parenthesis. Every block below tests Length = 1 to tell
        ' whether anything has been added yet, and so whether a leading ", " separator is needed.
        Dim s_code As String = "("
        ' x is written first and without a name, so it acts as the first positional argument; it
        ' is added only when non-empty.
        If txt_x.Text <> "" Then
            s_code += txt_x.Text
        End If
        ' Named text arguments follow one pattern: skip if empty, otherwise add "name=text", with
        ' a comma prefix if something is already present. For example, an empty x with data "df"
        ' gives "(data=df".
        If txt_data.Text <> "" Then
            ' Length = 1 means the string is still just "(", so no comma is written. This keeps
            ' the output from ever starting with "(, ".
            If s_code.Length = 1 Then
                s_code += "data=" & txt_data.Text
            Else
                s_code += ", data=" & txt_data.Text
            End If
        End If
        ' The tri-state combos all share one mapping: index 0 leaves the argument out, index 1
        ' writes FALSE and index 2 writes TRUE. Any higher index passes this check but adds
        ' nothing.
        If cb_allow_multiple.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                ' With data "df" and this combo at index 2, the string grows from "(data=df" to
                ' "(data=df, allow.multiple=TRUE".
                If cb_allow_multiple.SelectedIndex = 1 Then
                    s_code += "allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    s_code += "allow.multiple=TRUE"
                End If
            Else
                If cb_allow_multiple.SelectedIndex = 1 Then
                    s_code += ", allow.multiple=FALSE"
                ElseIf cb_allow_multiple.SelectedIndex = 2 Then
                    s_code += ", allow.multiple=TRUE"
                End If
            End If
        End If
        ' outer follows the same 0/1/2 mapping. Its position after allow.multiple fixes where it
        ' appears in the output text.
        If cb_outer.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then
                    s_code += "outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s_code += "outer=TRUE"
                End If
            Else
                If cb_outer.SelectedIndex = 1 Then
                    s_code += ", outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s_code += ", outer=TRUE"
                End If
            End If
        End If
        ' From here on the text arguments keep the same empty-skip and comma rule. Only the
        ' argument name and its place in the sequence differ between blocks.
        If txt_auto_key.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "auto.key=" & txt_auto_key.Text
            Else
                s_code += ", auto.key=" & txt_auto_key.Text
            End If
        End If
        If txt_aspect.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "aspect=" & txt_aspect.Text
            Else
                s_code += ", aspect=" & txt_aspect.Text
            End If
        End If
        If txt_panel_aspect.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "panel.aspect=" & txt_panel_aspect.Text
            Else
                s_code += ", panel.aspect=" & txt_panel_aspect.Text
            End If
        End If
        ' panel and prepanel normally take function expressions. Because the box text is inserted
        ' unchanged, something like function(...) panel.wireframe(...) goes into the call as
        ' typed.
        If txt_panel.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "panel=" & txt_panel.Text
            Else
                s_code += ", panel=" & txt_panel.Text
            End If
        End If
        If txt_prepanel.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "prepanel=" & txt_prepanel.Text
            Else
                s_code += ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If txt_scales.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "scales=" & txt_scales.Text
            Else
                s_code += ", scales=" & txt_scales.Text
            End If
        End If
        If txt_strip.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "strip=" & txt_strip.Text
            Else
                s_code += ", strip=" & txt_strip.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "groups=" & txt_groups.Text
            Else
                s_code += ", groups=" & txt_groups.Text
            End If
        End If
        ' Axis labels are not quoted automatically. A label typed as "Height" with quotes becomes
        ' xlab="Height", while Height without quotes is passed as a bare name.
        If txt_xlab.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "xlab=" & txt_xlab.Text
            Else
                s_code += ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "ylab=" & txt_ylab.Text
            Else
                s_code += ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_zlab.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "zlab=" & txt_zlab.Text
            Else
                s_code += ", zlab=" & txt_zlab.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "xlim=" & txt_xlim.Text
            Else
                s_code += ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "ylim=" & txt_ylim.Text
            Else
                s_code += ", ylim=" & txt_ylim.Text
            End If
        End If
        If txt_zlim.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "zlim=" & txt_zlim.Text
            Else
                s_code += ", zlim=" & txt_zlim.Text
            End If
        End If
        If txt_at.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "at=" & txt_at.Text
            Else
                s_code += ", at=" & txt_at.Text
            End If
        End If
        ' drape, pretty, drop.unused.levels and as.table below are further tri-state combos,
        ' written at this point in the argument order.
        If cb_drape.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_drape.SelectedIndex = 1 Then
                    s_code += "drape=FALSE"
                ElseIf cb_drape.SelectedIndex = 2 Then
                    s_code += "drape=TRUE"
                End If
            Else
                If cb_drape.SelectedIndex = 1 Then
                    s_code += ", drape=FALSE"
                ElseIf cb_drape.SelectedIndex = 2 Then
                    s_code += ", drape=TRUE"
                End If
            End If
        End If
        If cb_pretty.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_pretty.SelectedIndex = 1 Then
                    s_code += "pretty=FALSE"
                ElseIf cb_pretty.SelectedIndex = 2 Then
                    s_code += "pretty=TRUE"
                End If
            Else
                If cb_pretty.SelectedIndex = 1 Then
                    s_code += ", pretty=FALSE"
                ElseIf cb_pretty.SelectedIndex = 2 Then
                    s_code += ", pretty=TRUE"
                End If
            End If
        End If
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    s_code += "drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    s_code += "drop.unused.levels=TRUE"
                End If
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    s_code += ", drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    s_code += ", drop.unused.levels=TRUE"
                End If
            End If
        End If
        If cb_as_table.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    s_code += "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    s_code += "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    s_code += ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    s_code += ", as.table=TRUE"
                End If
            End If
        End If
        ' Layout-related text arguments such as between, key, legend and page continue the same
        ' pattern. Empty boxes leave each option to the plotting function's own default.
        If txt_between.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "between=" & txt_between.Text
            Else
                s_code += ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "key=" & txt_key.Text
            Else
                s_code += ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "legend=" & txt_legend.Text
            Else
                s_code += ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "page=" & txt_page.Text
            Else
                s_code += ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "xlab.top=" & txt_xlab_top.Text
            Else
                s_code += ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "ylab.right=" & txt_ylab_right.Text
            Else
                s_code += ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "main=" & txt_main.Text
            Else
                s_code += ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "sub=" & txt_sub.Text
            Else
                s_code += ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "par.strip.text=" & txt_par_strip_text.Text
            Else
                s_code += ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "layout=" & txt_layout.Text
            Else
                s_code += ", layout=" & txt_layout.Text
            End If
        End If
        ' skip uses the same combo mapping, so only a single TRUE or FALSE can be chosen here, not
        ' a per-panel vector.
        If cb_skip.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    s_code += "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    s_code += "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    s_code += ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    s_code += ", skip=TRUE"
                End If
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "strip.left=" & txt_strip_left.Text
            Else
                s_code += ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "xlab.default=" & txt_xlab_default.Text
            Else
                s_code += ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "ylab.default=" & txt_ylab_default.Text
            Else
                s_code += ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "xscale.components=" & txt_xscale_components.Text
            Else
                s_code += ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "yscale.components=" & txt_yscale_components.Text
            Else
                s_code += ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "axis=" & txt_axis.Text
            Else
                s_code += ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "perm.cond=" & txt_perm_cond.Text
            Else
                s_code += ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "index.cond=" & txt_index_cond.Text
            Else
                s_code += ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "par.settings=" & txt_par_settings.Text
            Else
                s_code += ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "plot.args=" & txt_plot_args.Text
            Else
                s_code += ", plot.args=" & txt_plot_args.Text
            End If
        End If
        If txt_lattice_options.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "lattice.options=" & txt_lattice_options.Text
            Else
                s_code += ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        If txt_default_scales.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "default.scales=" & txt_default_scales.Text
            Else
                s_code += ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "default.prepanel=" & txt_default_prepanel.Text
            Else
                s_code += ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        ' colorkey follows the combo mapping. Index 0 omits it entirely rather than writing a
        ' value.
        If cb_colorkey.SelectedIndex > 0 Then
            If s_code.Length = 1 Then
                If cb_colorkey.SelectedIndex = 1 Then
                    s_code += "colorkey=FALSE"
                ElseIf cb_colorkey.SelectedIndex = 2 Then
                    s_code += "colorkey=TRUE"
                End If
            Else
                If cb_colorkey.SelectedIndex = 1 Then
                    s_code += ", colorkey=FALSE"
                ElseIf cb_colorkey.SelectedIndex = 2 Then
                    s_code += ", colorkey=TRUE"
                End If
            End If
        End If
        ' Colour and cut settings are pasted as typed. For example, cuts typed as 20 produces ",
        ' cuts=20".
        If txt_col_regions.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "col.regions=" & txt_col_regions.Text
            Else
                s_code += ", col.regions=" & txt_col_regions.Text
            End If
        End If
        If txt_alpha_regions.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "alpha.regions=" & txt_alpha_regions.Text
            Else
                s_code += ", alpha.regions=" & txt_alpha_regions.Text
            End If
        End If
        If txt_cuts.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "cuts=" & txt_cuts.Text
            Else
                s_code += ", cuts=" & txt_cuts.Text
            End If
        End If
        If txt_subset.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "subset=" & txt_subset.Text
            Else
                s_code += ", subset=" & txt_subset.Text
            End If
        End If
        ' This is the last optional argument, so it is always the final pair before the closing
        ' parenthesis when it is filled in.
        If txt_axs_default.Text <> "" Then
            If s_code.Length = 1 Then
                s_code += "axs.default=" & txt_axs_default.Text
            Else
                s_code += ", axs.default=" & txt_axs_default.Text
            End If
        End If
        ' Closes the list. If every input is empty or at index 0, the result is "()"; with only
        ' data "df" and outer at index 2 it is "(data=df, outer=TRUE)".
        ReturnCode = s_code & ")"
        ' Set only after ReturnCode is complete, so a caller that sees IsApply True can always
        ' rely on the finished text.
        IsApply = True
        ' Closing returns control to whoever opened the dialog; the two public fields are the only
        ' way the result is passed back.
        Me.Close()
    End Sub
End Class
