' Dialog that collects r, g, b and maxColorValue for R's grDevices rgb2hsv and returns them as a
' parenthesised argument list. Apply, through Button2 or Enter, fills ReturnCode, sets isApply and
' closes. Cancel, through Button1 or Escape, closes without either, and F1 requests the rgb2hsv
' help.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Public Class grDevices_rgb2hsv
    Public isApply As Boolean = False
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
            Exit Sub
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
            Exit Sub
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "rgb2hsv")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Only a window taller than 500 on its first load is shrunk; a shorter one keeps its
            ' content size.
            If Me.ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub


    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim temp As String = "("
        ' Blank boxes are skipped, and the length-1 test puts a comma before every argument but
        ' the first. For example, r=1 and b=0.5 give (r=1, b=0.5).
        If Not txt_r.Text = "" Then
            temp &= "r=" & txt_r.Text
        End If
        If Not txt_g.Text = "" Then
            If temp.Length = 1 Then
                temp &= "g=" & txt_g.Text
            Else
                temp &= ", g=" & txt_g.Text
            End If
        End If
        If Not txt_b.Text = "" Then
            If temp.Length = 1 Then
                temp &= "b=" & txt_b.Text
            Else
                temp &= ", b=" & txt_b.Text
            End If
        End If
        If Not txt_maxColorValue.Text = "" Then
            If temp.Length = 1 Then
                temp &= "maxColorValue=" & txt_maxColorValue.Text
            Else
                temp &= ", maxColorValue=" & txt_maxColorValue.Text
            End If
        End If
        ' The text boxes' contents are copied as typed, so R sees exactly what the user entered.
        ReturnCode = temp & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
