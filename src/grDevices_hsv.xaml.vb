' Builds the argument list for R's hsv from the h, s, v and alpha boxes in that order, each
' included only when it is not empty. The result goes to ReturnCode, with isApply set, when
' accepted through OK or Enter. Escape or Button1 close and leave isApply False. F1 opens the hsv
' help through the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_hsv
    Public isApply As Boolean = False
    ''' <summary>
    ''' Stays Nothing unless the list is built.
    ''' </summary>
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter OrElse e.Key = Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "hsv")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Each box's text is inserted exactly as typed. With every box blank the result is "()".
        Dim RCodeStr As String = "("

        If txt_h.Text <> "" Then
            RCodeStr &= "h=" & txt_h.Text
        End If

        If txt_s.Text <> "" Then
            If RCodeStr.Length = 1 Then
                RCodeStr &= "s=" & txt_s.Text
            Else
                RCodeStr &= ", s=" & txt_s.Text
            End If
        End If

        If txt_v.Text <> "" Then
            ' The comma depends on whether anything already follows "(". With h=0, s blank and v=1
            ' the result traces to "(h=0, v=1)".
            If RCodeStr.Length = 1 Then
                RCodeStr &= "v=" & txt_v.Text
            Else
                RCodeStr &= ", v=" & txt_v.Text
            End If
        End If


        If txt_alpha.Text <> "" Then
            If RCodeStr.Length = 1 Then
                RCodeStr &= "alpha=" & txt_alpha.Text
            Else
                RCodeStr &= ", alpha=" & txt_alpha.Text
            End If
        End If

        Me.ReturnCode = RCodeStr & ")"
        Me.isApply = True
        Me.Close()
    End Sub
End Class
