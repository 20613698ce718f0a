' Builds the argument list for R's grDevices trans3d from four text boxes in a WPF dialog.
' Button2_Click, also run by Enter, appends x, y, z and pmat in that order. It then stores the
' parenthesised text in ReturnCode, sets IsApply and closes. Escape and Button1 close without
' applying, F1 opens the trans3d help, and the first load caps the window at 500 pixels high.
Imports System.Windows.Input

Public Class grDevices_trans3d
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myMainWindow As MainWindow = System.Windows.Application.Current.MainWindow
            myMainWindow.myRHelp.GetFunctionHelpOut("grDevices", "trans3d")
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

        ' tmpStr is inferred as String. A length of 1 means only "(" is present, so the next
        ' argument is added without a comma.
        Dim tmpStr = "("

        If txt_x.Text <> "" Then
            tmpStr += "x=" & txt_x.Text
        End If
        If txt_y.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "y=" & txt_y.Text
            Else
                tmpStr += ", y=" & txt_y.Text
            End If
        End If
        If txt_z.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "z=" & txt_z.Text
            Else
                tmpStr += ", z=" & txt_z.Text
            End If
        End If
        ' Each value is inserted verbatim. For example, x set to 1:3, y left empty, z set to zs
        ' and pmat set to pm give "(x=1:3, z=zs, pmat=pm)".
        If txt_pmat.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "pmat=" & txt_pmat.Text
            Else
                tmpStr += ", pmat=" & txt_pmat.Text
            End If
        End If

        Me.ReturnCode = tmpStr & ")"
        Me.IsApply = True
        Me.Close()

    End Sub
End Class
