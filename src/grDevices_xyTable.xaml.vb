' Dialog that builds an argument list for the grDevices xyTable call from three text boxes and
' exposes it through ReturnCode. Enter runs the same path as the OK button, Escape closes without
' applying, and F1 asks the main window's help object for the xyTable page. IsApply and ReturnCode
' change only on the OK path, so after a cancel they keep False and an empty string.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_xyTable

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "xyTable")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' Loaded can fire more than once, so FirstLoad caps the height at 500 only on the first
        ' load; switching SizeToContent to Manual first lets the fixed Height take effect.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' A length of 1 means only "(" has been written, so the argument gets no leading comma;
        ' text is inserted verbatim, e.g. y "b" and digits "3" give "(y=b, digits=3)", and
        ' all-empty boxes give "()".
        Dim code As String = "("
        If txt_x.Text <> "" Then
            code += "x=" + txt_x.Text
        End If
        If txt_y.Text <> "" Then
            If code.Length = 1 Then
                code += "y=" + txt_y.Text
            Else
                code += ", y=" + txt_y.Text
            End If
        End If
        If txt_z.Text <> "" Then
            If code.Length = 1 Then
                code += "digits=" + txt_z.Text
            Else
                code += ", digits=" + txt_z.Text
            End If
        End If
        Me.ReturnCode = code + ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
