' Builds an argument list for a polygon call in the graphics package from the dialog's text boxes
' and combo boxes, then closes the window. Each filled field adds one argument to a string that
' starts as "(" and gets a closing ")" at the end. The caller reads IsApply and ReturnCode once
' the window has closed.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports System.Windows

Public Class graphics_polygon

    ''' <summary>
    ''' Set to True only by Button2_Click, so the caller can tell an applied dialog from a cancelled
    ''' one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty on cancel; otherwise holds text such as "(1:3, y=c(1,4,2), col=2)".
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Limits the height cap in my_Loaded to the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter takes the same path as clicking Button2; the handler never reads its
            ' arguments, so Nothing can be passed.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' F1 casts the application's main window to MainWindow and asks its myRHelp for the
            ' polygon help page in the graphics package.
            Dim my_main_window As MainWindow = Application.Current.MainWindow
            my_main_window.myRHelp.GetFunctionHelpOut("graphics", "polygon")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad = True Then
            ' Switching SizeToContent to Manual before fixing the height keeps the window from
            ' sizing itself back to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

            FirstLoad = False
        End If
    End Sub
    ''' <summary>
    ''' Cancel closes with IsApply still False and ReturnCode still empty.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' Because r starts as "(", r.Length = 1 means no argument has been written yet, which
        ' decides whether the next one needs a ", " separator.
        Dim r As String = "("
        ' x goes in unnamed as the first positional argument, and both branches append the same
        ' text.
        If txt_x.Text <> "" Then
            If r.Length = 1 Then
                r &= txt_x.Text
            Else
                r &= txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If r.Length = 1 Then
                r &= "y=" & txt_y.Text
            Else
                r &= ", y=" & txt_y.Text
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
        ' Index 0 leaves lty out, and index n from 1 to 7 writes lty=n-1, so index 3 gives lty=2.
        If cb_lty.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then
                    r &= "lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    r &= "lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    r &= "lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    r &= "lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    r &= "lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    r &= "lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    r &= "lty=" & 6
                End If
            Else
                If cb_lty.SelectedIndex = 1 Then
                    r &= ", lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    r &= ", lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    r &= ", lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    r &= ", lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    r &= ", lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    r &= ", lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    r &= ", lty=" & 6
                End If
            End If
        End If
        ' Index 1 writes fillOddEven=FALSE, index 2 writes TRUE, and index 0 leaves the argument
        ' out.
        If cb_fillOddEven.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_fillOddEven.SelectedIndex = 1 Then
                    r &= "fillOddEven=FALSE"
                ElseIf cb_fillOddEven.SelectedIndex = 2 Then
                    r &= "fillOddEven=TRUE"
                End If
            Else
                If cb_fillOddEven.SelectedIndex = 1 Then
                    r &= ", fillOddEven=FALSE"
                ElseIf cb_fillOddEven.SelectedIndex = 2 Then
                    r &= ", fillOddEven=TRUE"
                End If
            End If
        End If
        ' Field text is copied verbatim, so it must already be valid expression text; with every
        ' field empty the result is "()".
        ReturnCode = r & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
