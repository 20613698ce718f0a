' Turns the x, y, nbin, bandwidth and colramp boxes into an argument list in parentheses, which
' the caller reads from ReturnCode once isApply is True. Return and Button2 share one
' build-and-close path. Escape and Button1 close without touching either field, so ReturnCode
' stays Nothing.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_densCols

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
            ' F1 opens help for densCols in grDevices through the main window, and the dialog
            ' stays open.
            f.myRHelp.GetFunctionHelpOut("grDevices", "densCols")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Runs only once, guarded by FirstLoad. Content taller than 500 stops sizing to
            ' content so the height can be capped at 500.
            Dim HeightDiff As Double = Me.ActualHeight - 500
            If HeightDiff > 0 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub
    
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The text starts as "(", so length 1 means nothing has been appended yet. Blank boxes are
        ' skipped, and the rest join with ", " in the fixed order x, y, nbin, bandwidth, colramp.
        ' For example, y="v" and nbin="64" give "(y=v, nbin=64)".
        Dim readyCode As String = "("

        If txt_x.Text <> "" Then
            readyCode &= "x=" & txt_x.Text
        End If

        If txt_y.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "y=" & txt_y.Text
            Else
                readyCode &= ", y=" & txt_y.Text
            End If
        End If

        If txt_nbin.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "nbin=" & txt_nbin.Text
            Else
                readyCode &= ", nbin=" & txt_nbin.Text
            End If
        End If

        If txt_bandwidth.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "bandwidth=" & txt_bandwidth.Text
            Else
                readyCode &= ", bandwidth=" & txt_bandwidth.Text
            End If
        End If

        If txt_colramp.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "colramp=" & txt_colramp.Text
            Else
                readyCode &= ", colramp=" & txt_colramp.Text
            End If
        End If

        ReturnCode = readyCode & ")"
        isApply = True
        Me.Close()

    End Sub
End Class
