' Code-behind for a dialog that builds the argument list for R's graphics::pie call from its text
' boxes and a combo box. Apply (Button2, also reached with Enter) joins the filled-in fields into
' a parenthesized string, stores it in ReturnCode, sets IsApply and closes. Cancel (Button1) or
' Escape closes without touching either field, so callers should read ReturnCode only when IsApply
' is True. F1 opens the pie help through the main window.
Imports System.Windows

Public Class graphics_pie
    ''' <summary>
    ''' Set True only by Button2_Click, right before the window closes; every other close path
    ''' leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire more than once, so this flag limits the height cap to the first time.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Calls the apply handler directly with Nothing for sender and args, which works
            ' because the handler reads neither.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' The main window is expected to be a MainWindow, and its myRHelp member shows help
            ' for the package and function names passed.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "pie")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight holds the content-sized height after layout. Switching to Manual stops
            ' content sizing from overriding the 500 pixel cap.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Because out starts as "(", a length of 1 means no argument has been added yet. Each
        ' later field checks this to decide whether it needs a leading ", ".
        Dim out As String = "("

        ' x is added positionally with no name, so it is always the first argument when present.
        If txt_x.Text <> "" Then
            out &= txt_x.Text
        End If

        ' Field text is pasted verbatim as R code. The user must type any quotes, e.g. entering
        ' "A","B" gives labels="A","B".
        If txt_labels.Text <> "" Then
            If out.Length = 1 Then
                out &= "labels=" & txt_labels.Text
            Else
                out &= ", labels=" & txt_labels.Text
            End If
        End If

        If txt_edges.Text <> "" Then
            If out.Length = 1 Then
                out &= "edges=" & txt_edges.Text
            Else
                out &= ", edges=" & txt_edges.Text
            End If
        End If

        If txt_radius.Text <> "" Then
            If out.Length = 1 Then
                out &= "radius=" & txt_radius.Text
            Else
                out &= ", radius=" & txt_radius.Text
            End If
        End If

        ' Index 0 leaves clockwise at R's default and is omitted. Index 1 writes FALSE and index 2
        ' writes TRUE.
        If (cb_clockwise.SelectedIndex > 0) Then
            If out.Length = 1 Then
                If cb_clockwise.SelectedIndex = 1 Then
                    out &= "clockwise=FALSE"
                Else
                    If cb_clockwise.SelectedIndex = 2 Then
                        out &= "clockwise=TRUE"
                    End If
                End If
            Else
                If cb_clockwise.SelectedIndex = 1 Then
                    out &= ", clockwise=FALSE"
                Else
                    If cb_clockwise.SelectedIndex = 2 Then
                        out &= ", clockwise=TRUE"
                    End If
                End If
            End If
        End If

        If txt_init_angle.Text <> "" Then
            If out.Length = 1 Then
                out &= "init.angle=" & txt_init_angle.Text
            Else
                out &= ", init.angle=" & txt_init_angle.Text
            End If
        End If

        If txt_density.Text <> "" Then
            If out.Length = 1 Then
                out &= "density=" & txt_density.Text
            Else
                out &= ", density=" & txt_density.Text
            End If
        End If

        If txt_angle.Text <> "" Then
            If out.Length = 1 Then
                out &= "angle=" & txt_angle.Text
            Else
                out &= ", angle=" & txt_angle.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If out.Length = 1 Then
                out &= "col=" & txt_col.Text
            Else
                out &= ", col=" & txt_col.Text
            End If
        End If

        If txt_border.Text <> "" Then
            If out.Length = 1 Then
                out &= "border=" & txt_border.Text
            Else
                out &= ", border=" & txt_border.Text
            End If
        End If

        If txt_lty.Text <> "" Then
            If out.Length = 1 Then
                out &= "lty=" & txt_lty.Text
            Else
                out &= ", lty=" & txt_lty.Text
            End If
        End If

        If txt_main.Text <> "" Then
            If out.Length = 1 Then
                out &= "main=" & txt_main.Text
            Else
                out &= ", main=" & txt_main.Text
            End If
        End If

        ' With every field empty and the combo at index 0, this yields "()". With x "1:3" and
        ' radius "0.5" it yields "(1:3, radius=0.5)".
        ReturnCode = out & ")"
        IsApply = True
        Close()

    End Sub
End Class
