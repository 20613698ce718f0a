' Collects optional arguments for a lattice panel.rug call and turns them into one argument string
' in parentheses, which the caller reads back from public fields once the window closes. The
' caller should check IsApply before using ReturnCode, because only the apply path sets them. The
' Enter key and Button2 both run the same builder. Escape and Button1 just close the window, so
' IsApply stays False. F1 asks the main window's help helper for the panel.rug topic.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Shapes

Public Class lattice_panel_rug
    Inherits Window

    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so the caller can tell a cancel from an
    ''' apply.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, for example "(x=a, col=2)". It stays empty if the dialog
    ''' was cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only once, even if Loaded fires again.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Handled at window level, so these keys work whichever control has focus.
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing is harmless here because the click handler never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Casts the application's main window to MainWindow to reach its help helper.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.rug")
        End If
    End Sub

    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Turning off content sizing first lets the 500 cap hold, so a tall form shows at that
            ' height instead of growing back to fit its content.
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
        ' cmd starts as "(", so Length = 1 means no argument has been added yet, and each block
        ' uses this test to decide whether to put ", " first. For example, x "a" and col "2" give
        ' "(x=a, col=2)", and all fields empty give "()".
        Dim cmd As String = "("

        ' The field text goes in as typed, with no quoting or checks, so the user must enter valid
        ' expressions, such as quoted strings where text is meant.
        If Not txt_x.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "x=" + txt_x.Text
            Else
                cmd += ", x=" + txt_x.Text
            End If
        End If

        If Not txt_y.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "y=" + txt_y.Text
            Else
                cmd += ", y=" + txt_y.Text
            End If
        End If

        ' Index 0 leaves regular out, 1 writes FALSE and 2 writes TRUE. Any other index adds
        ' nothing.
        If cb_regular.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_regular.SelectedIndex = 1 Then
                    cmd += "regular=" + "FALSE"
                ElseIf cb_regular.SelectedIndex = 2 Then
                    cmd += "regular=" + "TRUE"
                End If
            Else
                If cb_regular.SelectedIndex = 1 Then
                    cmd += ", regular=" + "FALSE"
                ElseIf cb_regular.SelectedIndex = 2 Then
                    cmd += ", regular=" + "TRUE"
                End If
            End If
        End If

        ' Arguments come out in the order of these blocks, not the order the user filled the
        ' fields.
        If Not txt_start.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "start=" + txt_start.Text
            Else
                cmd += ", start=" + txt_start.Text
            End If
        End If

        If Not txt_end.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "end=" + txt_end.Text
            Else
                cmd += ", end=" + txt_end.Text
            End If
        End If
        If Not txt_x_units.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "x.units=" + txt_x_units.Text
            Else
                cmd += ", x.units=" + txt_x_units.Text
            End If
        End If

        If Not txt_y_units.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "y.units=" + txt_y_units.Text
            Else
                cmd += ", y.units=" + txt_y_units.Text
            End If
        End If

        If Not txt_col.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "col=" + txt_col.Text
            Else
                cmd += ", col=" + txt_col.Text
            End If
        End If

        If Not txt_col_line.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "col.line=" + txt_col_line.Text
            Else
                cmd += ", col.line=" + txt_col_line.Text
            End If
        End If
        If Not txt_lty.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "lty=" + txt_lty.Text
            Else
                cmd += ", lty=" + txt_lty.Text
            End If
        End If
        If Not txt_lwd.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "lwd=" + txt_lwd.Text
            Else
                cmd += ", lwd=" + txt_lwd.Text
            End If
        End If
        If Not txt_alpha.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "alpha=" + txt_alpha.Text
            Else
                cmd += ", alpha=" + txt_alpha.Text
            End If
        End If
        If Not txt_identifier.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "identifier=" + txt_identifier.Text
            Else
                cmd += ", identifier=" + txt_identifier.Text
            End If
        End If

        ' IsApply is set before Close so the caller sees it as soon as the window is gone.
        ReturnCode = cmd + ")"
        IsApply = True
        Close()
    End Sub

End Class
