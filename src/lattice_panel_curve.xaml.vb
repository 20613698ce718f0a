' A dialog that builds an argument-list string for the lattice function panel.curve from its text
' boxes. Button2_Click runs from the button or the Enter key and appends name=value for each
' non-empty box in a fixed order. It wraps the list in parentheses, stores it in ReturnCode and
' sets IsApply before closing. Escape and Button1 close the window with IsApply still False and
' ReturnCode unchanged.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_curve

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter runs the same build as the apply button; Nothing is passed because
            ' Button2_Click ignores its arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim mainWin As MainWindow = Application.Current.MainWindow
            mainWin.myRHelp.GetFunctionHelpOut("lattice", "panel.curve")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Only on the first load, a window taller than 500 units switches to manual sizing at
            ' 500 high so that it no longer follows its content's height.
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

        ' Length = 1 means only "(" is present, so the first non-empty box is written without a
        ' separator. For example, expr = sin(x), from = 0 and to blank give "(expr=sin(x),
        ' from=0)".
        Dim final_string As String = "("

        ' Every value, expr included, is inserted exactly as typed, so a user must type any quotes
        ' or valid syntax the argument needs.
        If txt_expr.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "expr=" & txt_expr.Text
            Else
                final_string = final_string & ", expr=" & txt_expr.Text
            End If
        End If
        If txt_from.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "from=" & txt_from.Text
            Else
                final_string = final_string & ", from=" & txt_from.Text
            End If
        End If
        If txt_to.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "to=" & txt_to.Text
            Else
                final_string = final_string & ", to=" & txt_to.Text
            End If
        End If
        If txt_n.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "n=" & txt_n.Text
            Else
                final_string = final_string & ", n=" & txt_n.Text
            End If
        End If
        If txt_curve_type.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "curve.type=" & txt_curve_type.Text
            Else
                final_string = final_string & ", curve.type=" & txt_curve_type.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "col=" & txt_col.Text
            Else
                final_string = final_string & ", col=" & txt_col.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "lty=" & txt_lty.Text
            Else
                final_string = final_string & ", lty=" & txt_lty.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "lwd=" & txt_lwd.Text
            Else
                final_string = final_string & ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "type=" & txt_type.Text
            Else
                final_string = final_string & ", type=" & txt_type.Text
            End If
        End If
        ' identifier is always appended last when filled, since the order of these blocks sets the
        ' argument order.
        If txt_identifier.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "identifier=" & txt_identifier.Text
            Else
                final_string = final_string & ", identifier=" & txt_identifier.Text
            End If
        End If

        ' With all boxes empty the result is "()" and IsApply is still set to True.
        ReturnCode = final_string & ")"

        Me.IsApply = True
        Me.Close()
    End Sub
End Class
