' A WPF dialog that turns its form fields into an R argument list for lattice's stripplot. Apply
' (Button2 or Enter) appends each non-empty text box and each non-default combo choice as
' name=value, joined by commas inside parentheses. It stores the result in ReturnCode, sets
' IsApply and closes. Escape or Button1 closes without touching either field. F1 opens the main
' window's help for the stripplot topic, and the first Loaded event caps the window's height at
' 500.
Imports System.Windows.Input

Public Class lattice_stripplot
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so a dialog closed by Escape or Button1
    ''' still reports False here.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty until apply; afterwards it holds text such as "(y ~ g, data=df, layout=c(2,1))",
    ''' which starts at the parenthesis and has no function name.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards the height cap so it runs only on the first Loaded event, since WPF can raise Loaded
    ''' more than once for a window.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the apply handler; it passes Nothing for both arguments, which is
            ' harmless because the handler reads neither.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' CType throws InvalidCastException if the application's main window is not a
            ' MainWindow.
            Dim f As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("lattice", "stripplot")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight reflects the size-to-content layout. Switching SizeToContent to Manual
            ' first keeps content sizing from overriding the explicit 500 height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' sc starts as "(", so a length of 1 means nothing has been appended yet. Every block
        ' below uses that test to decide whether to prefix ", ". For example, with x empty, data
        ' "df" gives "(data=df" and a later panel "p" gives "(data=df, panel=p".
        Dim sc As String = "("
        If txt_x.Text <> "" Then
            ' x is added positionally with no name, and it is always first when present. Field
            ' text is inserted verbatim with no quoting or escaping, so entries must already be
            ' valid R expressions, for example "\"Title\"" for a string.
            sc &= txt_x.Text
        End If
        If txt_data.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "data=" & txt_data.Text
            Else
                sc &= ", data=" & txt_data.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "panel=" & txt_panel.Text
            Else
                sc &= ", panel=" & txt_panel.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "default.prepanel=" & txt_default_prepanel.Text
            Else
                sc &= ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        ' Index 0 leaves as.table out so R's default applies. Index 1 adds FALSE and index 2 adds
        ' TRUE, while any other index adds nothing even though the first-argument test already
        ' passed.
        If cb_as_table.SelectedIndex > 0 Then
            If sc.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    sc &= "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    sc &= "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    sc &= ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    sc &= ", as.table=TRUE"
                End If
            End If
        End If
        If txt_between.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "between=" & txt_between.Text
            Else
                sc &= ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "key=" & txt_key.Text
            Else
                sc &= ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "legend=" & txt_legend.Text
            Else
                sc &= ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "page=" & txt_page.Text
            Else
                sc &= ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "xlab.top=" & txt_xlab_top.Text
            Else
                sc &= ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "ylab.right=" & txt_ylab_right.Text
            Else
                sc &= ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "main=" & txt_main.Text
            Else
                sc &= ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "sub=" & txt_sub.Text
            Else
                sc &= ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "par.strip.text=" & txt_par_strip_text.Text
            Else
                sc &= ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "layout=" & txt_layout.Text
            Else
                sc &= ", layout=" & txt_layout.Text
            End If
        End If
        ' Uses the same 0/1/2 mapping as as.table: 0 omits skip, 1 gives FALSE and 2 gives TRUE.
        If cb_skip.SelectedIndex > 0 Then
            If sc.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    sc &= "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    sc &= "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    sc &= ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    sc &= ", skip=TRUE"
                End If
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "strip.left=" & txt_strip_left.Text
            Else
                sc &= ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "xlab.default=" & txt_xlab_default.Text
            Else
                sc &= ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "ylab.default=" & txt_ylab_default.Text
            Else
                sc &= ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "xscale.components=" & txt_xscale_components.Text
            Else
                sc &= ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "yscale.components=" & txt_yscale_components.Text
            Else
                sc &= ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "axis=" & txt_axis.Text
            Else
                sc &= ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "perm.cond=" & txt_perm_cond.Text
            Else
                sc &= ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "index.cond=" & txt_index_cond.Text
            Else
                sc &= ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "par.settings=" & txt_par_settings.Text
            Else
                sc &= ", par.settings=" & txt_par_settings.Text
            End If
        End If
        If txt_plot_args.Text <> "" Then
            If sc.Length = 1 Then
                sc &= "plot.args=" & txt_plot_args.Text
            Else
                sc &= ", plot.args=" & txt_plot_args.Text
            End If
        End If
        ' Closes the list; with every field empty and both combos at index 0 the result is "()".
        ReturnCode = sc & ")"
        ' IsApply is set only after ReturnCode is assigned, so a True value always comes with a
        ' finished argument string.
        IsApply = True
        Close()
    End Sub
End Class
