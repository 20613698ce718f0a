' Runs a dialog that builds an R argument list for ggplot from a data field and optional x and y
' aesthetics, such as "(data=df, aes(x=a, y=b))". Enter or Button2 stores the text in ReturnCode,
' sets IsApply and closes the window. Escape or Button1 closes without a result, and F1 opens the
' ggplot help page.
Imports System.Windows
Imports System.Windows.Input

Public Class ggplot2_ggplot
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Return Then
            Call Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MW As MainWindow = Application.Current.MainWindow
            MW.myRHelp.GetFunctionHelpOut("ggplot2", "ggplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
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
        ' A starting length of 1 means no argument has been added yet, which decides whether a ",
        ' " prefix is needed.
        Dim RCode = "("
        If txt_data.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "data=" & txt_data.Text
            Else
                RCode &= ", data=" & txt_data.Text
            End If
        End If
        ' aes( is written only when x or y is filled. The comma before y depends on x alone, so y
        ' "b" by itself gives "(aes(y=b))".
        If txt_aes_x.Text <> "" Or txt_aes_y.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "aes("
            Else
                RCode &= ", aes("
            End If
            If txt_aes_x.Text <> "" Then RCode &= "x=" & txt_aes_x.Text
            If txt_aes_y.Text <> "" Then
                If txt_aes_x.Text = "" Then
                    RCode &= "y=" & txt_aes_y.Text
                Else
                    RCode &= ", y=" & txt_aes_y.Text
                End If
            End If


            RCode &= ")"
        End If


        ' With every field empty the result is "()".
        ReturnCode = RCode & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
