' A dialog that turns its text boxes and combo boxes into an argument list such as "(xleft=1,
' ytop=5, lty=2)". Pressing Enter or Button2 builds that text into ReturnCode, sets IsApply and
' closes the window; Escape or Button1 closes it without doing either. The code that opened the
' dialog reads those two public fields after it closes. F1 asks the main window's help object for
' the "graphics"/"rect" topic.
Imports System.Windows
Public Class graphics_rect
    ''' <summary>
    ''' Stays False unless Button2_Click finishes, so after closing, the caller can tell a cancel
    ''' from an apply.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Keeps its empty starting value on cancel; on apply it always starts with "(" and ends with
    ''' ")".
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event, so a later Loaded does
    ''' not undo a height the user has chosen.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Reuses the apply handler directly; that handler reads neither sender nor e, so
            ' passing Nothing is fine.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Assumes the application's main window is a MainWindow, whose myRHelp field serves
            ' the help request.
            Dim myMainWindown As MainWindow = Application.Current.MainWindow
            myMainWindown.myRHelp.GetFunctionHelpOut("graphics", "rect")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Switches a content-sized window taller than 500 to manual sizing with a fixed 500
            ' height, so long content does not make the dialog overly tall.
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
        ' Length = 1 means only "(" is present and nothing has been added yet, so each field
        ' checks it to decide whether it needs a ", " separator. Field text is inserted exactly as
        ' typed, with no quoting or checking. Example: xleft "1" and col "2" give "(xleft=1,
        ' col=2)".
        Dim tmp As String = "("
        If txt_xleft.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xleft=" & txt_xleft.Text
            Else
                tmp = tmp & ", xleft=" & txt_xleft.Text
            End If
        End If
        If txt_ybottom.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ybottom=" & txt_ybottom.Text
            Else
                tmp = tmp & ", ybottom=" & txt_ybottom.Text
            End If
        End If
        If txt_xright.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xright=" & txt_xright.Text
            Else
                tmp = tmp & ", xright=" & txt_xright.Text
            End If
        End If
        If txt_ytop.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ytop=" & txt_ytop.Text
            Else
                tmp = tmp & ", ytop=" & txt_ytop.Text
            End If
        End If
        If txt_density.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "density=" & txt_density.Text
            Else
                tmp = tmp & ", density=" & txt_density.Text
            End If
        End If
        If txt_angle.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "angle=" & txt_angle.Text
            Else
                tmp = tmp & ", angle=" & txt_angle.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "col=" & txt_col.Text
            Else
                tmp = tmp & ", col=" & txt_col.Text
            End If
        End If
        If txt_border.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "border=" & txt_border.Text
            Else
                tmp = tmp & ", border=" & txt_border.Text
            End If
        End If
        ' Index 0 leaves lty out; indexes 1 to 7 become lty 0 to 6, which is the index minus one.
        ' Example: index 3 gives "lty=2".
        If cb_lty.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then
                    tmp = tmp & "lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    tmp = tmp & "lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    tmp = tmp & "lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    tmp = tmp & "lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    tmp = tmp & "lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    tmp = tmp & "lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    tmp = tmp & "lty=" & 6
                End If
            Else
                If cb_lty.SelectedIndex = 1 Then
                    tmp = tmp & ", lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    tmp = tmp & ", lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    tmp = tmp & ", lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    tmp = tmp & ", lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    tmp = tmp & ", lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    tmp = tmp & ", lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    tmp = tmp & ", lty=" & 6
                End If
            End If
        End If
        If txt_lwd.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "lwd=" & txt_lwd.Text
            Else
                tmp = tmp & ", lwd=" & txt_lwd.Text
            End If
        End If
        ' With every field empty and lty left at index 0, the result is "()".
        ReturnCode = tmp & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
