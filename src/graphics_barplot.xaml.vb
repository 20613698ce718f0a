' A dialog gathers optional bar-plot arguments, named as in R's barplot, and turns them into one
' parenthesised argument list for the caller to read once the window closes. Applying, by Button2
' or Enter, builds the list in ReturnCode, sets IsApply and closes. Escape or Button1 closes and
' leaves both fields at their defaults. F1 asks the main window's help object for the barplot
' page, and the first Loaded event caps the window height.
Imports System.Windows
Imports System.Windows.Input

Partial Public Class graphics_barplot

    ''' <summary>
    ''' Only Button2_Click sets this to True, so a caller reading it after the dialog closes can
    ''' tell apply from cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished list, e.g. "(height=x, beside=TRUE)". It stays empty if the dialog closes
    ''' without applying, and becomes "()" if apply runs with every box empty and every combo at
    ''' index 0.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap in my_Loaded to the first Loaded event, since WPF can raise Loaded
    ''' more than once for a window.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' Escape closes without touching IsApply or ReturnCode, so the caller sees a cancel.
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter runs the same code as the apply button. Passing Nothing for both arguments
            ' works because that handler reads neither sender nor e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The main window is converted to MainWindow to reach its help object, so this needs
            ' the application's main window to be that type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "barplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window taller than 500, e.g. 720, is switched to manual sizing and set to 500
            ' high. A shorter window keeps sizing to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            ' Cleared inside the outer check so later Loaded events skip the resize.
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes with IsApply still False, the same as pressing Escape.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub


    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' The list starts as "(", so a length of 1 means no argument has been written yet. Each
        ' later block uses that test to decide whether it needs a leading ", " separator.
        Dim str As String = "("

        ' Height is checked first, so it never needs a separator. Text goes in exactly as typed,
        ' with no quoting, so the box must already hold valid argument syntax.
        If Not txt_height.Text = "" Then str &= "height=" & txt_height.Text
        ' If height was left empty, width becomes the first argument and gets no comma, giving
        ' "(width=2" rather than "(, width=2".
        If Not txt_width.Text = "" Then
            If str.Length = 1 Then
                str &= "width=" & txt_width.Text
            Else
                str &= ", width=" & txt_width.Text
            End If
        End If
        If Not txt_space.Text = "" Then
            If str.Length = 1 Then
                str &= "space=" & txt_space.Text
            Else
                str &= ", space=" & txt_space.Text
            End If
        End If
        ' names.arg and legend.text are copied verbatim like the other text boxes, so a vector has
        ' to be typed in full, e.g. c("a","b").
        If Not txt_names_arg.Text = "" Then
            If str.Length = 1 Then
                str &= "names.arg=" & txt_names_arg.Text
            Else
                str &= ", names.arg=" & txt_names_arg.Text
            End If
        End If
        If Not txt_legend_text.Text = "" Then
            If str.Length = 1 Then
                str &= "legend.text=" & txt_legend_text.Text
            Else
                str &= ", legend.text=" & txt_legend_text.Text
            End If
        End If
        ' Index 0 leaves the argument out. Index 1 writes FALSE and index 2 writes TRUE, and any
        ' higher index writes nothing even though the outer test passed. Every combo below follows
        ' the same mapping.
        If cb_beside.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_beside.SelectedIndex = 1 Then
                    str &= "beside=FALSE"
                ElseIf cb_beside.SelectedIndex = 2 Then
                    str &= "beside=TRUE"
                End If
            Else
                If cb_beside.SelectedIndex = 1 Then
                    str &= ", beside=FALSE"
                ElseIf cb_beside.SelectedIndex = 2 Then
                    str &= ", beside=TRUE"
                End If
            End If
        End If
        ' With height "x" and horiz at index 2, this produces "(height=x, horiz=TRUE".
        If cb_horiz.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_horiz.SelectedIndex = 1 Then
                    str &= "horiz=FALSE"
                ElseIf cb_horiz.SelectedIndex = 2 Then
                    str &= "horiz=TRUE"
                End If
            Else
                If cb_horiz.SelectedIndex = 1 Then
                    str &= ", horiz=FALSE"
                ElseIf cb_horiz.SelectedIndex = 2 Then
                    str &= ", horiz=TRUE"
                End If
            End If
        End If
        ' Density is written only when its box is non-empty; an empty box does not add density=0.
        If Not txt_density.Text = "" Then
            If str.Length = 1 Then
                str &= "density=" & txt_density.Text
            Else
                str &= ", density=" & txt_density.Text
            End If
        End If
        If Not txt_angle.Text = "" Then
            If str.Length = 1 Then
                str &= "angle=" & txt_angle.Text
            Else
                str &= ", angle=" & txt_angle.Text
            End If
        End If
        If Not txt_col.Text = "" Then
            If str.Length = 1 Then
                str &= "col=" & txt_col.Text
            Else
                str &= ", col=" & txt_col.Text
            End If
        End If
        If Not txt_border.Text = "" Then
            If str.Length = 1 Then
                str &= "border=" & txt_border.Text
            Else
                str &= ", border=" & txt_border.Text
            End If
        End If
        ' Titles are inserted without quotes, so a title box must hold "My title" with its own
        ' quotes to come out as a string.
        If Not txt_main.Text = "" Then
            If str.Length = 1 Then
                str &= "main=" & txt_main.Text
            Else
                str &= ", main=" & txt_main.Text
            End If
        End If
        If Not txt_sub.Text = "" Then
            If str.Length = 1 Then
                str &= "sub=" & txt_sub.Text
            Else
                str &= ", sub=" & txt_sub.Text
            End If
        End If
        If Not txt_xlab.Text = "" Then
            If str.Length = 1 Then
                str &= "xlab=" & txt_xlab.Text
            Else
                str &= ", xlab=" & txt_xlab.Text
            End If
        End If
        If Not txt_ylab.Text = "" Then
            If str.Length = 1 Then
                str &= "ylab=" & txt_ylab.Text
            Else
                str &= ", ylab=" & txt_ylab.Text
            End If
        End If
        ' Axis limits are inserted raw, so a box must hold a complete expression such as c(0, 10).
        If Not txt_xlim.Text = "" Then
            If str.Length = 1 Then
                str &= "xlim=" & txt_xlim.Text
            Else
                str &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If Not txt_ylim.Text = "" Then
            If str.Length = 1 Then
                str &= "ylim=" & txt_ylim.Text
            Else
                str &= ", ylim=" & txt_ylim.Text
            End If
        End If
        ' Uses the same 0/1/2 combo mapping as beside.
        If cb_xpd.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_xpd.SelectedIndex = 1 Then
                    str &= "xpd=FALSE"
                ElseIf cb_xpd.SelectedIndex = 2 Then
                    str &= "xpd=TRUE"
                End If
            Else
                If cb_xpd.SelectedIndex = 1 Then
                    str &= ", xpd=FALSE"
                ElseIf cb_xpd.SelectedIndex = 2 Then
                    str &= ", xpd=TRUE"
                End If
            End If
        End If
        ' Writes the literal FALSE or TRUE, following the same combo mapping as the other flags.
        If cb_log.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_log.SelectedIndex = 1 Then
                    str &= "log=FALSE"
                ElseIf cb_log.SelectedIndex = 2 Then
                    str &= "log=TRUE"
                End If
            Else
                If cb_log.SelectedIndex = 1 Then
                    str &= ", log=FALSE"
                ElseIf cb_log.SelectedIndex = 2 Then
                    str &= ", log=TRUE"
                End If
            End If
        End If
        If cb_axes.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_axes.SelectedIndex = 1 Then
                    str &= "axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then
                    str &= "axes=TRUE"
                End If
            Else
                If cb_axes.SelectedIndex = 1 Then
                    str &= ", axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then
                    str &= ", axes=TRUE"
                End If
            End If
        End If
        If cb_axisnames.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_axisnames.SelectedIndex = 1 Then
                    str &= "axisnames=FALSE"
                ElseIf cb_axisnames.SelectedIndex = 2 Then
                    str &= "axisnames=TRUE"
                End If
            Else
                If cb_axisnames.SelectedIndex = 1 Then
                    str &= ", axisnames=FALSE"
                ElseIf cb_axisnames.SelectedIndex = 2 Then
                    str &= ", axisnames=TRUE"
                End If
            End If
        End If
        ' The cex values are written as typed, with no check that they are numeric.
        If Not txt_cex_axis.Text = "" Then
            If str.Length = 1 Then
                str &= "cex.axis=" & txt_cex_axis.Text
            Else
                str &= ", cex.axis=" & txt_cex_axis.Text
            End If
        End If
        If Not txt_cex_names.Text = "" Then
            If str.Length = 1 Then
                str &= "cex.names=" & txt_cex_names.Text
            Else
                str &= ", cex.names=" & txt_cex_names.Text
            End If
        End If
        If cb_inside.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_inside.SelectedIndex = 1 Then
                    str &= "inside=FALSE"
                ElseIf cb_inside.SelectedIndex = 2 Then
                    str &= "inside=TRUE"
                End If
            Else
                If cb_inside.SelectedIndex = 1 Then
                    str &= ", inside=FALSE"
                ElseIf cb_inside.SelectedIndex = 2 Then
                    str &= ", inside=TRUE"
                End If
            End If
        End If
        ' Uses the same mapping as the other combos: index 0 omits the argument.
        If cb_plot.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_plot.SelectedIndex = 1 Then
                    str &= "plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    str &= "plot=TRUE"
                End If
            Else
                If cb_plot.SelectedIndex = 1 Then
                    str &= ", plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    str &= ", plot=TRUE"
                End If
            End If
        End If
        If Not txt_axis_lty.Text = "" Then
            If str.Length = 1 Then
                str &= "axis.lty=" & txt_axis_lty.Text
            Else
                str &= ", axis.lty=" & txt_axis_lty.Text
            End If
        End If
        ' Offset is copied verbatim like the other text boxes.
        If Not txt_offset.Text = "" Then
            If str.Length = 1 Then
                str &= "offset=" & txt_offset.Text
            Else
                str &= ", offset=" & txt_offset.Text
            End If
        End If
        ' Index 2 writes add=TRUE, using the same mapping as the other combos.
        If cb_add.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then
                    str &= "add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    str &= "add=TRUE"
                End If
            Else
                If cb_add.SelectedIndex = 1 Then
                    str &= ", add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    str &= ", add=TRUE"
                End If
            End If
        End If
        ' Arguments are written in the order of these checks, not in the dialog's layout, so
        ' args.legend always comes last when present.
        If Not txt_args_legend.Text = "" Then
            If str.Length = 1 Then
                str &= "args.legend=" & txt_args_legend.Text
            Else
                str &= ", args.legend=" & txt_args_legend.Text
            End If
        End If

        ' Closing the list here means it is always balanced, with "(" and ")" even when empty.
        ReturnCode = str & ")"
        ' Both fields are set before Close, so the caller sees the final values as soon as the
        ' dialog returns.
        IsApply = True
        Me.Close()

    End Sub


End Class
