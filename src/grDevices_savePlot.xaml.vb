' Dialog for R's grDevices savePlot that combines a filename box, a type combo box and a device
' box into an argument list. Button2 or Enter builds the list, stores it in ReturnCode, sets
' isApply and closes. Button1 or Escape close without applying, F1 shows the savePlot help, and
' the first Loaded event caps the height at 500.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Public Class grDevices_savePlot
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
            f.myRHelp.GetFunctionHelpOut("grDevices", "savePlot")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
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
        ' filename is inserted verbatim, unlike type, so a path must be typed with its own quotes.
        If Not txt_file.Text = "" Then
            temp &= "filename=" & txt_file.Text
        End If
        ' Index 0 adds no type argument, and indexes 1 to 4 map to png, jpeg, tiff and bmp, each
        ' wrapped in double quotes with Chr(34). Any higher index adds nothing. Both branches
        ' build the same value and differ only by the leading comma.
        If cb_type.SelectedIndex > 0 Then
            If temp.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    temp &= "type=" & Chr(34) & "png" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    temp &= "type=" & Chr(34) & "jpeg" & Chr(34)
                ElseIf cb_type.SelectedIndex = 3 Then
                    temp &= "type=" & Chr(34) & "tiff" & Chr(34)
                ElseIf cb_type.SelectedIndex = 4 Then
                    temp &= "type=" & Chr(34) & "bmp" & Chr(34)
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    temp &= ", type=" & Chr(34) & "png" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    temp &= ", type=" & Chr(34) & "jpeg" & Chr(34)
                ElseIf cb_type.SelectedIndex = 3 Then
                    temp &= ", type=" & Chr(34) & "tiff" & Chr(34)
                ElseIf cb_type.SelectedIndex = 4 Then
                    temp &= ", type=" & Chr(34) & "bmp" & Chr(34)
                End If
            End If
        End If
        ' For example, filename blank, index 2 and device 2 give (type="jpeg", device=2).
        If Not txt_device.Text = "" Then
            If temp.Length = 1 Then
                temp &= "device=" & txt_device.Text
            Else
                temp &= ", device=" & txt_device.Text
            End If
        End If
        ReturnCode = temp & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
