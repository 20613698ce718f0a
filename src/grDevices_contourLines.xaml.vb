' Builds a parenthesised argument list from the x, y, z, nlevels and levels boxes and returns it
' through public fields. Button2 or the Return key writes the text to ReturnCode, sets IsApply and
' closes the window. Escape or Button1 closes with IsApply still False. The caller reads both
' fields after the window closes.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_contourLines

    ''' <summary>
    ''' Only Button2_Click sets this to True, so the caller can tell an applied dialog from a
    ''' cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Passing Nothing works because the handler never reads its arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "contourLines")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' On first load only, a window taller than 500 is switched to manual sizing and its
            ' height is fixed at 500.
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

        ' Each non-empty box appends name=text exactly as typed. A length of 1 means only "(" is
        ' present, so no comma goes first. With x="a" and z="b" the result is "(x=a, z=b)", and
        ' all boxes empty gives "()".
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

        If txt_z.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "z=" & txt_z.Text
            Else
                readyCode &= ", z=" & txt_z.Text
            End If
        End If

        If txt_nlevels.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "nlevels=" & txt_nlevels.Text
            Else
                readyCode &= ", nlevels=" & txt_nlevels.Text
            End If
        End If

        If txt_levels.Text <> "" Then
            If readyCode.Length = 1 Then
                readyCode &= "levels=" & txt_levels.Text
            Else
                readyCode &= ", levels=" & txt_levels.Text
            End If
        End If

        ReturnCode = readyCode & ")"
        IsApply = True
        Me.Close()

    End Sub
End Class
