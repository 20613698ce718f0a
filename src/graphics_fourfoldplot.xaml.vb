' Dialog window that collects arguments for an R fourfoldplot call and returns them as a
' parenthesised argument string in ReturnCode. IsApply becomes True only when Button2_Click
' finishes. Key handling, the Button1 close and the one-time 500 height cap work as in
' graphics_filled_contour, and F1 asks the main window's help object for the fourfoldplot topic.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class graphics_fourfoldplot
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Enter reuses the Button2 handler and passes no sender or event args.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim parent As MainWindow = System.Windows.Application.Current.MainWindow
            parent.myRHelp.GetFunctionHelpOut("graphics", "fourfoldplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Caps tall content at 500 on the first load only, by switching to manual sizing.
            If Me.ActualHeight > 500 Then Me.SizeToContent = Windows.SizeToContent.Manual : Me.Height = 500
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' The x text is appended without an "x=" prefix, which makes it the first positional
        ' argument, so it must stay ahead of the named ones. With x "tab" and std index 2, the
        ' result is "(tab, std=TRUE)". With x empty and color "c", the result is "(color=c)",
        ' because the length test still sees only "(".
        Dim myAns As String = "("
        If txt_x.Text <> "" Then 'THIS ONE NEED TO BE FIRST, the x-variable
            myAns += txt_x.Text
        End If
        If txt_color.Text <> "" Then If myAns.Length = 1 Then myAns += "color=" + txt_color.Text Else myAns += ", color=" + txt_color.Text
        If txt_conf_level.Text <> "" Then If myAns.Length = 1 Then myAns += "conf.level=" + txt_conf_level.Text Else myAns += ", conf.level=" + txt_conf_level.Text
        ' Index 0 leaves std out, index 1 writes std=FALSE and index 2 writes std=TRUE.
        If cb_std.SelectedIndex > 0 Then
            If myAns.Length = 1 Then
                If cb_std.SelectedIndex = 1 Then myAns += "std=FALSE" : Else If cb_std.SelectedIndex = 2 Then myAns += "std=TRUE"
            Else
                If cb_std.SelectedIndex = 1 Then
                    myAns += ", std=FALSE"
                Else
                    If cb_std.SelectedIndex = 2 Then
                        myAns += ", std=TRUE"
                    End If
                End If
            End If
        End If
        If txt_margin.Text <> "" Then If myAns.Length = 1 Then myAns += "margin=" + txt_margin.Text Else myAns += ", margin=" + txt_margin.Text
        If txt_space.Text <> "" Then If myAns.Length = 1 Then myAns += "space=" + txt_space.Text Else myAns += ", space=" + txt_space.Text
        If txt_main.Text <> "" Then If myAns.Length = 1 Then myAns += "main=" + txt_main.Text Else myAns += ", main=" + txt_main.Text
        If txt_mfrow.Text <> "" Then If myAns.Length = 1 Then myAns += "mfrow=" + txt_mfrow.Text Else myAns += ", mfrow=" + txt_mfrow.Text
        If txt_mfcol.Text <> "" Then If myAns.Length = 1 Then myAns += "mfcol=" + txt_mfcol.Text Else myAns += ", mfcol=" + txt_mfcol.Text
        ' The closing parenthesis is added only here, so an empty form yields "()".
        ReturnCode = myAns + ")"
        Me.IsApply = True
        Me.Close()

    End Sub
End Class
