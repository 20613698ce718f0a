' Turns three text boxes into the argument list of a ggplot2 ggplot call; OK, Return or Enter
' builds ReturnCode and sets IsApply before closing, and the caller reads both afterwards, while
' F1 asks the main window's R help for ggplot.
Imports System.Windows
Imports System.Windows.Input

Public Class ggplot2_ggplot_data_frame
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' The height cap below runs on the first Loaded only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Content taller than 500 switches sizing to Manual, so the fixed 500 height holds
            ' instead of following the content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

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

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim RCode = "("
        If txt_data.Text <> "" Then
            ' A length of 1 means only "(" is there yet, so no comma goes first; data empty,
            ' mapping "aes(x)" and environment "e" give "(mapping=aes(x), environment=e)".
            If RCode.Length = 1 Then
                RCode &= "data=" & txt_data.Text
            Else
                RCode &= ", data=" & txt_data.Text
            End If
        End If
        If txt_mapping.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "mapping=" & txt_mapping.Text
            Else
                RCode &= ", mapping=" & txt_mapping.Text
            End If
        End If
        If txt_environment.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "environment=" & txt_environment.Text
            Else
                RCode &= ", environment=" & txt_environment.Text
            End If
        End If
        ' With all boxes empty this is "()".
        ReturnCode = RCode & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
