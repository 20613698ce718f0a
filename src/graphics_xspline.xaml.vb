' Runs a modal dialog for the "graphics" package's "xspline" function and builds its argument list
' from the form fields. Button2_Click, also triggered by Enter, writes x first as an unnamed
' positional value. It then appends y, shape, open, repEnds, draw, border, col and lty as
' name=value pairs, leaving out any that are blank or at combo index 0. The joined text goes into
' ReturnCode, IsApply is set to True and the window closes. Escape and Button1 close it with
' IsApply still False and ReturnCode still empty. F1 opens help through the main window's help
' object.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Threading

Public Class graphics_xspline
    Public IsApply As Boolean = False               'Flag indicating the OK button is clicked
    Public ReturnCode As String = ""                'Return code when dialog is closed
    ''' <summary>
    ''' Keeps the height cap in my_Loaded to the first Loaded event only.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' The handler ignores sender and e, so Nothing is enough here.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "xspline")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Windows taller than 500 pixels are switched to manual sizing and fixed at 500 so
            ' their content no longer drives the height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        'Form the command
        Dim tmp_string As String = "("

        'x
        If txt_x.Text <> "" Then
            ' x is written without a name so it fills the first positional argument. If x is
            ' blank, the string stays "(" and the next field is written without a leading comma.
            ' For example, x "1:3" and y "c(0,1,0)" give "(1:3, y=c(0,1,0))".
            tmp_string &= txt_x.Text
        End If

        'y=...
        If txt_y.Text <> "" Then
            ' The length test depends on "(" being the only character so far, which also covers
            ' the case where x was blank.
            If tmp_string.Length = 1 Then
                tmp_string &= "y=" & txt_y.Text
            Else
                tmp_string &= ", y=" & txt_y.Text
            End If
        End If

        'shape=...
        If txt_shape.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string &= "shape=" & txt_shape.Text
            Else
                tmp_string &= ", shape=" & txt_shape.Text
            End If
        End If

        'open=...
        If cb_open.SelectedIndex > 0 Then
            ' The combo index is turned into a number rather than a logical word: index 1 writes 0
            ' and index 2 writes 1. Index 0 leaves the argument out.
            If tmp_string.Length = 1 Then
                If cb_open.SelectedIndex = 1 Then
                    tmp_string &= "open=" & 0
                ElseIf cb_open.SelectedIndex = 2 Then
                    tmp_string &= "open=" & 1
                End If
            Else
                If cb_open.SelectedIndex = 1 Then
                    tmp_string &= ", open=" & 0
                ElseIf cb_open.SelectedIndex = 2 Then
                    tmp_string &= ", open=" & 1
                End If
            End If
        End If

        'repEnds=...
        If cb_repEnds.SelectedIndex > 0 Then
            ' Uses the same index mapping as open: 1 gives 0 and 2 gives 1.
            If tmp_string.Length = 1 Then
                If cb_repEnds.SelectedIndex = 1 Then
                    tmp_string &= "repEnds=" & 0
                ElseIf cb_repEnds.SelectedIndex = 2 Then
                    tmp_string &= "repEnds=" & 1
                End If
            Else
                If cb_repEnds.SelectedIndex = 1 Then
                    tmp_string &= ", repEnds=" & 0
                ElseIf cb_repEnds.SelectedIndex = 2 Then
                    tmp_string &= ", repEnds=" & 1
                End If
            End If
        End If


        'draw=...
        If cb_draw.SelectedIndex > 0 Then
            ' Uses the same mapping again, so index 2 adds "draw=1".
            If tmp_string.Length = 1 Then
                If cb_draw.SelectedIndex = 1 Then
                    tmp_string &= "draw=" & 0
                ElseIf cb_draw.SelectedIndex = 2 Then
                    tmp_string &= "draw=" & 1
                End If
            Else
                If cb_draw.SelectedIndex = 1 Then
                    tmp_string &= ", draw=" & 0
                ElseIf cb_draw.SelectedIndex = 2 Then
                    tmp_string &= ", draw=" & 1
                End If
            End If
        End If

        'border=...
        If txt_border.Text <> "" Then
            ' border and col are copied as typed, with no quoting added.
            If tmp_string.Length = 1 Then
                tmp_string &= "border=" & txt_border.Text
            Else
                tmp_string &= ", border=" & txt_border.Text
            End If
        End If

        'col=...
        If txt_col.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string &= "col=" & txt_col.Text
            Else
                tmp_string &= ", col=" & txt_col.Text
            End If
        End If

        'lty=...
        If cb_lty.SelectedIndex > 0 Then
            ' Each index from 1 to 7 writes the value one lower, so index 3 gives "lty=2". An
            ' index above 7 passes the outer test but adds nothing.
            If tmp_string.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then
                    tmp_string &= "lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    tmp_string &= "lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    tmp_string &= "lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    tmp_string &= "lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    tmp_string &= "lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    tmp_string &= "lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    tmp_string &= "lty=" & 6
                End If
            Else
                If cb_lty.SelectedIndex = 1 Then
                    tmp_string &= ", lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    tmp_string &= ", lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    tmp_string &= ", lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    tmp_string &= ", lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    tmp_string &= ", lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    tmp_string &= ", lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    tmp_string &= ", lty=" & 6
                End If
            End If
        End If

        ' The closing parenthesis is always added here. For example, x "pts" with draw at index 1
        ' and nothing else set gives "(pts, draw=0)".
        ReturnCode = tmp_string & ")"
        IsApply = True
        'Close the window
        Me.Close()
    End Sub
End Class
