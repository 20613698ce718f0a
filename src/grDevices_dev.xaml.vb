' Lets the user choose the native option from a combo box and returns "()" or a one-argument list
' in ReturnCode. F1 opens help for dev.capture. The Return key and Button2 both set isApply before
' closing.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_dev

    Public isApply As Boolean = False
    Public ReturnCode As String

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            ' The help topic is dev.capture, not the class name.
            f.myRHelp.GetFunctionHelpOut("grDevices", "dev.capture")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Caps the first-shown height at 500 by turning off content sizing. FirstLoad stops
            ' later Loaded events from repeating this.
            Dim HeightDiff As Double = Me.ActualHeight - 500
            If HeightDiff > 0 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim readyCode As String = "("

        ' Index 0 adds nothing, which leaves "()". Index 1 writes native="FALSE" and index 2
        ' writes native="TRUE", each with the value inside quotes.
        If cb_native.SelectedIndex = 1 Then
            readyCode &= "native=""FALSE"""
        ElseIf cb_native.SelectedIndex = 2 Then
            readyCode &= "native=""TRUE"""
        End If

        ReturnCode = readyCode & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
