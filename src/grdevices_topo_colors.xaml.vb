' Builds the argument list for R's grDevices topo.colors from the n and alpha text boxes in a WPF
' dialog. Button2_Click, also run by Enter, stores the parenthesised result in ReturnCode, sets
' isApply and closes. Escape or Button1 close without applying, and F1 opens the topo.colors help.
Imports System.Windows.Input

Public Class grDevices_topo_colors
    Public isApply As Boolean = False
    ''' <summary>
    ''' Has no initial value, so it stays Nothing rather than an empty string when the dialog is
    ''' closed without applying.
    ''' </summary>
    Public ReturnCode As String
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myMainWindow As MainWindow = System.Windows.Application.Current.MainWindow
            myMainWindow.myRHelp.GetFunctionHelpOut("grDevices", "topo.colors")
        End If
    End Sub


    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        If (FirstLoad) Then
            If (Me.ActualHeight > 500) Then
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
        Dim tmpStr As String = "("

        If txt_n.Text <> "" Then
            ' n is checked first and never takes a comma. For example, n 10 with alpha 0.5 gives
            ' "(n=10, alpha=0.5)", and empty boxes give "()".
            tmpStr += "n=" & txt_n.Text
        End If
        If txt_alpha.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "alpha=" & txt_alpha.Text
            Else
                tmpStr += ", alpha=" & txt_alpha.Text

            End If
        End If

        ReturnCode = tmpStr & ")"
        isApply = True
        Me.Close()

    End Sub

End Class
