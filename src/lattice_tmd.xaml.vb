' A WPF dialog that turns the text boxes and combo boxes on its form into one R argument list,
' such as "(x, xlab=...)", for a lattice tmd call. Pressing Return or Button2 builds the string,
' stores it in ReturnCode, sets IsApply and closes the dialog. Escape and Button1 close it without
' touching either field. The Loaded handler caps the window height once, and F1 asks the main
' window for help on lattice tmd.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Markup
Public Class lattice_tmd
    ''' <summary>
    ''' Becomes True only after Button2_Click has built ReturnCode, so it tells a closed dialog that
    ''' was applied apart from one that was cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the whole parenthesised argument list, or stays empty if the dialog was cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run on the first Loaded event only, so later Loaded events
    ''' cannot shrink a window the user has resized.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Return Then
            ' The handler never reads sender or e, so passing Nothing runs the same path as
            ' clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' This cast relies on the application's main window being a MainWindow, which is the
            ' type that holds myRHelp.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "tmd")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Switching SizeToContent to Manual stops the window from sizing itself to its
                ' content again, so the 500 height set below stays in force.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500

            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim str As String
        ' An unchanged length of 1 later means only "(" has been written, which is how each step
        ' decides whether it needs a ", " separator.
        str = "("
        ' The object text goes in first, as a positional argument with no name. If it is empty,
        ' the first named argument is written with no leading comma.
        If Me.txt_object.Text <> "" Then
            str += Me.txt_object.Text
        End If
        If Me.txt_xlab.Text <> "" Then
            ' Every field is inserted exactly as typed, so R strings need their own quotes. For
            ' example, object x and xlab "Time" (typed with quotes) give (x, xlab="Time").
            If str.Length = 1 Then str = str + "xlab=" + Me.txt_xlab.Text Else str = str + ", xlab=" + Me.txt_xlab.Text
        End If
        If Me.txt_ylab.Text <> "" Then
            If str.Length = 1 Then str = str + "ylab=" + Me.txt_ylab.Text Else str = str + ", ylab=" + Me.txt_ylab.Text
        End If
        If Me.txt_panel.Text <> "" Then
            If str.Length = 1 Then str = str + "panel=" + Me.txt_panel.Text Else str = str + ", panel=" + Me.txt_panel.Text
        End If
        If Me.txt_prepanel.Text <> "" Then
            If str.Length = 1 Then str = str + "prepanel=" + Me.txt_prepanel.Text Else str = str + ", prepanel=" + Me.txt_prepanel.Text
        End If
        ' Index 0 leaves as.table out so R's default applies, index 1 writes FALSE and index 2
        ' writes TRUE.
        If Me.cb_as_table.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If Me.cb_as_table.SelectedIndex = 1 Then
                    str = str + "as.table=FALSE"
                ElseIf Me.cb_as_table.SelectedIndex = 2 Then
                    str = str + "as.table=TRUE"
                End If
            Else
                If Me.cb_as_table.SelectedIndex = 1 Then
                    str = str + ", as.table=FALSE"
                ElseIf Me.cb_as_table.SelectedIndex = 2 Then
                    str = str + ", as.table=TRUE"
                End If
            End If
        End If
        If Me.txt_between.Text <> "" Then
            If str.Length = 1 Then str = str + "between=" + Me.txt_between.Text Else str = str + ", between=" + Me.txt_between.Text
        End If
        If Me.txt_key.Text <> "" Then
            If str.Length = 1 Then str = str + "key=" + Me.txt_key.Text Else str = str + ", key=" + Me.txt_key.Text
        End If
        If Me.txt_legend.Text <> "" Then
            If str.Length = 1 Then str = str + "legend=" + Me.txt_legend.Text Else str = str + ", legend=" + Me.txt_legend.Text
        End If
        If Me.txt_page.Text <> "" Then
            If str.Length = 1 Then str = str + "page=" + Me.txt_page.Text Else str = str + ", page=" + Me.txt_page.Text
        End If
        If Me.txt_xlab_top.Text <> "" Then
            If str.Length = 1 Then str = str + "xlab.top=" + Me.txt_xlab_top.Text Else str = str + ", xlab.top=" + Me.txt_xlab_top.Text
        End If
        If Me.txt_ylab_right.Text <> "" Then
            If str.Length = 1 Then str = str + "ylab.right=" + Me.txt_ylab_right.Text Else str = str + ", ylab.right=" + Me.txt_ylab_right.Text
        End If
        If Me.txt_main.Text <> "" Then
            If str.Length = 1 Then str = str + "main=" + Me.txt_main.Text Else str = str + ", main=" + Me.txt_main.Text
        End If
        If Me.txt_sub.Text <> "" Then
            If str.Length = 1 Then str = str + "sub=" + Me.txt_sub.Text Else str = str + ", sub=" + Me.txt_sub.Text
        End If
        If Me.txt_par_strip_text.Text <> "" Then
            If str.Length = 1 Then str = str + "par.strip.text=" + Me.txt_par_strip_text.Text Else str = str + ", par.strip.text=" + Me.txt_par_strip_text.Text
        End If
        If Me.txt_layout.Text <> "" Then
            If str.Length = 1 Then str = str + "layout=" + Me.txt_layout.Text Else str = str + ", layout=" + Me.txt_layout.Text
        End If
        ' This uses the same rule as as.table: index 0 leaves skip out, 1 gives FALSE and 2 gives
        ' TRUE.
        If Me.cb_skip.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If Me.cb_skip.SelectedIndex = 1 Then
                    str += "skip=FALSE"
                ElseIf Me.cb_skip.SelectedIndex = 2 Then
                    str += "skip=TRUE"
                End If
            Else
                If Me.cb_skip.SelectedIndex = 1 Then
                    str += ", skip=FALSE"
                ElseIf Me.cb_skip.SelectedIndex = 2 Then
                    str += ", skip=TRUE"
                End If
            End If
        End If
        If Me.txt_strip_left.Text <> "" Then
            If str.Length = 1 Then str = str + "strip.left=" + Me.txt_strip_left.Text Else str = str + ", strip.left=" + Me.txt_strip_left.Text
        End If
        If Me.txt_xlab_default.Text <> "" Then
            If str.Length = 1 Then str = str + "xlab.default=" + Me.txt_xlab_default.Text Else str = str + ", xlab.default=" + Me.txt_xlab_default.Text
        End If
        If Me.txt_ylab_default.Text <> "" Then
            If str.Length = 1 Then str = str + "ylab.default=" + Me.txt_ylab_default.Text Else str = str + ", ylab.default=" + Me.txt_ylab_default.Text
        End If
        If Me.txt_xscale_components.Text <> "" Then
            If str.Length = 1 Then str = str + "xscale.components=" + Me.txt_xscale_components.Text Else str = str + ", xscale.components=" + Me.txt_xscale_components.Text
        End If
        If Me.txt_yscale_components.Text <> "" Then
            If str.Length = 1 Then str = str + "yscale.components=" + Me.txt_yscale_components.Text Else str = str + ", yscale.components=" + Me.txt_yscale_components.Text
        End If
        If Me.txt_axis.Text <> "" Then
            If str.Length = 1 Then str = str + "axis=" + Me.txt_axis.Text Else str = str + ", axis=" + Me.txt_axis.Text
        End If
        If Me.txt_perm_cond.Text <> "" Then
            If str.Length = 1 Then str = str + "perm.cond=" + Me.txt_perm_cond.Text Else str = str + ", perm.cond=" + Me.txt_perm_cond.Text
        End If
        If Me.txt_index_cond.Text <> "" Then
            If str.Length = 1 Then str = str + "index.cond=" + Me.txt_index_cond.Text Else str = str + ", index.cond=" + Me.txt_index_cond.Text
        End If
        If Me.txt_par_settings.Text <> "" Then
            If str.Length = 1 Then str = str + "par.settings=" + Me.txt_par_settings.Text Else str = str + ", par.settings=" + Me.txt_par_settings.Text
        End If
        If Me.txt_plot_args.Text <> "" Then
            If str.Length = 1 Then str = str + "plot.args=" + Me.txt_plot_args.Text Else str = str + ", plot.args=" + Me.txt_plot_args.Text
        End If
        ' Arguments always appear in this fixed order, and an entirely empty form still yields
        ' "()".
        ReturnCode = str + ")"
        ' This is set only after ReturnCode is complete, so a True value always comes with a
        ' finished argument string.
        IsApply = True
        Close()
    End Sub
End Class
