' Dialog that assembles the argument list for grDevices extendrange from three text boxes, x, r
' and f, always in that order. Enter applies, Escape or Button1 cancels, and F1 shows the
' extendrange help through the main window. Applying stores the string in ReturnCode and sets
' IsApply, then closes.
Imports System.Windows

Public Class grDevices_extendrange
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Starts as an empty string, so reading it after a cancel gives "" rather than Nothing.
    ''' </summary>
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim wnd As MainWindow = Application.Current.MainWindow
            wnd.myRHelp.GetFunctionHelpOut("grDevices", "extendrange")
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
        Dim code As String = "("

        If txt_x.Text <> "" Then
            code &= "x=" & txt_x.Text
        End If
        If txt_r.Text <> "" Then
            ' Length 1 means nothing comes before this argument, so the first filled box gets no
            ' comma: x empty, r=c(0,10) and f=0.1 give (r=c(0,10), f=0.1).
            If code.Length = 1 Then
                code &= "r=" & txt_r.Text
            Else
                code &= ", r=" & txt_r.Text
            End If
        End If
        If txt_f.Text <> "" Then
            If code.Length = 1 Then
                code &= "f=" & txt_f.Text
            Else
                code &= ", f=" & txt_f.Text
            End If
        End If

        ReturnCode = code & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
