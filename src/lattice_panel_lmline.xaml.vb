' Builds the argument list for R's lattice panel.lmline function from the x, y and identifier text
' boxes. Button2 or Return store it in ReturnCode, set IsApply and close the window. Escape or
' Button1 close it with IsApply still False, and F1 opens this function's help.
Imports System.Windows

Public Class lattice_panel_lmline
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim frmMain = DirectCast(Application.Current.MainWindow, MainWindow)
            frmMain.myRHelp.GetFunctionHelpOut("lattice", "panel.lmline")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' The height is capped at 500 only on the first load, and SizeToContent is switched to
            ' Manual first so content sizing does not undo it.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Each non-empty box adds "name=value", with a comma only after the first entry. For
        ' example, y="b" and identifier="id" give "(y=b, identifier=id)", and all empty gives
        ' "()".
        Dim mycode = "("
        If txt_x.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "x=" + txt_x.Text
            Else
                mycode += ", x=" + txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "y=" + txt_y.Text
            Else
                mycode += ", y=" + txt_y.Text
            End If
        End If
        If txt_identifier.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "identifier=" + txt_identifier.Text

            Else
                mycode += ", identifier=" + txt_identifier.Text
            End If
        End If

        ReturnCode = mycode & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
