' Dialog that builds the text of an R argument list for graphics arrows from its text boxes and
' combo boxes, in the form "(1, 2, x1=3, y1=4, code=2)". Escape closes it, Enter runs the OK
' handler, and F1 opens the R help page for arrows through the main window's help object. The OK
' handler is the only place that writes ReturnCode and sets IsApply, and it does so just before
' closing, so a cancelled dialog leaves both at their initial values.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_arrows

    ''' <summary>
    ''' Set to True only by Button2_Click; every other way of closing leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Ensures the 500-pixel height cap in my_Loaded is applied once, on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If (e.Key = Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Key.Enter) Then
            ' Enter goes through the OK handler, which reads only the controls and not its
            ' arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Key.F1) Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "arrows")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' Switching off SizeToContent first keeps the window from following its content
                ' again, so a form taller than 500 pixels stays at 500.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Arguments are appended in a fixed order, and empty boxes and combo boxes at index 0 are
    ''' skipped. Box text is inserted verbatim, so it must already be valid R. A length of 1 means
    ''' nothing follows "(" yet, so no leading comma is written.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim s As String = "("
        ' x0 is written without a name, and so is y0 when x0 is present, so R matches them by
        ' position. x0 must be added before y0, e.g. 1 and 2 give "(1, 2".
        If txt_x0.Text <> "" Then
            If s.Length = 1 Then
                s = s & txt_x0.Text
            Else
                s = s & ", " & txt_x0.Text
            End If
        End If
        If txt_y0.Text <> "" Then
            ' With x0 empty, y0 opens the list and so carries its name, e.g. y0 of 2 alone gives
            ' "(y0=2".
            If s.Length = 1 Then
                s = s & "y0=" & txt_y0.Text
            Else
                s = s & ", " & txt_y0.Text
            End If
        End If
        ' From x1 on, every argument is named, so leaving x0 or y0 out does not shift later
        ' values.
        If txt_x1.Text <> "" Then
            If s.Length = 1 Then
                s = s & "x1=" & txt_x1.Text
            Else
                s = s & ", x1=" & txt_x1.Text
            End If
        End If
        If txt_y1.Text <> "" Then
            If s.Length = 1 Then
                s = s & "y1=" & txt_y1.Text
            Else
                s = s & ", y1=" & txt_y1.Text
            End If
        End If
        If txt_length.Text <> "" Then
            If s.Length = 1 Then
                s = s & "length=" & txt_length.Text
            Else
                s = s & ", length=" & txt_length.Text
            End If
        End If
        If txt_angle.Text <> "" Then
            If s.Length = 1 Then
                s = s & "angle=" & txt_angle.Text
            Else
                s = s & ", angle=" & txt_angle.Text
            End If
        End If
        ' The code written is the index minus one, e.g. index 3 gives code=2; index 0 leaves code
        ' out.
        If cb_code.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_code.SelectedIndex = 1 Then
                    s = s & "code=0"
                ElseIf cb_code.SelectedIndex = 2 Then
                    s = s & "code=1"
                ElseIf cb_code.SelectedIndex = 3 Then
                    s = s & "code=2"
                ElseIf cb_code.SelectedIndex = 4 Then
                    s = s & "code=3"
                End If
            Else
                If cb_code.SelectedIndex = 1 Then
                    s = s & ", code=0"
                ElseIf cb_code.SelectedIndex = 2 Then
                    s = s & ", code=1"
                ElseIf cb_code.SelectedIndex = 3 Then
                    s = s & ", code=2"
                ElseIf cb_code.SelectedIndex = 4 Then
                    s = s & ", code=3"
                End If
            End If
        End If
        If txt_col.Text <> "" Then
            If s.Length = 1 Then
                s = s & "col=" & txt_col.Text
            Else
                s = s & ", col=" & txt_col.Text
            End If
        End If
        ' Line type follows the same rule: the index minus one, so index 1 gives lty=0 and index 7
        ' gives lty=6; index 0 adds nothing.
        If cb_lty.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then
                    s = s & "lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    s = s & "lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    s = s & "lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    s = s & "lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    s = s & "lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    s = s & "lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    s = s & "lty=" & 6
                End If
            Else
                If cb_lty.SelectedIndex = 1 Then
                    s = s & ", lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2 Then
                    s = s & ", lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3 Then
                    s = s & ", lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4 Then
                    s = s & ", lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5 Then
                    s = s & ", lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6 Then
                    s = s & ", lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7 Then
                    s = s & ", lty=" & 6
                End If
            End If
        End If


        ' lwd is the last optional argument; nothing is appended after it except the closing
        ' parenthesis.
        If txt_lwd.Text <> "" Then
            If s.Length = 1 Then
                s = s & "lwd=" & txt_lwd.Text
            Else
                s = s & ", lwd=" & txt_lwd.Text
            End If
        End If

        ' With only x0=1 and y0=2 filled in, this stores "(1, 2)".
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()
    End Sub


End Class
