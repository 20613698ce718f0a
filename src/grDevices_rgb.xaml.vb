' Dialog that builds an argument list for R's grDevices rgb from its text boxes. Confirming with
' Button2 or Enter joins every non-blank box as name=text, in a fixed order, into ReturnCode and
' sets isApply before closing. Button1 and Escape close with isApply still False, and F1 opens the
' main window's help for rgb.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Public Class grDevices_rgb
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
            ' The assignment relies on Application.Current.MainWindow being the program's
            ' MainWindow type.
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "rgb")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent is switched to Manual before Height is set, so the 500 cap is not
                ' replaced by content sizing.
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
        ' Box text goes in verbatim with no quoting or checking, so a string for names needs its
        ' own quotes. For example, red=255, blue=0 and maxColorValue=255 with the rest blank give
        ' (red=255, blue=0, maxColorValue=255).
        If Not txt_red.Text = "" Then
            temp &= "red=" & txt_red.Text
        End If
        If Not txt_green.Text = "" Then
            If temp.Length = 1 Then
                temp &= "green=" & txt_green.Text
            Else
                temp &= ", green=" & txt_green.Text
            End If
        End If
        If Not txt_blue.Text = "" Then
            If temp.Length = 1 Then
                temp &= "blue=" & txt_blue.Text
            Else
                temp &= ", blue=" & txt_blue.Text
            End If
        End If
        If Not txt_alpha.Text = "" Then
            If temp.Length = 1 Then
                temp &= "alpha=" & txt_alpha.Text
            Else
                temp &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If Not txt_names.Text = "" Then
            If temp.Length = 1 Then
                temp &= "names=" & txt_names.Text
            Else
                temp &= ", names=" & txt_names.Text
            End If
        End If
        If Not txt_maxColorValue.Text = "" Then
            If temp.Length = 1 Then
                temp &= "maxColorValue=" & txt_maxColorValue.Text
            Else
                temp &= ", maxColorValue=" & txt_maxColorValue.Text
            End If
        End If
        ' The closing parenthesis is added even when no box was filled, which yields ().
        ReturnCode = temp & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
