' Dialog that builds an R argument string for grDevices dev.print. Enter applies like Button2,
' Escape and Button1 close without applying, and F1 opens the dev.print help through the main
' window. Applying sets ReturnCode and isApply before closing, so a cancelled dialog leaves
' isApply False.
Imports System.Windows

Public Class grDevices_dev_print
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
            wnd.myRHelp.GetFunctionHelpOut("grDevices", "dev.print")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Runs once, after the first layout gives a real height; manual sizing keeps the 500 cap.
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
        Dim code As String = "("

        If txt_device.Text <> "" Then
            code &= "device=" & txt_device.Text
        End If
        If txt_args.Text <> "" Then
            ' Length 1 means only "(" is present, so no comma is added; args alone give e.g.
            ' (file="a.pdf").
            If code.Length = 1 Then
                code &= txt_args.Text
            Else
                code &= ", " & txt_args.Text
            End If
        End If
        ReturnCode = code & ")"
        isApply = True
        Me.Close()
    End Sub

End Class
