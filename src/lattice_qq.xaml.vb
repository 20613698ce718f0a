' Builds an argument list for a lattice qq call from the values typed or picked in this dialog,
' and hands the result back to whoever opened the window. Apply, either through Button2 or the
' Enter key, walks every input in a fixed order and appends a "name=value" piece for each one that
' is filled. The pieces are joined with ", " inside parentheses, stored in ReturnCode, and IsApply
' is set just before the window closes. The caller reads IsApply and ReturnCode after closing, and
' Escape or Button1 leave both untouched. F1 asks the main window's help object for the lattice qq
' topic.
Imports System.Windows
Imports System.Windows.Controls.Primitives

Class lattice_qq
    ''' <summary>
    ''' Stays False unless Button2_Click runs to its end, so a caller that finds False after the
    ''' window closes should treat the dialog as cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Receives the finished parenthesised list only on apply and otherwise stays "". If every box
    ''' is empty and every combo is at index 0, apply yields "()".
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire more than once for a WPF window, so this flag limits the height cap below to
    ''' the first load.
    ''' </summary>
    Private FirstLoad As Boolean = True

    ''' <summary>
    ''' Keyboard shortcuts mirror the buttons: Escape cancels, Enter applies and F1 opens help.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Passing Nothing for both arguments works because Button2_Click never reads sender or
            ' e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' The main window is assigned to a MainWindow variable without an explicit cast, so
            ' this relies on the application's main window being of that type.
            Dim r As MainWindow = Application.Current.MainWindow
            ' Help is looked up by the pair "lattice" and "qq".
            r.myRHelp.GetFunctionHelpOut("lattice", "qq")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight is the height the window took from its content. A form taller than 500
            ' pixels is capped there instead of growing past that.
            If Me.ActualHeight > 500 Then
                ' Turning off content sizing first lets the fixed 500 take effect rather than the
                ' content-driven height.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Closes without setting IsApply or ReturnCode, which is how the caller recognises a
        ' cancel.
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' ss starts as "(" alone, so every block below tests Length = 1 to tell whether anything
        ' has been added yet. Only the first piece goes in without a leading ", ".
        Dim ss As String = "("
        ' The x box is added bare, with no "x=" name, and always first. Its text is inserted
        ' exactly as typed, as is every other box's, so string values such as a title need their
        ' own quotes in the box.
        If txt_x.Text <> "" Then ss &= txt_x.Text
        ' Each later text block has the same shape: skip when empty, otherwise append "name=text".
        ' For example, x = "~ y" and data = "df" give "(~ y, data=df".
        If txt_data.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "data=" & txt_data.Text
            Else
                ss &= ", data=" & txt_data.Text
            End If
        End If
        If txt_aspect.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "aspect=" & txt_aspect.Text
            Else
                ss &= ", aspect=" & txt_aspect.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "panel=" & txt_panel.Text
            Else
                ss &= ", panel=" & txt_panel.Text
            End If
        End If
        If txt_prepanel.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "prepanel=" & txt_prepanel.Text
            Else
                ss &= ", prepanel=" & txt_prepanel.Text
            End If
        End If
        If txt_scales.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "scales=" & txt_scales.Text
            Else
                ss &= ", scales=" & txt_scales.Text
            End If
        End If
        If txt_strip.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "strip=" & txt_strip.Text
            Else
                ss &= ", strip=" & txt_strip.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "groups=" & txt_groups.Text
            Else
                ss &= ", groups=" & txt_groups.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "xlab=" & txt_xlab.Text
            Else
                ss &= ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "xlim=" & txt_xlim.Text
            Else
                ss &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "ylab=" & txt_ylab.Text
            Else
                ss &= ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "ylim=" & txt_ylim.Text
            Else
                ss &= ", ylim=" & txt_ylim.Text
            End If
        End If
        If txt_f_value.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "f.value=" & txt_f_value.Text
            Else
                ss &= ", f.value=" & txt_f_value.Text
            End If
        End If
        ' Three-way choice: index 0 means the argument is omitted, 1 writes FALSE and 2 writes
        ' TRUE. Any higher index adds nothing.
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If ss.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    ss &= "drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    ss &= "drop.unused.levels=TRUE"
                End If
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    ss &= ", drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    ss &= ", drop.unused.levels=TRUE"
                End If
            End If
        End If
        ' Same 0/1/2 mapping as drop.unused.levels: omitted, FALSE, TRUE.
        If cb_as_table.SelectedIndex > 0 Then
            If ss.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    ss &= "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    ss &= "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    ss &= ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    ss &= ", as.table=TRUE"
                End If
            End If
        End If
        ' The remaining text boxes follow the same empty-means-omit rule. The output order is the
        ' order of these blocks, not the order of the controls on screen.
        If txt_between.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "between=" & txt_between.Text
            Else
                ss &= ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "key=" & txt_key.Text
            Else
                ss &= ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "legend=" & txt_legend.Text
            Else
                ss &= ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "page=" & txt_page.Text
            Else
                ss &= ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "xlab.top=" & txt_xlab_top.Text
            Else
                ss &= ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "ylab.right=" & txt_ylab_right.Text
            Else
                ss &= ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        ' A title typed as "Plot" without quotes would be passed as the bare expression main=Plot.
        If txt_main.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "main=" & txt_main.Text
            Else
                ss &= ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "sub=" & txt_sub.Text
            Else
                ss &= ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "par.strip.text=" & txt_par_strip_text.Text
            Else
                ss &= ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "layout=" & txt_layout.Text
            Else
                ss &= ", layout=" & txt_layout.Text
            End If
        End If
        ' Same 0/1/2 mapping for skip: omitted, FALSE, TRUE.
        If cb_skip.SelectedIndex > 0 Then
            If ss.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    ss &= "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    ss &= "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    ss &= ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    ss &= ", skip=TRUE"
                End If
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "strip.left=" & txt_strip_left.Text
            Else
                ss &= ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "xlab.default=" & txt_xlab_default.Text
            Else
                ss &= ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "ylab.default=" & txt_ylab_default.Text
            Else
                ss &= ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "xscale.components=" & txt_xscale_components.Text
            Else
                ss &= ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "yscale.components=" & txt_yscale_components.Text
            Else
                ss &= ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "axis=" & txt_axis.Text
            Else
                ss &= ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "perm.cond=" & txt_perm_cond.Text
            Else
                ss &= ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "index.cond=" & txt_index_cond.Text
            Else
                ss &= ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "par.settings=" & txt_par_settings.Text
            Else
                ss &= ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "plot.args=" & txt_plot_args.Text
            Else
                ss &= ", plot.args=" & txt_plot_args.Text
            End If
        End If
        If txt_lattice_options.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "lattice.options=" & txt_lattice_options.Text
            Else
                ss &= ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        ' For indexes 1 to 7 the selected index becomes the qtype number directly; selecting index
        ' 3, for example, appends "qtype=3". Index 0 omits qtype, and any index above 7 adds
        ' nothing.
        If cb_qtype.SelectedIndex > 0 Then
            If ss.Length = 1 Then
                If cb_qtype.SelectedIndex = 1 Then
                    ss &= "qtype=1"
                ElseIf cb_qtype.SelectedIndex = 2 Then
                    ss &= "qtype=2"
                ElseIf cb_qtype.SelectedIndex = 3 Then
                    ss &= "qtype=3"
                ElseIf cb_qtype.SelectedIndex = 4 Then
                    ss &= "qtype=4"
                ElseIf cb_qtype.SelectedIndex = 5 Then
                    ss &= "qtype=5"
                ElseIf cb_qtype.SelectedIndex = 6 Then
                    ss &= "qtype=6"
                ElseIf cb_qtype.SelectedIndex = 7 Then
                    ss &= "qtype=7"
                End If
            Else
                If cb_qtype.SelectedIndex = 1 Then
                    ss &= ", qtype=1"
                ElseIf cb_qtype.SelectedIndex = 2 Then
                    ss &= ", qtype=2"
                ElseIf cb_qtype.SelectedIndex = 3 Then
                    ss &= ", qtype=3"
                ElseIf cb_qtype.SelectedIndex = 4 Then
                    ss &= ", qtype=4"
                ElseIf cb_qtype.SelectedIndex = 5 Then
                    ss &= ", qtype=5"
                ElseIf cb_qtype.SelectedIndex = 6 Then
                    ss &= ", qtype=6"
                ElseIf cb_qtype.SelectedIndex = 7 Then
                    ss &= ", qtype=7"
                End If
            End If
        End If
        ' The default.* and subscripts/subset boxes come last, after qtype, and use the same
        ' empty-means-omit rule.
        If txt_default_scales.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "default.scales=" & txt_default_scales.Text
            Else
                ss &= ", default.scales=" & txt_default_scales.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "default.prepanel=" & txt_default_prepanel.Text
            Else
                ss &= ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        If txt_subscripts.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "subscripts=" & txt_subscripts.Text
            Else
                ss &= ", subscripts=" & txt_subscripts.Text
            End If
        End If
        If txt_subset.Text <> "" Then
            If ss.Length = 1 Then
                ss &= "subset=" & txt_subset.Text
            Else
                ss &= ", subset=" & txt_subset.Text
            End If
        End If
        ' Closing the parenthesis completes the list. With only x = "y" filled and skip at index
        ' 2, ReturnCode becomes "(y, skip=TRUE)".
        Me.ReturnCode = ss & ")"
        ' Both fields are set before Close, so they already hold their final values when the
        ' caller resumes after the window closes.
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
