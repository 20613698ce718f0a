' Builds an argument list for a points call in the graphics package from the dialog fields and
' hands it back through ReturnCode and IsApply when the window closes. Arguments are added in a
' fixed order (x, y, type, pch, col, bg, cex, lwd). Each one is added only when its text box is
' filled or its combo box is past index 0.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports System.Windows

Public Class graphics_points

    ''' <summary>
    ''' Becomes True only after Button2_Click has filled ReturnCode; Escape and Button1 leave both
    ''' fields at their initial values.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter behaves like Button2, because the handler never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim my_main_window As MainWindow = Application.Current.MainWindow
            ' F1 opens the points help page in the graphics package through the main window's
            ' myRHelp.
            my_main_window.myRHelp.GetFunctionHelpOut("graphics", "points")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad = True Then
            ' The height is capped at 500 on the first load only, and switching to Manual first
            ' keeps the window from sizing back to its content.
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

        ' While r is still "(" (Length 1), no argument has been written, so the next one goes in
        ' without a leading ", ".
        Dim r As String = "("
        ' x always comes first and unnamed, so it never needs a separator.
        If txt_x.Text <> "" Then r &= txt_x.Text
        If txt_y.Text <> "" Then
            If r.Length = 1 Then
                r &= "y=" & txt_y.Text
            Else
                r &= ", y=" & txt_y.Text
            End If
        End If
        ' Index 0 means no type; indexes 1 to 9 map in order to p, l, b, c, o, s, S, h, n, each
        ' written as a quoted string, so index 3 yields type="b".
        If cb_type.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    r &= "type=""p"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    r &= "type=""l"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    r &= "type=""b"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    r &= "type=""c"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    r &= "type=""o"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    r &= "type=""s"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    r &= "type=""S"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    r &= "type=""h"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    r &= "type=""n"""
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    r &= ", type=""p"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    r &= ", type=""l"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    r &= ", type=""b"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    r &= ", type=""c"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    r &= ", type=""o"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    r &= ", type=""s"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    r &= ", type=""S"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    r &= ", type=""h"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    r &= ", type=""n"""
                End If
            End If
        End If
        ' pch and the fields after it are inserted exactly as typed, with no quoting or checks.
        If txt_pch.Text <> "" Then
            If r.Length = 1 Then
                r &= "pch=" & txt_pch.Text
            Else
                r &= ", pch=" & txt_pch.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If r.Length = 1 Then
                r &= "col=" & txt_col.Text
            Else
                r &= ", col=" & txt_col.Text
            End If
        End If
        If txt_bg.Text <> "" Then
            If r.Length = 1 Then
                r &= "bg=" & txt_bg.Text
            Else
                r &= ", bg=" & txt_bg.Text
            End If
        End If
        If txt_cex.Text <> "" Then
            If r.Length = 1 Then
                r &= "cex=" & txt_cex.Text
            Else
                r &= ", cex=" & txt_cex.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If r.Length = 1 Then
                r &= "lwd=" & txt_lwd.Text
            Else
                r &= ", lwd=" & txt_lwd.Text
            End If
        End If
        ' For x "1:5", type index 2 and col "2", the result is "(1:5, type="l", col=2)".
        ReturnCode = r & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
