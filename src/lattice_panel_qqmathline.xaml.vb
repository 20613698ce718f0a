' Dialog for the lattice function panel.qqmathline that turns seven optional text boxes into a
' bracketed argument list. Button2 or Enter builds the list, stores it in ReturnCode, marks
' IsApply and closes the window. Escape and Button1 only close it. F1 opens this function's help
' through the main window. On the first load, a window taller than 500 is cut to 500.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_qqmathline

    ''' <summary>
    ''' ReturnCode and IsApply are public so they can be read once the window has closed. IsApply
    ''' becomes True only through Button2_Click.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the apply handler directly, and that handler ignores its sender and
            ' event arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f_mainwindow As MainWindow = Application.Current.MainWindow
            Call f_mainwindow.myRHelp.GetFunctionHelpOut("lattice", "panel.qqmathline")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The guard stops later Loaded events from shrinking the window again. Manual sizing stops
        ' content sizing from overriding Height.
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

        Dim ReturnCode_ As String = "("

        If txt_x.Text <> "" Then
            ' Each field checks whether anything follows "(" to choose between "name=" and ",
            ' name=".
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "x=" & txt_x.Text
            Else
                ReturnCode_ = ReturnCode_ & ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "y=" & txt_y.Text
            Else
                ReturnCode_ = ReturnCode_ & ", y=" & txt_y.Text
            End If
        End If


        If txt_distribution.Text <> "" Then
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "distribution=" & txt_distribution.Text
            Else
                ReturnCode_ = ReturnCode_ & ", distribution=" & txt_distribution.Text
            End If
        End If

        If txt_probs.Text <> "" Then
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "probs=" & txt_probs.Text
            Else
                ReturnCode_ = ReturnCode_ & ", probs=" & txt_probs.Text
            End If
        End If

        If txt_qtype.Text <> "" Then
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "qtype=" & txt_qtype.Text
            Else
                ReturnCode_ = ReturnCode_ & ", qtype=" & txt_qtype.Text
            End If
        End If

        If txt_groups.Text <> "" Then
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "groups=" & txt_groups.Text
            Else
                ReturnCode_ = ReturnCode_ & ", groups=" & txt_groups.Text
            End If
        End If

        If txt_identifier.Text <> "" Then
            If ReturnCode_.Length = 1 Then
                ReturnCode_ = ReturnCode_ & "identifier=" & txt_identifier.Text
            Else
                ReturnCode_ = ReturnCode_ & ", identifier=" & txt_identifier.Text
            End If
        End If

        ' Empty boxes are skipped, and nothing is quoted or checked. With only y "b" and probs
        ' "c(0.1, 0.9)" filled, the result is "(y=b, probs=c(0.1, 0.9))".
        ReturnCode = ReturnCode_ & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
