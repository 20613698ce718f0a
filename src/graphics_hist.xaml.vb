' Builds the argument list for an R hist() call from the dialog's text boxes and combo boxes.
' Button2_Click (also reached by Enter) appends each non-empty field as "name=value" in a fixed
' order, stores the wrapped result in ReturnCode, sets IsApply and closes. Escape and Button1
' close without touching either field, so IsApply stays False and ReturnCode stays empty. F1 asks
' the main window's help object for the graphics/hist page, and the Loaded handler caps the
' starting height once.
Imports System.Windows

Public Class graphics_hist

    ''' <summary>
    ''' Set to True only in Button2_Click, just before Close, so it tells whether ReturnCode holds a
    ''' built argument list.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text, for example "(x=v, breaks=10)"; stays "" unless
    ''' Button2_Click runs.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Guards my_Loaded so the height cap is applied only on the first Loaded event, even if the
    ''' event fires again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' Both arguments are Nothing because Button2_Click never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Assumes the application's main window is a MainWindow; CType throws if it is some
            ' other type.
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("graphics", "hist")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight is the size the window grew to under SizeToContent; only windows taller
            ' than 500 are capped.
            If Me.ActualHeight > 500 Then
                ' Switching to Manual first keeps content sizing from overriding the fixed Height
                ' set on the next line.
                SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' r starts as "(" alone, so r.Length = 1 means no argument has been appended yet and the
        ' next one needs no leading ", ".
        Dim r As String = "("

        ' x is checked first while r is still "(", so it never needs a separator.
        If txt_x.Text <> "" Then r &= "x=" & txt_x.Text
        ' Text box values are appended verbatim with no quoting, so string arguments such as main
        ' or col must be typed with their own R quotes.
        If txt_breaks.Text <> "" Then
            If r.Length = 1 Then
                r &= "breaks=" & txt_breaks.Text
            Else
                r &= ", breaks=" & txt_breaks.Text
            End If
        End If
        ' For every tri-state combo box, index 0 leaves the argument out so R uses its default,
        ' index 1 writes FALSE and index 2 writes TRUE.
        If cb_freq.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_freq.SelectedIndex = 1 Then
                    r &= "freq=FALSE"
                ElseIf cb_freq.SelectedIndex = 2 Then
                    r &= "freq=TRUE"
                End If
            Else
                If cb_freq.SelectedIndex = 1 Then
                    r &= ", freq=FALSE"
                ElseIf cb_freq.SelectedIndex = 2 Then
                    r &= ", freq=TRUE"
                End If
            End If
        End If
        ' Example: x "v", freq at index 2 and probability at index 1 give "(x=v, freq=TRUE,
        ' probability=FALSE".
        If cb_probability.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_probability.SelectedIndex = 1 Then
                    r &= "probability=FALSE"
                ElseIf cb_probability.SelectedIndex = 2 Then
                    r &= "probability=TRUE"
                End If
            Else
                If cb_probability.SelectedIndex = 1 Then
                    r &= ", probability=FALSE"
                ElseIf cb_probability.SelectedIndex = 2 Then
                    r &= ", probability=TRUE"
                End If
            End If
        End If
        If cb_include_lowest.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_include_lowest.SelectedIndex = 1 Then
                    r &= "include.lowest=FALSE"
                ElseIf cb_include_lowest.SelectedIndex = 2 Then
                    r &= "include.lowest=TRUE"
                End If
            Else
                If cb_include_lowest.SelectedIndex = 1 Then
                    r &= ", include.lowest=FALSE"
                ElseIf cb_include_lowest.SelectedIndex = 2 Then
                    r &= ", include.lowest=TRUE"
                End If
            End If
        End If
        If cb_right.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_right.SelectedIndex = 1 Then
                    r &= "right=FALSE"
                ElseIf cb_right.SelectedIndex = 2 Then
                    r &= "right=TRUE"
                End If
            Else
                If cb_right.SelectedIndex = 1 Then
                    r &= ", right=FALSE"
                ElseIf cb_right.SelectedIndex = 2 Then
                    r &= ", right=TRUE"
                End If
            End If
        End If
        If txt_density.Text <> "" Then
            If r.Length = 1 Then
                r &= "density=" & txt_density.Text
            Else
                r &= ", density=" & txt_density.Text
            End If
        End If
        If txt_angle.Text <> "" Then
            If r.Length = 1 Then
                r &= "angle=" & txt_angle.Text
            Else
                r &= ", angle=" & txt_angle.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If r.Length = 1 Then
                r &= "col=" & txt_col.Text
            Else
                r &= ", col=" & txt_col.Text
            End If
        End If
        If txt_border.Text <> "" Then
            If r.Length = 1 Then
                r &= "border=" & txt_border.Text
            Else
                r &= ", border=" & txt_border.Text
            End If
        End If
        If txt_main.Text <> "" Then
            If r.Length = 1 Then
                r &= "main=" & txt_main.Text
            Else
                r &= ", main=" & txt_main.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If r.Length = 1 Then
                r &= "xlab=" & txt_xlab.Text
            Else
                r &= ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If r.Length = 1 Then
                r &= "ylab=" & txt_ylab.Text
            Else
                r &= ", ylab=" & txt_ylab.Text
            End If
        End If
        ' xlim and ylim are pasted as typed, so a range must be entered as a full R expression
        ' such as c(0, 10).
        If txt_xlim.Text <> "" Then
            If r.Length = 1 Then
                r &= "xlim=" & txt_xlim.Text
            Else
                r &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If r.Length = 1 Then
                r &= "ylim=" & txt_ylim.Text
            Else
                r &= ", ylim=" & txt_ylim.Text
            End If
        End If
        ' axes, plot and labels follow the same 0/1/2 pattern as freq and are written in this
        ' fixed order, after ylim.
        If cb_axes.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_axes.SelectedIndex = 1 Then
                    r &= "axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then
                    r &= "axes=TRUE"
                End If
            Else
                If cb_axes.SelectedIndex = 1 Then
                    r &= ", axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then
                    r &= ", axes=TRUE"
                End If
            End If
        End If
        If cb_plot.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_plot.SelectedIndex = 1 Then
                    r &= "plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    r &= "plot=TRUE"
                End If
            Else
                If cb_plot.SelectedIndex = 1 Then
                    r &= ", plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    r &= ", plot=TRUE"
                End If
            End If
        End If
        If cb_labels.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_labels.SelectedIndex = 1 Then
                    r &= "labels=FALSE"
                ElseIf cb_labels.SelectedIndex = 2 Then
                    r &= "labels=TRUE"
                End If
            Else
                If cb_labels.SelectedIndex = 1 Then
                    r &= ", labels=FALSE"
                ElseIf cb_labels.SelectedIndex = 2 Then
                    r &= ", labels=TRUE"
                End If
            End If
        End If
        ' nclass is a plain text argument and goes after labels; warn.unused is the last argument
        ' written.
        If txt_nclass.Text <> "" Then
            If r.Length = 1 Then
                r &= "nclass=" & txt_nclass.Text
            Else
                r &= ", nclass=" & txt_nclass.Text
            End If
        End If
        If cb_warn_unused.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_warn_unused.SelectedIndex = 1 Then
                    r &= "warn.unused=FALSE"
                ElseIf cb_warn_unused.SelectedIndex = 2 Then
                    r &= "warn.unused=TRUE"
                End If
            Else
                If cb_warn_unused.SelectedIndex = 1 Then
                    r &= ", warn.unused=FALSE"
                ElseIf cb_warn_unused.SelectedIndex = 2 Then
                    r &= ", warn.unused=TRUE"
                End If
            End If
        End If
        ' With every field empty, r is still "(" and ReturnCode becomes "()", an empty argument
        ' list.
        ReturnCode = r & ")"
        ' IsApply is set before Close so its value is already final once the window has closed.
        IsApply = True
        Close()
    End Sub
End Class
