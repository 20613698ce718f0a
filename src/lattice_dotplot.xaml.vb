' Collects options for a lattice dotplot call in a dialog and turns them into one parenthesized R
' argument list. The caller reads IsApply and ReturnCode once the window has closed. Escape
' cancels and Enter applies, as Button1 and Button2 do. F1 opens the matching help through the
' main window. The Loaded handler caps the window height once.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for lattice_dotplot.xaml
''' </summary>
Partial Public Class lattice_dotplot
    ''' <summary>
    ''' Set to True only by Button2_Click, just before closing. It stays False when the window is
    ''' closed by Escape, Button1 or the title bar, so the caller can tell apply from cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the built argument list, for example "(y ~ x, data=df)". It stays empty unless the
    ''' dialog was applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only the first time Loaded fires.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the apply handler. Passing Nothing for sender and args is harmless
            ' because Button2_Click reads neither.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' MainWindow returns a plain Window, and this implicit conversion throws at run time
            ' if the main window is of another type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "dotplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Only content taller than 500 pixels is capped. Sizing is switched to manual before
            ' Height is fixed, so the window keeps that height instead of following its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The list starts as "(", so a length of 1 means nothing has been added yet. Each field
        ' checks this to decide whether it needs a leading ", ". For example, x "y ~ x" plus data
        ' "df" gives "(y ~ x" and then "(y ~ x, data=df". With x empty, it gives "(data=df".
        Dim myRcode As String = "("
        ' The x text goes in first as an unnamed positional argument. Every field's text is
        ' inserted verbatim, so it must already be valid R, including quotes around strings such
        ' as a main title.
        If Me.txt_x.Text <> "" Then myRcode &= txt_x.Text
        If Me.txt_data.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "data=" & txt_data.Text
            Else
                myRcode &= ", data=" & txt_data.Text
            End If
        End If
        If Me.txt_panel.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "panel=" & txt_panel.Text
            Else
                myRcode &= ", panel=" & txt_panel.Text
            End If
        End If
        If Me.txt_default_prepanel.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "default.prepanel=" & txt_default_prepanel.Text
            Else
                myRcode &= ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        ' Index 0 leaves as.table out, so lattice uses its own default. Index 1 writes FALSE and
        ' index 2 writes TRUE. Any higher index would pass the outer test but add nothing.
        If Me.cb_as_table.SelectedIndex > 0 Then
            If myRcode.Length = 1 Then
                If Me.cb_as_table.SelectedIndex = 1 Then
                    myRcode &= "as.table=FALSE"
                ElseIf Me.cb_as_table.SelectedIndex = 2 Then
                    myRcode &= "as.table=TRUE"
                End If
            Else
                If Me.cb_as_table.SelectedIndex = 1 Then
                    myRcode &= ", as.table=FALSE"
                ElseIf Me.cb_as_table.SelectedIndex = 2 Then
                    myRcode &= ", as.table=TRUE"
                End If
            End If

        End If
        If Me.txt_between.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "between=" & txt_between.Text
            Else
                myRcode &= ", between=" & txt_between.Text
            End If
        End If
        If Me.txt_key.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "key=" & txt_key.Text
            Else
                myRcode &= ", key=" & txt_key.Text
            End If
        End If
        If Me.txt_legend.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "legend=" & txt_legend.Text
            Else
                myRcode &= ", legend=" & txt_legend.Text
            End If
        End If
        ' The order of these blocks fixes the order of the named arguments in the output. Since
        ' all are named except x, reordering changes only the text, not the call's meaning.
        If Me.txt_page.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "page=" & txt_page.Text
            Else
                myRcode &= ", page=" & txt_page.Text
            End If
        End If
        If Me.txt_xlab_top.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "xlab.top=" & txt_xlab_top.Text
            Else
                myRcode &= ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        If Me.txt_ylab_right.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "ylab.right=" & txt_ylab_right.Text
            Else
                myRcode &= ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        If Me.txt_main.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "main=" & txt_main.Text
            Else
                myRcode &= ", main=" & txt_main.Text
            End If
        End If
        If Me.txt_sub.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "sub=" & txt_sub.Text
            Else
                myRcode &= ", sub=" & txt_sub.Text
            End If
        End If
        If Me.txt_par_strip_text.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "par.strip.text=" & txt_par_strip_text.Text
            Else
                myRcode &= ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        If Me.txt_layout.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "layout=" & txt_layout.Text
            Else
                myRcode &= ", layout=" & txt_layout.Text
            End If
        End If
        ' Uses the same three-state combo rule as as.table: index 0 omits skip, index 1 writes
        ' FALSE and index 2 writes TRUE.
        If Me.cb_skip.SelectedIndex > 0 Then
            If myRcode.Length = 1 Then
                If Me.cb_skip.SelectedIndex = 1 Then
                    myRcode &= "skip=FALSE"
                ElseIf Me.cb_skip.SelectedIndex = 2 Then
                    myRcode &= "skip=TRUE"
                End If
            Else
                If Me.cb_skip.SelectedIndex = 1 Then
                    myRcode &= ", skip=FALSE"
                ElseIf Me.cb_skip.SelectedIndex = 2 Then
                    myRcode &= ", skip=TRUE"
                End If
            End If

        End If
        If Me.txt_strip_left.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "strip.left=" & txt_strip_left.Text
            Else
                myRcode &= ", strip.left=" & txt_strip_left.Text
            End If
        End If
        If Me.txt_xlab_default.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "xlab.default=" & txt_xlab_default.Text
            Else
                myRcode &= ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If Me.txt_ylab_default.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "ylab.default=" & txt_ylab_default.Text
            Else
                myRcode &= ", ylab.default=" & txt_ylab_default.Text
            End If
        End If

        ' The components fields are passed under the names xscale.components and
        ' yscale.components. The text is expected to name or define an R function.
        If Me.txt_xscale_components.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "xscale.components=" & txt_xscale_components.Text
            Else
                myRcode &= ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        If Me.txt_yscale_components.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "yscale.components=" & txt_yscale_components.Text
            Else
                myRcode &= ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        If Me.txt_axis.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "axis=" & txt_axis.Text
            Else
                myRcode &= ", axis=" & txt_axis.Text
            End If
        End If
        If Me.txt_perm_cond.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "perm.cond=" & txt_perm_cond.Text
            Else
                myRcode &= ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        If Me.txt_index_cond.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "index.cond=" & txt_index_cond.Text
            Else
                myRcode &= ", index.cond=" & txt_index_cond.Text
            End If
        End If
        If Me.txt_par_settings.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "par.settings=" & txt_par_settings.Text
            Else
                myRcode &= ", par.settings=" & txt_par_settings.Text
            End If
        End If
        ' plot.args is the last candidate argument, so text entered here always ends the list
        ' before the closing parenthesis.
        If Me.txt_plot_args.Text <> "" Then
            If myRcode.Length = 1 Then
                myRcode &= "plot.args=" & txt_plot_args.Text
            Else
                myRcode &= ", plot.args=" & txt_plot_args.Text
            End If
        End If
        ' With every field empty, the result is "()", a call with no arguments.
        ReturnCode = myRcode & ")"
        ' Both results are set before Close so that they are in place when the caller regains
        ' control after the window closes.
        IsApply = True
        Me.Close()
    End Sub

End Class
