' A WPF dialog that gathers optional arguments for the R lattice function panel.violin and turns
' them into one parenthesized argument list. Button2_Click, reached by the Apply button or the
' Return key, adds an argument for each nonblank text box and for each combo box set past its
' first item. It then stores the text in ReturnCode, sets IsApply and closes the window. Button1
' and Escape close the window without touching either field. F1 opens the panel.violin help
' through the main window, and Loaded caps the window height once.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Interop

Public Class lattice_panel_violin

    ''' <summary>
    ''' Becomes True only in Button2_Click, so after the window closes a caller can tell Apply from
    ''' cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the built argument list, such as "(x=a, lwd=2)", or "()" when nothing was filled in;
    ''' it stays empty until Apply runs.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Lets my_Loaded cap the height only on the first Loaded event, so any later Loaded event
    ''' keeps whatever size the window has by then.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Return runs the same path as the Apply button, which is why Button2_Click is called
            ' with Nothing for both arguments; that handler never reads them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The assignment relies on the application's main window being a MainWindow instance
            ' that exposes myRHelp.
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.violin")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight here is the size that content-sizing produced; for example 640 becomes
            ' a fixed 500, while 420 is left alone. Switching to Manual first stops the window
            ' from sizing itself back to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel path: IsApply and ReturnCode keep whatever values they already had.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
 
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The list starts as "(" so that a Length of 1 means no argument has been added yet. That
        ' test decides whether the next piece needs a leading ", ", and it works because every
        ' appended piece is non-empty.
        Dim code As String = "("

        ' Text box contents are inserted verbatim as R expressions with no quoting or checking, so
        ' a blank box leaves the argument out and R uses its default. For example, x typed as "a"
        ' and lwd as "2" gives "(x=a, lwd=2)".
        If txt_x.Text <> "" Then
            If code.Length = 1 Then
                code += "x=" & txt_x.Text
            Else
                code += ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If code.Length = 1 Then
                code += "y=" & txt_y.Text
            Else
                code += ", y=" & txt_y.Text
            End If
        End If
        If txt_box_ratio.Text <> "" Then
            If code.Length = 1 Then
                code += "box.ratio=" & txt_box_ratio.Text
            Else
                code += ", box.ratio=" & txt_box_ratio.Text
            End If
        End If
        If txt_box_width.Text <> "" Then
            If code.Length = 1 Then
                code += "box.width=" & txt_box_width.Text
            Else
                code += ", box.width=" & txt_box_width.Text
            End If
        End If
        ' For the logical combos, index 0 means omit the argument, 1 writes FALSE and 2 writes
        ' TRUE. No selection (-1) also fails the > 0 test and adds nothing.
        If cb_horizontal.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    code += "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    code += "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    code += ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    code += ", horizontal=TRUE"
                End If
            End If
        End If
        If txt_alpha.Text <> "" Then
            If code.Length = 1 Then
                code += "alpha=" & txt_alpha.Text
            Else
                code += ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_border.Text <> "" Then
            If code.Length = 1 Then
                code += "border=" & txt_border.Text
            Else
                code += ", border=" & txt_border.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If code.Length = 1 Then
                code += "lty=" & txt_lty.Text
            Else
                code += ", lty=" & txt_lty.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If code.Length = 1 Then
                code += "lwd=" & txt_lwd.Text
            Else
                code += ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If code.Length = 1 Then
                code += "col=" & txt_col.Text
            Else
                code += ", col=" & txt_col.Text
            End If
        End If
        ' varwidth uses the same omit/FALSE/TRUE index scheme as horizontal.
        If cb_varwidth.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_varwidth.SelectedIndex = 1 Then
                    code += "varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    code += "varwidth=TRUE"
                End If
            Else
                If cb_varwidth.SelectedIndex = 1 Then
                    code += ", varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    code += ", varwidth=TRUE"
                End If
            End If
        End If
        If txt_bw.Text <> "" Then
            If code.Length = 1 Then
                code += "bw=" & txt_bw.Text
            Else
                code += ", bw=" & txt_bw.Text
            End If
        End If
        If txt_adjust.Text <> "" Then
            If code.Length = 1 Then
                code += "adjust=" & txt_adjust.Text
            Else
                code += ", adjust=" & txt_adjust.Text
            End If
        End If
        ' Indices 1 to 7 map, in this order, to the quoted R kernel names, so the combo's item
        ' order must match this mapping. Any higher index passes the > 0 test but appends nothing.
        If cb_kernel.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_kernel.SelectedIndex = 1 Then
                    code += "kernel=""gaussian"""
                ElseIf cb_kernel.SelectedIndex = 2 Then
                    code += "kernel=""rectangular"""
                ElseIf cb_kernel.SelectedIndex = 3 Then
                    code += "kernel=""triangular"""
                ElseIf cb_kernel.SelectedIndex = 4 Then
                    code += "kernel=""epanechnikov"""
                ElseIf cb_kernel.SelectedIndex = 5 Then
                    code += "kernel=""biweight"""
                ElseIf cb_kernel.SelectedIndex = 6 Then
                    code += "kernel=""cosine"""
                ElseIf cb_kernel.SelectedIndex = 7 Then
                    code += "kernel=""optcosine"""
                End If
            Else
                If cb_kernel.SelectedIndex = 1 Then
                    code += ", kernel=""gaussian"""
                ElseIf cb_kernel.SelectedIndex = 2 Then
                    code += ", kernel=""rectangular"""
                ElseIf cb_kernel.SelectedIndex = 3 Then
                    code += ", kernel=""triangular"""
                ElseIf cb_kernel.SelectedIndex = 4 Then
                    code += ", kernel=""epanechnikov"""
                ElseIf cb_kernel.SelectedIndex = 5 Then
                    code += ", kernel=""biweight"""
                ElseIf cb_kernel.SelectedIndex = 6 Then
                    code += ", kernel=""cosine"""
                ElseIf cb_kernel.SelectedIndex = 7 Then
                    code += ", kernel=""optcosine"""
                End If
            End If
        End If
        ' window repeats the kernel name mapping with the same seven indices.
        If cb_window.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_window.SelectedIndex = 1 Then
                    code += "window=""gaussian"""
                ElseIf cb_window.SelectedIndex = 2 Then
                    code += "window=""rectangular"""
                ElseIf cb_window.SelectedIndex = 3 Then
                    code += "window=""triangular"""
                ElseIf cb_window.SelectedIndex = 4 Then
                    code += "window=""epanechnikov"""
                ElseIf cb_window.SelectedIndex = 5 Then
                    code += "window=""biweight"""
                ElseIf cb_window.SelectedIndex = 6 Then
                    code += "window=""cosine"""
                ElseIf cb_window.SelectedIndex = 7 Then
                    code += "window=""optcosine"""
                End If
            Else
                If cb_window.SelectedIndex = 1 Then
                    code += ", window=""gaussian"""
                ElseIf cb_window.SelectedIndex = 2 Then
                    code += ", window=""rectangular"""
                ElseIf cb_window.SelectedIndex = 3 Then
                    code += ", window=""triangular"""
                ElseIf cb_window.SelectedIndex = 4 Then
                    code += ", window=""epanechnikov"""
                ElseIf cb_window.SelectedIndex = 5 Then
                    code += ", window=""biweight"""
                ElseIf cb_window.SelectedIndex = 6 Then
                    code += ", window=""cosine"""
                ElseIf cb_window.SelectedIndex = 7 Then
                    code += ", window=""optcosine"""
                End If
            End If
        End If
        ' Like every text field, the value goes in unquoted, so text meant as an R string must be
        ' typed with its own quotes.
        If txt_width.Text <> "" Then
            If code.Length = 1 Then
                code += "width=" & txt_width.Text
            Else
                code += ", width=" & txt_width.Text
            End If
        End If
        If txt_n.Text <> "" Then
            If code.Length = 1 Then
                code += "n=" & txt_n.Text
            Else
                code += ", n=" & txt_n.Text
            End If
        End If
        If txt_from.Text <> "" Then
            If code.Length = 1 Then
                code += "from=" & txt_from.Text
            Else
                code += ", from=" & txt_from.Text
            End If
        End If
        If txt_to.Text <> "" Then
            If code.Length = 1 Then
                code += "to=" & txt_to.Text
            Else
                code += ", to=" & txt_to.Text
            End If
        End If
        If txt_cut.Text <> "" Then
            If code.Length = 1 Then
                code += "cut=" & txt_cut.Text
            Else
                code += ", cut=" & txt_cut.Text
            End If
        End If
        ' na.rm follows the same omit/FALSE/TRUE scheme as the other logical combos.
        If cb_na_rm.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    code += "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    code += "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    code += ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    code += ", na.rm=TRUE"
                End If
            End If
        End If
        ' identifier is the last check, so when it is filled it is always the final argument.
        If txt_identifier.Text <> "" Then
            If code.Length = 1 Then
                code += "identifier=" & txt_identifier.Text
            Else
                code += ", identifier=" & txt_identifier.Text
            End If
        End If

        ' Arguments appear in the order these checks run, not in the order the user filled them
        ' in.
        ReturnCode = code & ")"
        ' The flag is set before Close, so it is already True when the closing window returns
        ' control to whoever opened it.
        IsApply = True
        Me.Close()
    End Sub

End Class
