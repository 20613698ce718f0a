' Collects argument values for the lattice package's panel.bwplot function in a dialog and turns
' them into one R argument list string. Button2_Click walks every text box and three-state combo
' box in a fixed order and appends a name=value pair for each filled field. It then stores the
' result in ReturnCode, sets IsApply and closes the window, and those two public fields are the
' dialog's only output. Escape or Button1 closes without touching them, Enter applies, and F1 asks
' the main window's help object for the function's page.
Imports System.Windows.Input

Public Class lattice_panel_bwplot
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so False after the window closes means it
    ''' was dismissed and ReturnCode still holds the empty string.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes my_Loaded apply the height cap only on the first Loaded event, since WPF can raise
    ''' Loaded again if the window is re-added to the visual tree.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passes Nothing for sender and event args, which Button2_Click never reads, so Enter
            ' behaves exactly like clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myUI As MainWindow = System.Windows.Application.Current.MainWindow
            ' Hands over the package name and the function name separately, so the help lookup
            ' targets lattice's panel.bwplot page.
            myUI.myRHelp.GetFunctionHelpOut("lattice", "panel.bwplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' The window first sizes to its content; SizeToContent must be switched to Manual
            ' before setting Height, otherwise WPF keeps recomputing the height from the content
            ' and the 500-unit cap would not hold.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' myCode starts as "(", so Length = 1 means nothing has been appended yet, and every block
        ' uses that test to decide whether a leading comma is needed. Text is inserted verbatim as
        ' R code, so string values must carry their own quotes. Example: x=a and col="red" with
        ' all else empty gives (x=a, col="red").
        Dim myCode As String = "("

        If txt_x.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "x=" + txt_x.Text
            Else
                myCode += ", x=" + txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "y=" + txt_y.Text
            Else
                myCode += ", y=" + txt_y.Text
            End If
        End If

        If txt_box_ratio.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "box.ratio=" + txt_box_ratio.Text
            Else
                myCode += ", box.ratio=" + txt_box_ratio.Text
            End If
        End If

        If txt_box_width.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "box.width=" + txt_box_width.Text
            Else
                myCode += ", box.width=" + txt_box_width.Text
            End If
        End If

        ' Index 0 counts as unset and adds nothing; 1 maps to FALSE and 2 to TRUE, so the combo
        ' box items have to stay in that order, and any index above 2 also adds nothing.
        If cb_horizontal.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    myCode += "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    myCode += "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    myCode += ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    myCode += ", horizontal=TRUE"
                End If
            End If
        End If

        If txt_pch.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "pch=" + txt_pch.Text
            Else
                myCode += ", pch=" + txt_pch.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "col=" + txt_col.Text
            Else
                myCode += ", col=" + txt_col.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "alpha=" + txt_alpha.Text
            Else
                myCode += ", alpha=" + txt_alpha.Text
            End If
        End If

        If txt_cex.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "cex=" + txt_cex.Text
            Else
                myCode += ", cex=" + txt_cex.Text
            End If
        End If

        If txt_font.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "font=" + txt_font.Text
            Else
                myCode += ", font=" + txt_font.Text
            End If
        End If

        If txt_fontfamily.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "fontfamily=" + txt_fontfamily.Text
            Else
                myCode += ", fontfamily=" + txt_fontfamily.Text
            End If
        End If

        If txt_fontface.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "fontface=" + txt_fontface.Text
            Else
                myCode += ", fontface=" + txt_fontface.Text
            End If
        End If

        If txt_fill.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "fill=" + txt_fill.Text
            Else
                myCode += ", fill=" + txt_fill.Text
            End If
        End If

        ' Same three-state mapping as cb_horizontal: 0 skips, 1 gives FALSE, 2 gives TRUE.
        If cb_varwidth.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_varwidth.SelectedIndex = 1 Then
                    myCode += "varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    myCode += "varwidth=TRUE"
                End If
            Else
                If cb_varwidth.SelectedIndex = 1 Then
                    myCode += ", varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    myCode += ", varwidth=TRUE"
                End If
            End If
        End If

        ' Same three-state mapping again; the chosen notch value has no effect on whether
        ' notch.frac is emitted below.
        If cb_notch.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_notch.SelectedIndex = 1 Then
                    myCode += "notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    myCode += "notch=TRUE"
                End If
            Else
                If cb_notch.SelectedIndex = 1 Then
                    myCode += ", notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    myCode += ", notch=TRUE"
                End If
            End If
        End If

        ' Added whenever the text box is filled, independent of the cb_notch selection.
        If txt_notch_frac.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "notch.frac=" + txt_notch_frac.Text
            Else
                myCode += ", notch.frac=" + txt_notch_frac.Text
            End If
        End If

        If txt_levels_fos.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "levels.fos=" + txt_levels_fos.Text
            Else
                myCode += ", levels.fos=" + txt_levels_fos.Text
            End If
        End If

        ' Append order fixes argument order in the output, but every pair is named, so R matches
        ' them by name and the order does not change the meaning.
        If txt_stats.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "stats=" + txt_stats.Text
            Else
                myCode += ", stats=" + txt_stats.Text
            End If
        End If

        If txt_coef.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "coef=" + txt_coef.Text
            Else
                myCode += ", coef=" + txt_coef.Text
            End If
        End If

        ' Same three-state mapping as the other combo boxes: 0 skips, 1 gives FALSE, 2 gives TRUE.
        If cb_do_out.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_do_out.SelectedIndex = 1 Then
                    myCode += "do.out=FALSE"
                ElseIf cb_do_out.SelectedIndex = 2 Then
                    myCode += "do.out=TRUE"
                End If
            Else
                If cb_do_out.SelectedIndex = 1 Then
                    myCode += ", do.out=FALSE"
                ElseIf cb_do_out.SelectedIndex = 2 Then
                    myCode += ", do.out=TRUE"
                End If
            End If
        End If

        If txt_identifier.Text <> "" Then
            If myCode.Length = 1 Then
                myCode += "identifier=" + txt_identifier.Text
            Else
                myCode += ", identifier=" + txt_identifier.Text
            End If
        End If

        ' With no field filled the result is "()", and IsApply is still set True, so an empty
        ' argument list counts as applied.
        ReturnCode = myCode + ")"
        IsApply = True
        ' Both output fields are set before closing, so they are ready for whoever opened the
        ' dialog as soon as it closes.
        Close()
    End Sub
End Class
