' Collects the width, height and pointsize boxes into an R argument list such as "(width=7,
' height=5)" and leaves it in ReturnCode with isApply set True before closing. Escape or the
' Cancel handler closes without changing either field, Enter runs the same path as the apply
' button, and F1 asks the main window's R help for win.graph.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_winGraph
    Public isApply As Boolean = False
    Public ReturnCode As String
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As System.Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        If e.Key = Key.Return Then
            Me.Button2_Click(Nothing, Nothing)
        End If
        If e.Key = Key.F1 Then
            Dim myMain As MainWindow = Application.Current.MainWindow
            myMain.myRHelp.GetFunctionHelpOut("grDevices", "win.graph")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Runs only on the first Loaded event, so a window taller than 500 is capped once and
            ' can be resized freely afterwards.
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

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        Dim PS As String = "("
        If Me.txt_width.Text <> "" Then
            PS = PS & "width=" & Me.txt_width.Text
        End If
        If Me.txt_heigth.Text <> "" Then
            ' A length of 1 means PS still holds only "(", so no comma is needed; with width empty
            ' and height 5 the result is "(height=5)".
            If PS.Length = 1 Then
                PS = PS & "height=" & Me.txt_heigth.Text
            Else
                PS = PS & ", height=" & Me.txt_heigth.Text
            End If
        End If

        If Me.txt_PointSize.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "pointsize=" & Me.txt_PointSize.Text
            Else
                PS = PS & ", pointsize=" & Me.txt_PointSize.Text
            End If
        End If

        ' With every box empty, the result is "()".
        Me.ReturnCode = PS & ")"
        Me.isApply = True
        Me.Close()
    End Sub
End Class
