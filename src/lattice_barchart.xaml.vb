' Builds the argument list for an R lattice barchart call from the dialog's text boxes and combo
' boxes. Applying (the apply button or the Return key) walks the fields in a fixed order and
' appends "name=value" for each filled one. It then stores the parenthesised list in ReturnCode,
' sets IsApply and closes the window, so the two public fields carry the outcome out. Escape or
' the other button close the window without touching either field. F1 opens the lattice barchart
' help through the main window, and on first load the window height is capped.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for lattice_barchart.xaml
''' </summary>
Public Class lattice_barchart
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so False after closing means the dialog
    ''' was dismissed without applying.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Empty until applied; after that it always starts with "(" and ends with ")", and is "()"
    ''' when every field was left blank.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Lets the height cap run only the first time Loaded is raised.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' When the content-sized window comes out taller than 500, sizing to content is turned
            ' off first so the window keeps the fixed 500 height instead of growing back to fit
            ' its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Button2_Click never reads its sender or e, so passing Nothing for both makes Return
            ' act exactly like the apply button.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' DirectCast throws InvalidCastException if the application's main window is not a
            ' MainWindow.
            Dim myparent = DirectCast(Application.Current.MainWindow, MainWindow)
            myparent.myRHelp.GetFunctionHelpOut("lattice", "barchart")
        End If
    End Sub
    ''' <summary>
    ''' Closes without setting IsApply or ReturnCode, which is how the dialog signals a cancel.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(" so that a length of 1 means nothing has been added yet; every
        ' field below checks this to decide whether it needs a leading ", ". For example, x
        ' "~count", data empty and panel "p" give "(~count, panel=p)".
        Dim myline As String = "("
        If txt_x.Text <> "" Then
            ' x goes in first and unnamed, as a positional argument. Every text is copied verbatim
            ' with no quoting or escaping, so the user must type valid R, including quotes around
            ' strings.
            myline = myline & txt_x.Text
        End If
        If txt_data.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "data=" & txt_data.Text
            Else
                myline = myline & ", data=" & txt_data.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "panel=" & txt_panel.Text
            Else
                myline = myline & ", panel=" & txt_panel.Text
            End If
        End If
        If txt_default_prepanel.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "default.prepanel=" & txt_default_prepanel.Text
            Else
                myline = myline & ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        If txt_box_ratio.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "box.ratio=" & txt_box_ratio.Text
            Else
                myline = myline & ", box.ratio=" & txt_box_ratio.Text
            End If
        End If
        ' Index 0 leaves as.table out, 1 writes FALSE and 2 writes TRUE; any higher index adds
        ' nothing.
        If cb_as_table.SelectedIndex > 0 Then
            If myline.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    myline = myline & "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    myline = myline & "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    myline = myline & ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    myline = myline & ", as.table=TRUE"
                End If
            End If
        End If
        ' The remaining text fields repeat the same pattern, and the order of these blocks is the
        ' order in which the arguments appear in the result.
        If txt_between.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "between=" & txt_between.Text
            Else
                myline = myline & ", between=" & txt_between.Text
            End If
        End If
        If txt_key.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "key=" & txt_key.Text
            Else
                myline = myline & ", key=" & txt_key.Text
            End If
        End If
        If txt_legend.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "legend=" & txt_legend.Text
            Else
                myline = myline & ", legend=" & txt_legend.Text
            End If
        End If
        If txt_page.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "page=" & txt_page.Text
            Else
                myline = myline & ", page=" & txt_page.Text
            End If
        End If
        If txt_xlab_top.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "xlab.top=" & txt_xlab_top.Text
            Else
                myline = myline & ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If txt_ylab_right.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "ylab.right=" & txt_ylab_right.Text
            Else
                myline = myline & ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "main=" & txt_main.Text
            Else
                myline = myline & ", main=" & txt_main.Text
            End If
        End If
        If txt_sub.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "sub=" & txt_sub.Text
            Else
                myline = myline & ", sub=" & txt_sub.Text
            End If
        End If
        If txt_par_strip_text.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "par.strip.text=" & txt_par_strip_text.Text
            Else
                myline = myline & ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If txt_layout.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "layout=" & txt_layout.Text
            Else
                myline = myline & ", layout=" & txt_layout.Text
            End If
        End If
        ' skip uses the same index mapping as as.table: 0 omits it, 1 writes FALSE and 2 writes
        ' TRUE.
        If cb_skip.SelectedIndex > 0 Then
            If myline.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    myline = myline & "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    myline = myline & "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    myline = myline & ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    myline = myline & ", skip=TRUE"
                End If
            End If
        End If
        If txt_strip_left.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "strip.left=" & txt_strip_left.Text
            Else
                myline = myline & ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "xlab.default=" & txt_xlab_default.Text
            Else
                myline = myline & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "ylab.default=" & txt_ylab_default.Text
            Else
                myline = myline & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_xscale_components.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "xscale.components=" & txt_xscale_components.Text
            Else
                myline = myline & ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If txt_yscale_components.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "yscale.components=" & txt_yscale_components.Text
            Else
                myline = myline & ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If txt_axis.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "axis=" & txt_axis.Text
            Else
                myline = myline & ", axis=" & txt_axis.Text
            End If
        End If
        If txt_perm_cond.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "perm.cond=" & txt_perm_cond.Text
            Else
                myline = myline & ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If txt_index_cond.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "index.cond=" & txt_index_cond.Text
            Else
                myline = myline & ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If txt_par_settings.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "par.settings=" & txt_par_settings.Text
            Else
                myline = myline & ", par.settings=" & txt_par_settings.Text
            End If
        End If
        ' The last field to be appended; any new argument added after this block will appear after
        ' plot.args.
        If txt_plot_args.Text <> "" Then
            If myline.Length = 1 Then
                myline = myline & "plot.args=" & txt_plot_args.Text
            Else
                myline = myline & ", plot.args=" & txt_plot_args.Text
            End If
        End If
        ' Only the parenthesised argument list is returned, without the function name, for example
        ' "(~count, data=df, main=\"T\")".
        ReturnCode = myline & ")"
        ' IsApply is set before Close so that both fields are already in place when the window
        ' closes.
        IsApply = True
        Me.Close()
    End Sub
End Class
