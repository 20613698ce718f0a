' Dialog that turns the values typed or chosen in its controls into the text of an R argument list
' for graphics abline, such as "(a=0, b=1, col=2)". Escape, Enter and F1 act as cancel, OK and the
' R help page for abline. Only the OK path fills ReturnCode and sets IsApply before closing, so a
' cancelled dialog leaves both at their initial values.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_abline

    ''' <summary>
    ''' Becomes True only in Button2_Click; closing by Escape, Button1 or the title bar leaves it
    ''' False.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Lets the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If (e.Key = Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Key.Enter) Then
            ' The OK handler ignores its sender and event arguments, so passing Nothing runs
            ' exactly what a click on Button2 runs.
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Key.F1) Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "abline")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' A window sized to its content follows that content, so SizeToContent is switched
                ' to Manual before the height is fixed; a form 640 pixels tall, for example, is
                ' cut to 500.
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
    ''' Appends each argument in a fixed order, skipping empty text boxes and combo boxes at index
    ''' 0. Text is copied verbatim with no quoting or checks, so each box must already hold valid R,
    ''' e.g. a colour name typed with its quotes. a=0 and b=1 alone give "(a=0, b=1)"; all empty
    ''' gives "()".
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim s As String = "("
        If txt_a.Text <> "" Then
            ' A length of 1 means only "(" is present, so the first argument gets no leading
            ' comma; every later block repeats this test.
            If s.Length = 1 Then
                s = s & "a=" & txt_a.Text
            Else
                s = s & ", a=" & txt_a.Text
            End If
        End If
        If txt_b.Text <> "" Then
            If s.Length = 1 Then
                s = s & "b=" & txt_b.Text
            Else
                s = s & ", b=" & txt_b.Text
            End If
        End If
        If txt_h.Text <> "" Then
            If s.Length = 1 Then
                s = s & "h=" & txt_h.Text
            Else
                s = s & ", h=" & txt_h.Text
            End If
        End If
        If txt_v.Text <> "" Then
            If s.Length = 1 Then
                s = s & "v=" & txt_v.Text
            Else
                s = s & ", v=" & txt_v.Text
            End If
        End If
        If txt_reg.Text <> "" Then
            If s.Length = 1 Then
                s = s & "reg=" & txt_reg.Text
            Else
                s = s & ", reg=" & txt_reg.Text
            End If
        End If
        If txt_coef.Text <> "" Then
            If s.Length = 1 Then
                s = s & "coef=" & txt_coef.Text
            Else
                s = s & ", coef=" & txt_coef.Text
            End If
        End If
        ' Index 0 leaves untf out; 1 writes FALSE and 2 writes TRUE.
        If cb_untf.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_untf.SelectedIndex = 1 Then
                    s = s & "untf=FALSE"
                ElseIf cb_untf.SelectedIndex = 2 Then
                    s = s & "untf=TRUE"
                End If
            Else
                If cb_untf.SelectedIndex = 1 Then
                    s = s & ", untf=FALSE"
                ElseIf cb_untf.SelectedIndex = 2 Then
                    s = s & ", untf=TRUE"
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
        ' The written line type is the index minus one, e.g. index 3 gives lty=2; index 0 adds
        ' nothing.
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


        If txt_lwd.Text <> "" Then
            If s.Length = 1 Then
                s = s & "lwd=" & txt_lwd.Text
            Else
                s = s & ", lwd=" & txt_lwd.Text
            End If
        End If

        ' The result fields are set only here, just before the window closes.
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()
    End Sub


End Class
