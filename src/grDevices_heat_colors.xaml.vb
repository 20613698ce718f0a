' Builds the argument list for R's heat.colors from the n and alpha boxes. The list is stored in
' ReturnCode, with isApply set, when accepted by OK or Enter; Escape and Button1 close without
' either. F1 opens the heat.colors help through the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_heat_colors
    Public isApply As Boolean = False
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter OrElse e.Key = Key.Return Then
            ' Enter reuses the OK handler, which ignores its sender and event arguments, so
            ' passing Nothing works.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "heat.colors")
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
        Dim RCodeStr As String = "("

        If txt_n.Text <> "" Then
            RCodeStr &= "n=" & txt_n.Text
        End If

        If txt_alpha.Text <> "" Then
            ' A string of only "(" means n was blank, so alpha goes in without a comma. With n
            ' blank and alpha 0.5 the result is "(alpha=0.5)".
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
