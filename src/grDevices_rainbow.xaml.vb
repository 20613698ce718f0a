' Dialog that turns the text boxes for the arguments of R's grDevices rainbow into a parenthesised
' argument list. Button2 or Enter stores that list in ReturnCode, sets isApply and closes the
' window. Button1 or Escape close it and leave both fields untouched, and F1 asks the main
' window's help object for the rainbow entry.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Public Class grDevices_rainbow
    ''' <summary>
    ''' Stays False unless Button2_Click ran, which tells apply apart from cancel.
    ''' </summary>
    Public isApply As Boolean = False
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
            Exit Sub
        ElseIf e.Key = Key.Enter Then
            ' Sender and args are Nothing, which is harmless because the handler reads neither.
            Button2_Click(Nothing, Nothing)
            Exit Sub
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "rainbow")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' FirstLoad keeps the 500 height cap to the first Loaded event.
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
        ' A length of 1 means only "(" is present, so later boxes add no leading comma. For
        ' example, n blank, s=0.5 and v=1 give (s=0.5, v=1), and all blank give ().
        If Not txt_n.Text = "" Then
            temp &= "n=" & txt_n.Text
        End If
        If Not txt_s.Text = "" Then
            If temp.Length = 1 Then
                temp &= "s=" & txt_s.Text
            Else
                temp &= ", s=" & txt_s.Text
            End If
        End If
        If Not txt_v.Text = "" Then
            If temp.Length = 1 Then
                temp &= "v=" & txt_v.Text
            Else
                temp &= ", v=" & txt_v.Text
            End If
        End If
        If Not txt_start.Text = "" Then
            If temp.Length = 1 Then
                temp &= "start=" & txt_start.Text
            Else
                temp &= ", start=" & txt_start.Text
            End If
        End If
        If Not txt_end.Text = "" Then
            If temp.Length = 1 Then
                temp &= "end=" & txt_end.Text
            Else
                temp &= ", end=" & txt_end.Text
            End If
        End If
        If Not txt_alpha.Text = "" Then
            If temp.Length = 1 Then
                temp &= "alpha=" & txt_alpha.Text
            Else
                temp &= ", alpha=" & txt_alpha.Text
            End If
        End If
        ReturnCode = temp & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
