' Gathers arguments for R's lattice bwplot function in a WPF dialog and turns them into one
' parenthesised argument string. Button2_Click (or the Enter key) reads the text boxes and combo
' boxes in a fixed order, appends each filled one, stores the result in ReturnCode, sets IsApply
' and closes the window. Escape or Button1 closes the window without touching either field.
' IsApply and ReturnCode are public, so the code that shows the dialog can read them after it
' closes. Loaded caps the window height once, and F1 opens help for bwplot through the main
' window.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_bwplot
    ''' <summary>
    ''' Stays False unless Button2_Click runs to its end, so Escape, Button1 or the window's own
    ''' close box all leave it False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the argument list including both parentheses, for example "(len ~ supp,
    ''' data=ToothGrowth)". It stays empty until the user applies.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap in my_Loaded to the first Loaded event, so a later Loaded leaves the
    ''' height the user chose alone.
    ''' </summary>
    Private FirstLoad As Boolean = True

    ''' <summary>
    ''' Keyboard shortcuts for the dialog: Escape cancels, Enter applies and F1 shows help.
    ''' Button2_Click reads neither of its arguments, so Enter can call it with Nothing for both.
    ''' </summary>
    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf (e.Key = Key.Enter) Then
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Key.F1) Then
            ' CType raises InvalidCastException if the application's main window is not a
            ' MainWindow.
            Dim f As MainWindow = CType(Application.Current.MainWindow(), MainWindow)
            ' Asks the main window's help object for the bwplot topic of the lattice package.
            f.myRHelp.GetFunctionHelpOut("lattice", "bwplot")
        End If
    End Sub

    ''' <summary>
    ''' Runs after layout, so ActualHeight already reflects the content-driven size.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' A window sized to its content can grow taller than the screen. A content height of
            ' 720 is cut to 500, while 430 is left as it is.
            If (Me.ActualHeight > 500) Then
                ' With SizeToContent still active, the content size would take precedence over
                ' Height, so sizing is switched to Manual before the fixed height is set.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel: closes the window with IsApply still False and ReturnCode unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the argument list by starting with "(" and appending each non-empty field in the
    ''' fixed order below. Each field's text is inserted verbatim, with no quoting, escaping or
    ''' checking, so users must type valid R. For example, x "len ~ supp", data "ToothGrowth" and
    ''' horizontal set to index 2 give "(len ~ supp, data=ToothGrowth, horizontal=TRUE)". If every
    ''' field is empty, the result is "()".
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim call_string As String = "("


        ' The x text is added without a name, so it becomes R's first positional argument. If it
        ' is empty, the next filled field opens the list instead, for example "(data=df".
        If (Me.txt_x.Text <> "") Then
            call_string = call_string & txt_x.Text
        End If
        If (Me.txt_data.Text <> "") Then
            ' A length of 1 means only "(" has been written, so no leading comma is needed. Every
            ' later block makes the same test for the same reason.
            If (call_string.Length = 1) Then
                call_string = call_string & "data=" & Me.txt_data.Text
            Else
                call_string = call_string & ", data=" & Me.txt_data.Text
            End If
        End If
        ' Each yes/no combo box uses index 0 to leave the argument out so R applies its default,
        ' index 1 to write FALSE and index 2 to write TRUE. Any index above 2 passes the outer
        ' test but adds nothing.
        If (Me.cb_allow_multiple.SelectedIndex > 0) Then
            If (call_string.Length = 1) Then
                If (Me.cb_allow_multiple.SelectedIndex = 1) Then
                    call_string = call_string & "allow.multiple=FALSE"
                ElseIf (Me.cb_allow_multiple.SelectedIndex = 2) Then
                    call_string = call_string & "allow.multiple=TRUE"
                End If
            Else
                If (Me.cb_allow_multiple.SelectedIndex = 1) Then
                    call_string = call_string & ", allow.multiple=FALSE"
                ElseIf (Me.cb_allow_multiple.SelectedIndex = 2) Then
                    call_string = call_string & ", allow.multiple=TRUE"
                End If
            End If
        End If
        ' Text fields are tested only against the empty string, so a box holding just a space
        ' still emits its argument, such as "auto.key= ".
        If (Me.txt_auto_key.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "auto.key=" & Me.txt_auto_key.Text
            Else
                call_string = call_string & ", auto.key=" & Me.txt_auto_key.Text
            End If
        End If
        ' From here on, each text box follows the same pattern: its R argument name, then "=",
        ' then the raw text.
        If (Me.txt_aspect.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "aspect=" & Me.txt_aspect.Text
            Else
                call_string = call_string & ", aspect=" & Me.txt_aspect.Text
            End If
        End If
        If (Me.txt_panel.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "panel=" & Me.txt_panel.Text
            Else
                call_string = call_string & ", panel=" & Me.txt_panel.Text
            End If
        End If
        If (Me.txt_prepanel.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "prepanel=" & Me.txt_prepanel.Text
            Else
                call_string = call_string & ", prepanel=" & Me.txt_prepanel.Text
            End If
        End If
        If (Me.txt_scales.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "scales=" & Me.txt_scales.Text
            Else
                call_string = call_string & ", scales=" & Me.txt_scales.Text
            End If
        End If
        If (Me.txt_strip.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "strip=" & Me.txt_strip.Text
            Else
                call_string = call_string & ", strip=" & Me.txt_strip.Text
            End If
        End If
        If (Me.txt_groups.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "groups=" & Me.txt_groups.Text
            Else
                call_string = call_string & ", groups=" & Me.txt_groups.Text
            End If
        End If
        If (Me.txt_xlab.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "xlab=" & Me.txt_xlab.Text
            Else
                call_string = call_string & ", xlab=" & Me.txt_xlab.Text
            End If
        End If
        If (Me.txt_xlim.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "xlim=" & Me.txt_xlim.Text
            Else
                call_string = call_string & ", xlim=" & Me.txt_xlim.Text
            End If
        End If
        If (Me.txt_ylab.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "ylab=" & Me.txt_ylab.Text
            Else
                call_string = call_string & ", ylab=" & Me.txt_ylab.Text
            End If
        End If
        If (Me.txt_ylim.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "ylim=" & Me.txt_ylim.Text
            Else
                call_string = call_string & ", ylim=" & Me.txt_ylim.Text
            End If
        End If
        ' A numeric entry such as 0.5 becomes ", box.ratio=0.5". A non-numeric entry is passed on
        ' unchanged and is left to R to handle.
        If (Me.txt_box_ratio.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "box.ratio=" & Me.txt_box_ratio.Text
            Else
                call_string = call_string & ", box.ratio=" & Me.txt_box_ratio.Text
            End If
        End If
        ' Uses the same index 0, 1 and 2 mapping as allow.multiple. Index 2 writes
        ' horizontal=TRUE.
        If (Me.cb_horizontal.SelectedIndex > 0) Then
            If (call_string.Length = 1) Then
                If (Me.cb_horizontal.SelectedIndex = 1) Then
                    call_string = call_string & "horizontal=FALSE"
                ElseIf (Me.cb_horizontal.SelectedIndex = 2) Then
                    call_string = call_string & "horizontal=TRUE"
                End If
            Else
                If (Me.cb_horizontal.SelectedIndex = 1) Then
                    call_string = call_string & ", horizontal=FALSE"
                ElseIf (Me.cb_horizontal.SelectedIndex = 2) Then
                    call_string = call_string & ", horizontal=TRUE"
                End If
            End If
        End If
        ' Uses the same three-state mapping as the combo boxes above, so index 0 leaves
        ' drop.unused.levels to R's default.
        If (Me.cb_drop_unused_levels.SelectedIndex > 0) Then
            If (call_string.Length = 1) Then
                If (Me.cb_drop_unused_levels.SelectedIndex = 1) Then
                    call_string = call_string & "drop.unused.levels=FALSE"
                ElseIf (Me.cb_drop_unused_levels.SelectedIndex = 2) Then
                    call_string = call_string & "drop.unused.levels=TRUE"
                End If
            Else
                If (Me.cb_drop_unused_levels.SelectedIndex = 1) Then
                    call_string = call_string & ", drop.unused.levels=FALSE"
                ElseIf (Me.cb_drop_unused_levels.SelectedIndex = 2) Then
                    call_string = call_string & ", drop.unused.levels=TRUE"
                End If
            End If
        End If
        ' Uses the same three-state mapping. Only indexes 1 and 2 write as.table.
        If (Me.cb_as_table.SelectedIndex > 0) Then
            If (call_string.Length = 1) Then
                If (Me.cb_as_table.SelectedIndex = 1) Then
                    call_string = call_string & "as.table=FALSE"
                ElseIf (Me.cb_as_table.SelectedIndex = 2) Then
                    call_string = call_string & "as.table=TRUE"
                End If
            Else
                If (Me.cb_as_table.SelectedIndex = 1) Then
                    call_string = call_string & ", as.table=FALSE"
                ElseIf (Me.cb_as_table.SelectedIndex = 2) Then
                    call_string = call_string & ", as.table=TRUE"
                End If
            End If
        End If
        ' The between text must already be R syntax, for example list(x=1), because it is copied
        ' as-is.
        If (Me.txt_between.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "between=" & Me.txt_between.Text
            Else
                call_string = call_string & ", between=" & Me.txt_between.Text
            End If
        End If
        If (Me.txt_key.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "key=" & Me.txt_key.Text
            Else
                call_string = call_string & ", key=" & Me.txt_key.Text
            End If
        End If
        If (Me.txt_legend.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "legend=" & Me.txt_legend.Text
            Else
                call_string = call_string & ", legend=" & Me.txt_legend.Text
            End If
        End If
        If (Me.txt_page.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "page=" & Me.txt_page.Text
            Else
                call_string = call_string & ", page=" & Me.txt_page.Text
            End If
        End If
        If (Me.txt_xlab_top.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "xlab.top=" & Me.txt_xlab_top.Text
            Else
                call_string = call_string & ", xlab.top=" & Me.txt_xlab_top.Text
            End If
        End If
        If (Me.txt_ylab_right.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "ylab.right=" & Me.txt_ylab_right.Text
            Else
                call_string = call_string & ", ylab.right=" & Me.txt_ylab_right.Text
            End If
        End If
        ' Because text is not quoted, a literal title needs its own quotes. Typing "Teeth" with
        ' the quotes gives main="Teeth", while without them the text reaches R as code.
        If (Me.txt_main.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "main=" & Me.txt_main.Text
            Else
                call_string = call_string & ", main=" & Me.txt_main.Text
            End If
        End If
        If (Me.txt_sub.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "sub=" & Me.txt_sub.Text
            Else
                call_string = call_string & ", sub=" & Me.txt_sub.Text
            End If
        End If
        If (Me.txt_par_strip_text.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "par.strip.text=" & Me.txt_par_strip_text.Text
            Else
                call_string = call_string & ", par.strip.text=" & Me.txt_par_strip_text.Text
            End If
        End If
        ' A layout such as c(2,1) is copied unchanged into ", layout=c(2,1)".
        If (Me.txt_layout.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "layout=" & Me.txt_layout.Text
            Else
                call_string = call_string & ", layout=" & Me.txt_layout.Text
            End If
        End If
        ' Uses the same three-state mapping as the other combo boxes, this time for skip.
        If (Me.cb_skip.SelectedIndex > 0) Then
            If (call_string.Length = 1) Then
                If (Me.cb_skip.SelectedIndex = 1) Then
                    call_string = call_string & "skip=FALSE"
                ElseIf (Me.cb_skip.SelectedIndex = 2) Then
                    call_string = call_string & "skip=TRUE"
                End If
            Else
                If (Me.cb_skip.SelectedIndex = 1) Then
                    call_string = call_string & ", skip=FALSE"
                ElseIf (Me.cb_skip.SelectedIndex = 2) Then
                    call_string = call_string & ", skip=TRUE"
                End If
            End If
        End If
        If (Me.txt_strip_left.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "strip.left=" & Me.txt_strip_left.Text
            Else
                call_string = call_string & ", strip.left=" & Me.txt_strip_left.Text
            End If
        End If
        If (Me.txt_xlab_default.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "xlab.default=" & Me.txt_xlab_default.Text
            Else
                call_string = call_string & ", xlab.default=" & Me.txt_xlab_default.Text
            End If
        End If
        If (Me.txt_ylab_default.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "ylab.default=" & Me.txt_ylab_default.Text
            Else
                call_string = call_string & ", ylab.default=" & Me.txt_ylab_default.Text
            End If
        End If
        If (Me.txt_xscale_components.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "xscale.components=" & Me.txt_xscale_components.Text
            Else
                call_string = call_string & ", xscale.components=" & Me.txt_xscale_components.Text
            End If
        End If
        If (Me.txt_yscale_components.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "yscale.components=" & Me.txt_yscale_components.Text
            Else
                call_string = call_string & ", yscale.components=" & Me.txt_yscale_components.Text
            End If
        End If
        If (Me.txt_axis.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "axis=" & Me.txt_axis.Text
            Else
                call_string = call_string & ", axis=" & Me.txt_axis.Text
            End If
        End If
        ' perm.cond and index.cond are appended in this order, after axis and before par.settings,
        ' matching the fixed sequence of all the blocks.
        If (Me.txt_perm_cond.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "perm.cond=" & Me.txt_perm_cond.Text
            Else
                call_string = call_string & ", perm.cond=" & Me.txt_perm_cond.Text
            End If
        End If
        If (Me.txt_index_cond.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "index.cond=" & Me.txt_index_cond.Text
            Else
                call_string = call_string & ", index.cond=" & Me.txt_index_cond.Text
            End If
        End If
        If (Me.txt_par_settings.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "par.settings=" & Me.txt_par_settings.Text
            Else
                call_string = call_string & ", par.settings=" & Me.txt_par_settings.Text
            End If
        End If
        If (Me.txt_plot_args.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "plot.args=" & Me.txt_plot_args.Text
            Else
                call_string = call_string & ", plot.args=" & Me.txt_plot_args.Text
            End If
        End If
        If (Me.txt_lattice_options.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "lattice.options=" & Me.txt_lattice_options.Text
            Else
                call_string = call_string & ", lattice.options=" & Me.txt_lattice_options.Text
            End If
        End If
        If (Me.txt_default_scales.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "default.scales=" & Me.txt_default_scales.Text
            Else
                call_string = call_string & ", default.scales=" & Me.txt_default_scales.Text
            End If
        End If
        If (Me.txt_default_prepanel.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "default.prepanel=" & Me.txt_default_prepanel.Text
            Else
                call_string = call_string & ", default.prepanel=" & Me.txt_default_prepanel.Text
            End If
        End If
        ' subscripts is a text box rather than a yes/no combo, so whatever is typed, such as TRUE,
        ' is copied as-is.
        If (Me.txt_subscripts.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "subscripts=" & Me.txt_subscripts.Text
            Else
                call_string = call_string & ", subscripts=" & Me.txt_subscripts.Text
            End If
        End If
        ' This is the last field appended. Any argument added after it would also need the same
        ' Length = 1 test.
        If (Me.txt_subset.Text <> "") Then
            If (call_string.Length = 1) Then
                call_string = call_string & "subset=" & Me.txt_subset.Text
            Else
                call_string = call_string & ", subset=" & Me.txt_subset.Text
            End If
        End If
        ' Closes the list, so the result always starts with "(" and ends with ")", even when no
        ' field was filled.
        Me.ReturnCode = call_string & ")"
        ' Set only after ReturnCode is complete, so a True IsApply always comes with a finished
        ' argument string.
        Me.IsApply = True
        ' Closing the window hands control back to the code that opened it, which can then read
        ' IsApply and ReturnCode.
        Me.Close()
    End Sub
End Class
