' Dialog that assembles the argument list for grDevices gray.colors from four text boxes, n,
' start, end and gamma, always emitted in that order. Enter applies, Escape or Button1 cancels,
' and F1 shows the gray.colors help through the main window. Applying puts the string in
' ReturnCode and sets isApply before closing.
Imports System.Windows

Public Class grDevices_gray_colors
    Public isApply As Boolean = False
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim wnd As MainWindow = Application.Current.MainWindow
            wnd.myRHelp.GetFunctionHelpOut("grDevices", "gray.colors")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then 'first Load we have act Height
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Every box is optional and its text is inserted exactly as typed; with all four empty the
        ' result is ().
        Dim code As String = "("

        If txt_n.Text <> "" Then
            code &= "n=" & txt_n.Text
        End If
        If txt_start.Text <> "" Then
            ' A length of 1 means only "(" so far, so this argument needs no leading comma.
            If code.Length = 1 Then
                code &= "start=" & txt_start.Text
            Else
                code &= ", start=" & txt_start.Text
            End If
        End If
        If txt_end.Text <> "" Then
            If code.Length = 1 Then
                code &= "end=" & txt_end.Text
            Else
                code &= ", end=" & txt_end.Text
            End If
        End If
        If txt_gamma.Text <> "" Then
            ' Example: n=5 and gamma=2.2 with start and end empty give (n=5, gamma=2.2).
            If code.Length = 1 Then
                code &= "gamma=" & txt_gamma.Text
            Else
                code &= ", gamma=" & txt_gamma.Text
            End If
        End If

        ReturnCode = code & ")"
        isApply = True
        Me.Close()
    End Sub

End Class
