' Builds an argument list for the R graphics function segments from the dialog's text boxes and
' line-type combo box, and hands it back through the public fields. The Apply path (Button2 or the
' Return key) wraps the pieces in parentheses, stores them in ReturnCode, sets IsApply and closes
' the window. Escape and Button1 close the window without touching either field. F1 asks the main
' window's help helper for the graphics/segments page.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_segments
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so an applied dialog can be told apart
    ''' from a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes sure the height cap in my_Loaded is applied only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Reuses the Apply handler with null arguments, which is fine because it never reads
            ' sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("graphics", "segments")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Turning off content sizing first lets the fixed 500 height limit a tall window
            ' instead of its content size.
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
        Dim s As String = "("

        ' x0 is passed by position, y0 too when x0 is given, and every later field as name=value.
        ' Text is inserted exactly as typed, so R strings need their own quotes.
        If txt_x0.Text <> "" Then s &= txt_x0.Text
        If txt_y0.Text <> "" Then
            ' A length of 1 means only "(" is in the buffer, so no argument came before; y0 is
            ' then named, because it is no longer in the second position.
            If s.Length = 1 Then
                s &= "y0=" & txt_y0.Text
            Else
                s &= ", " & txt_y0.Text
            End If
        End If
        If txt_x1.Text <> "" Then
            If s.Length = 1 Then
                s &= "x1=" & txt_x1.Text
            Else
                s &= ", x1=" & txt_x1.Text
            End If
        End If
        If txt_y1.Text <> "" Then
            If s.Length = 1 Then
                s &= "y1=" & txt_y1.Text
            Else
                s &= ", y1=" & txt_y1.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If
        ' Index 0 leaves lty out, and indexes 1 to 7 write lty as index minus one, so index 3
        ' gives "lty=2".
        If cb_lty.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then : s &= "lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then : s &= "lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then : s &= "lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then : s &= "lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then : s &= "lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then : s &= "lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then : s &= "lty=" & 6
                End If
            Else
                If cb_lty.SelectedIndex = 1 Then : s &= ", lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then : s &= ", lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then : s &= ", lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then : s &= ", lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then : s &= ", lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then : s &= ", lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then : s &= ", lty=" & 6
                End If
            End If
        End If
        If txt_lwd.Text <> "" Then
            If s.Length = 1 Then
                s &= "lwd=" & txt_lwd.Text
            Else
                s &= ", lwd=" & txt_lwd.Text
            End If
        End If
        ' With x0 "0", y0 "0", x1 "1" and lwd "2", the result is "(0, 0, x1=1, lwd=2)"; with every
        ' field empty it is "()".
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
