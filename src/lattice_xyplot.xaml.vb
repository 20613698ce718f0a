' Builds the argument list for an R lattice xyplot call from a dialog full of text boxes and
' three-way combo boxes. The OK button and the Enter key produce a string such as "(y ~ x,
' data=df)", store it in ReturnCode, set IsApply and close the window. Escape and the Cancel
' button close the window without touching either field, so IsApply stays False. F1 passes the
' package and function names to the main window's help object, and the first Loaded event caps a
' tall window at 500 pixels.
Imports System.Windows
Imports System.Windows.Input

Partial Public Class lattice_xyplot

    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, just before the window closes, so a False
    ''' value after closing means the user cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text built by Button2_Click; it stays empty when the dialog
    ''' is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards my_Loaded because WPF can raise Loaded more than once, and the height cap should only
    ''' be applied on the first showing.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Enter calls the OK handler directly with Nothing for sender and e, which works only because
    ''' Button2_Click reads neither argument.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' CType throws InvalidCastException if the application's main window is not a
            ' MainWindow.
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("lattice", "xyplot")
        End If
    End Sub

    ''' <summary>
    ''' The window first sizes itself to its content; if that makes it taller than 500 pixels,
    ''' content sizing is switched off and the height is fixed at 500.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Switching to Manual first stops the window from resizing itself back to fit its
                ' content after Height is set.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel leaves IsApply False and ReturnCode empty.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds s one argument at a time, in the order of the blocks below, starting from "(" alone.
    ''' In every block, s.Length = 1 means nothing has been appended yet, so the argument goes in
    ''' with no leading comma; otherwise ", " is put first. For example, x "y ~ x", data "df" and
    ''' allow.multiple at index 2 give "(y ~ x, data=df, allow.multiple=TRUE)".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim s As String = "("
        ' The x text is added as an unnamed first argument; if it is empty, the first named
        ' argument that follows becomes the first item instead.
        If txt_x.Text <> "" Then
            s += txt_x.Text
        End If

        ' Text boxes are copied verbatim with no trimming, quoting or checking. An empty box omits
        ' the argument, but a box holding only spaces is still emitted as "data= ".
        If txt_data.Text <> "" Then
            If s.Length = 1 Then
                s += "data=" + txt_data.Text
            Else
                s += ", data=" + txt_data.Text
            End If
        End If

        ' Combo box convention used by every three-state option: index 0 omits the argument, 1
        ' writes FALSE, 2 writes TRUE. Any higher index passes the outer test but appends nothing.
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

        If txt_auto_key.Text <> "" Then
            If s.Length = 1 Then
                s += "auto.key=" + txt_auto_key.Text
            Else
                s += ", auto.key=" + txt_auto_key.Text
            End If
        End If

        If txt_aspect.Text <> "" Then
            If s.Length = 1 Then
                s += "aspect=" + txt_aspect.Text
            Else
                s += ", aspect=" + txt_aspect.Text
            End If
        End If

        If txt_panel.Text <> "" Then
            If s.Length = 1 Then
                s += "panel=" + txt_panel.Text
            Else
                s += ", panel=" + txt_panel.Text
            End If
        End If

        If txt_prepanel.Text <> "" Then
            If s.Length = 1 Then
                s += "prepanel=" + txt_prepanel.Text
            Else
                s += ", prepanel=" + txt_prepanel.Text
            End If
        End If

        If txt_scales.Text <> "" Then
            If s.Length = 1 Then
                s += "scales=" + txt_scales.Text
            Else
                s += ", scales=" + txt_scales.Text
            End If
        End If

        If txt_strip.Text <> "" Then
            If s.Length = 1 Then
                s += "strip=" + txt_strip.Text
            Else
                s += ", strip=" + txt_strip.Text
            End If
        End If

        If txt_groups.Text <> "" Then
            If s.Length = 1 Then
                s += "groups=" + txt_groups.Text
            Else
                s += ", groups=" + txt_groups.Text
            End If
        End If

        ' Labels go in exactly as typed, so a literal title needs its quotes typed by the user,
        ' for example "Weight" rather than Weight; an unquoted word is passed to R as an
        ' expression.
        If txt_xlab.Text <> "" Then
            If s.Length = 1 Then
                s += "xlab=" + txt_xlab.Text
            Else
                s += ", xlab=" + txt_xlab.Text
            End If
        End If

        If txt_xlim.Text <> "" Then
            If s.Length = 1 Then
                s += "xlim=" + txt_xlim.Text
            Else
                s += ", xlim=" + txt_xlim.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If s.Length = 1 Then
                s += "ylab=" + txt_ylab.Text
            Else
                s += ", ylab=" + txt_ylab.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If s.Length = 1 Then
                s += "ylim=" + txt_ylim.Text
            Else
                s += ", ylim=" + txt_ylim.Text
            End If
        End If

        ' Same three-state pattern as allow.multiple: index 1 gives drop.unused.levels=FALSE and
        ' index 2 gives TRUE.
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

        ' Same three-state mapping for as.table.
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

        ' The remaining text boxes follow the same empty-check and comma rule; values such as
        ' lists or vectors must be written as full R expressions, for example c(1, 2).
        If txt_between.Text <> "" Then
            If s.Length = 1 Then
                s += "between=" + txt_between.Text
            Else
                s += ", between=" + txt_between.Text
            End If
        End If

        If txt_key.Text <> "" Then
            If s.Length = 1 Then
                s += "key=" + txt_key.Text
            Else
                s += ", key=" + txt_key.Text
            End If
        End If

        If txt_legend.Text <> "" Then
            If s.Length = 1 Then
                s += "legend=" + txt_legend.Text
            Else
                s += ", legend=" + txt_legend.Text
            End If
        End If

        If txt_page.Text <> "" Then
            If s.Length = 1 Then
                s += "page=" + txt_page.Text
            Else
                s += ", page=" + txt_page.Text
            End If
        End If

        If txt_xlab_top.Text <> "" Then
            If s.Length = 1 Then
                s += "xlab.top=" + txt_xlab_top.Text
            Else
                s += ", xlab.top=" + txt_xlab_top.Text
            End If
        End If

        If txt_ylab_right.Text <> "" Then
            If s.Length = 1 Then
                s += "ylab.right=" + txt_ylab_right.Text
            Else
                s += ", ylab.right=" + txt_ylab_right.Text
            End If
        End If

        ' main and sub are copied without quotes, like the axis labels, so literal titles need
        ' their quotes typed by the user.
        If txt_main.Text <> "" Then
            If s.Length = 1 Then
                s += "main=" + txt_main.Text
            Else
                s += ", main=" + txt_main.Text
            End If
        End If

        If txt_sub.Text <> "" Then
            If s.Length = 1 Then
                s += "sub=" + txt_sub.Text
            Else
                s += ", sub=" + txt_sub.Text
            End If
        End If

        If txt_par_strip_text.Text <> "" Then
            If s.Length = 1 Then
                s += "par.strip.text=" + txt_par_strip_text.Text
            Else
                s += ", par.strip.text=" + txt_par_strip_text.Text
            End If
        End If

        If txt_layout.Text <> "" Then
            If s.Length = 1 Then
                s += "layout=" + txt_layout.Text
            Else
                s += ", layout=" + txt_layout.Text
            End If
        End If

        ' skip uses the same index mapping as the other combo boxes: 1 gives FALSE and 2 gives
        ' TRUE.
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
                s += "strip.left=" + txt_strip_left.Text
            Else
                s += ", strip.left=" + txt_strip_left.Text
            End If
        End If

        If txt_xlab_default.Text <> "" Then
            If s.Length = 1 Then
                s += "xlab.default=" + txt_xlab_default.Text
            Else
                s += ", xlab.default=" + txt_xlab_default.Text
            End If
        End If

        If txt_ylab_default.Text <> "" Then
            If s.Length = 1 Then
                s += "ylab.default=" + txt_ylab_default.Text
            Else
                s += ", ylab.default=" + txt_ylab_default.Text
            End If
        End If

        ' Component functions are passed as typed, so a function name or an inline function
        ' definition both go through unchanged.
        If txt_xscale_components.Text <> "" Then
            If s.Length = 1 Then
                s += "xscale.components=" + txt_xscale_components.Text
            Else
                s += ", xscale.components=" + txt_xscale_components.Text
            End If
        End If

        If txt_yscale_components.Text <> "" Then
            If s.Length = 1 Then
                s += "yscale.components=" + txt_yscale_components.Text
            Else
                s += ", yscale.components=" + txt_yscale_components.Text
            End If
        End If

        If txt_axis.Text <> "" Then
            If s.Length = 1 Then
                s += "axis=" + txt_axis.Text
            Else
                s += ", axis=" + txt_axis.Text
            End If
        End If

        If txt_perm_cond.Text <> "" Then
            If s.Length = 1 Then
                s += "perm.cond=" + txt_perm_cond.Text
            Else
                s += ", perm.cond=" + txt_perm_cond.Text
            End If
        End If

        If txt_index_cond.Text <> "" Then
            If s.Length = 1 Then
                s += "index.cond=" + txt_index_cond.Text
            Else
                s += ", index.cond=" + txt_index_cond.Text
            End If
        End If

        ' Settings lists such as list(...) are inserted whole; a stray comma or bracket in the box
        ' ends up in the generated call as it is.
        If txt_par_settings.Text <> "" Then
            If s.Length = 1 Then
                s += "par.settings=" + txt_par_settings.Text
            Else
                s += ", par.settings=" + txt_par_settings.Text
            End If
        End If

        If txt_plot_args.Text <> "" Then
            If s.Length = 1 Then
                s += "plot.args=" + txt_plot_args.Text
            Else
                s += ", plot.args=" + txt_plot_args.Text
            End If
        End If

        If txt_lattice_options.Text <> "" Then
            If s.Length = 1 Then
                s += "lattice.options=" + txt_lattice_options.Text
            Else
                s += ", lattice.options=" + txt_lattice_options.Text
            End If
        End If

        If txt_default_scales.Text <> "" Then
            If s.Length = 1 Then
                s += "default.scales=" + txt_default_scales.Text
            Else
                s += ", default.scales=" + txt_default_scales.Text
            End If
        End If

        If txt_default_prepanel.Text <> "" Then
            If s.Length = 1 Then
                s += "default.prepanel=" + txt_default_prepanel.Text
            Else
                s += ", default.prepanel=" + txt_default_prepanel.Text
            End If
        End If

        ' subscripts and subset are the last arguments appended, so they always appear at the end
        ' of the list when present.
        If txt_subscripts.Text <> "" Then
            If s.Length = 1 Then
                s += "subscripts=" + txt_subscripts.Text
            Else
                s += ", subscripts=" + txt_subscripts.Text
            End If
        End If

        If txt_subset.Text <> "" Then
            If s.Length = 1 Then
                s += "subset=" + txt_subset.Text
            Else
                s += ", subset=" + txt_subset.Text
            End If
        End If

        ' The closing parenthesis is always added, so a dialog with every field empty still
        ' returns "()".
        ReturnCode = s + ")"
        ' IsApply is set before Close, so it is already True by the time any code reacting to the
        ' window closing runs.
        IsApply = True
        Me.Close()
    End Sub
End Class
