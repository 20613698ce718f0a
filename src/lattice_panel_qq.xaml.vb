' Implements a WPF dialog that turns optional text fields and three-way choice boxes into one
' argument list of the form "(name=value, ...)". Only the OK path (Button2_Click, also reached
' with Enter) builds that text, stores it in ReturnCode, sets IsApply and closes. Escape and
' Button1 close without touching either field, so a caller reading them after the window closes
' can tell apply from cancel. F1 asks the main window's help object for help on the lattice
' function panel.qq.
Imports System.Windows

Public Class lattice_panel_qq
    ''' <summary>
    ''' Stays False unless the OK path runs, so the caller can treat a False value as a cancelled
    ''' dialog.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the built argument list only after OK; if no field was filled it becomes "()".
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Closing here skips the OK path, so IsApply and ReturnCode keep their earlier values.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' press Enter for OK
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Reads the application's main window as MainWindow to reach its help object.
            Dim fRMain As MainWindow = Application.Current.MainWindow
            fRMain.myRHelp.GetFunctionHelpOut("lattice", "panel.qq")

        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' make sure dialog window is not too high
            If Me.ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel closes the dialog without setting IsApply.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' retstr starts as "(", so a length of 1 means nothing has been appended yet, and the
        ' first argument gets no leading comma. For example, x = "a" and pch = "19" with all else
        ' empty give "(x=a, pch=19)".
        Dim retstr As String = "("
        ' Each text is inserted exactly as typed, with no quoting or checking. The value must
        ' already be written the way it should appear in the call, e.g. a colour as "red"
        ' including the quote marks.
        If txt_x.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "x=" & txt_x.Text
            Else
                retstr &= ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "y=" & txt_y.Text
            Else
                retstr &= ", y=" & txt_y.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "type=" & txt_type.Text
            Else
                retstr &= ", type=" & txt_type.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "groups=" & txt_groups.Text
            Else
                retstr &= ", groups=" & txt_groups.Text
            End If
        End If
        If txt_pch.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "pch=" & txt_pch.Text
            Else
                retstr &= ", pch=" & txt_pch.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "col=" & txt_col.Text
            Else
                retstr &= ", col=" & txt_col.Text
            End If
        End If
        If txt_col_line.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "col.line=" & txt_col_line.Text
            Else
                retstr &= ", col.line=" & txt_col_line.Text
            End If
        End If
        If txt_col_symbol.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "col.symbol=" & txt_col_symbol.Text
            Else
                retstr &= ", col.symbol=" & txt_col_symbol.Text
            End If
        End If
        If txt_font.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "font=" & txt_font.Text
            Else
                retstr &= ", font=" & txt_font.Text
            End If
        End If
        If txt_fontfamily.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "fontfamily=" & txt_fontfamily.Text
            Else
                retstr &= ", fontfamily=" & txt_fontfamily.Text
            End If
        End If
        If txt_fontface.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "fontface=" & txt_fontface.Text
            Else
                retstr &= ", fontface=" & txt_fontface.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "lty=" & txt_lty.Text
            Else
                retstr &= ", lty=" & txt_lty.Text
            End If
        End If
        If txt_cex.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "cex=" & txt_cex.Text
            Else
                retstr &= ", cex=" & txt_cex.Text
            End If
        End If
        If txt_fill.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "fill=" & txt_fill.Text
            Else
                retstr &= ", fill=" & txt_fill.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "lwd=" & txt_lwd.Text
            Else
                retstr &= ", lwd=" & txt_lwd.Text
            End If
        End If

        ' Index 0 leaves the argument out, 1 writes FALSE and 2 writes TRUE. Any higher index
        ' passes the outer test but adds nothing.
        If cb_horizontal.SelectedIndex > 0 Then
            If retstr.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    retstr &= "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    retstr &= "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    retstr &= ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    retstr &= ", horizontal=TRUE"
                End If
            End If
        End If

        ' grid and abline, like the other text fields, are passed through verbatim and only when
        ' their box is non-empty.
        If txt_grid.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "grid=" & txt_grid.Text
            Else
                retstr &= ", grid=" & txt_grid.Text
            End If
        End If

        If txt_abline.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "abline=" & txt_abline.Text
            Else
                retstr &= ", abline=" & txt_abline.Text
            End If
        End If


        ' jitter.x and jitter.y use the same index-to-FALSE/TRUE mapping as horizontal.
        If cb_jitter_x.SelectedIndex > 0 Then
            If retstr.Length = 1 Then
                If cb_jitter_x.SelectedIndex = 1 Then
                    retstr &= "jitter.x=FALSE"
                ElseIf cb_jitter_x.SelectedIndex = 2 Then
                    retstr &= "jitter.x=TRUE"
                End If
            Else
                If cb_jitter_x.SelectedIndex = 1 Then
                    retstr &= ", jitter.x=FALSE"
                ElseIf cb_jitter_x.SelectedIndex = 2 Then
                    retstr &= ", jitter.x=TRUE"
                End If
            End If
        End If

        If cb_jitter_y.SelectedIndex > 0 Then
            If retstr.Length = 1 Then
                If cb_jitter_y.SelectedIndex = 1 Then
                    retstr &= "jitter.y=FALSE"
                ElseIf cb_jitter_y.SelectedIndex = 2 Then
                    retstr &= "jitter.y=TRUE"
                End If
            Else
                If cb_jitter_y.SelectedIndex = 1 Then
                    retstr &= ", jitter.y=FALSE"
                ElseIf cb_jitter_y.SelectedIndex = 2 Then
                    retstr &= ", jitter.y=TRUE"
                End If
            End If
        End If

        ' factor, amount and identifier are also appended as typed. The order of these blocks
        ' fixes the argument order in the result.
        If txt_factor.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "factor=" & txt_factor.Text
            Else
                retstr &= ", factor=" & txt_factor.Text
            End If
        End If

        If txt_amount.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "amount=" & txt_amount.Text
            Else
                retstr &= ", amount=" & txt_amount.Text
            End If
        End If

        If txt_identifier.Text <> "" Then
            If retstr.Length = 1 Then
                retstr &= "identifier=" & txt_identifier.Text
            Else
                retstr &= ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The closing parenthesis is added even when nothing was appended. IsApply is set before
        ' Close, so it is already True when the caller resumes after the dialog ends.
        ReturnCode = retstr & ")"
        IsApply = True
        Close()
    End Sub
End Class
