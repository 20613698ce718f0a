' Collects arguments for the lattice panel.loess R function in a dialog and turns the filled-in
' fields into an R argument list string. Button2_Click, which Enter also runs, walks the inputs in
' a fixed order and appends name=value for each one that is set. It then stores the text in the
' public ReturnCode field and sets IsApply before closing. Escape and Button1 close without
' touching either field, so IsApply stays False. F1 opens R help for the function, and the Loaded
' handler caps the first-shown height at 500.
Imports System.Windows
Imports System.Windows.Controls

Public Class lattice_panel_loess
    ''' <summary>
    ''' Becomes True only when the argument string was built; a close by Escape or Button1 leaves it
    ''' False and ReturnCode empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' The handler never reads sender or e, so passing Nothing runs the same apply path as
            ' the button.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            Dim mainWin = CType(Application.Current.MainWindow, MainWindow)
            mainWin.myRHelp.GetFunctionHelpOut("lattice", "panel.loess")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window taller than 500 is switched to manual sizing so the fixed height of 500
            ' holds instead of following the content; smaller windows keep sizing to content.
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
        ' This local shadows the public field while the string is built. A length of 1 means only
        ' the opening parenthesis is there, so the next argument goes in without a leading comma.
        ' Field text is copied verbatim, so R strings must be typed with their quotes. Example: x
        ' = a and span = 0.5 with all else empty gives (x=a, span=0.5); all empty gives ().
        Dim ReturnCode As String = "("
        If txt_x.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "x=" & txt_x.Text
            Else
                ReturnCode += ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "y=" & txt_y.Text
            Else
                ReturnCode += ", y=" & txt_y.Text
            End If
        End If
        If txt_span.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "span=" & txt_span.Text
            Else
                ReturnCode += ", span=" & txt_span.Text
            End If
        End If
        If txt_degree.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "degree=" & txt_degree.Text
            Else
                ReturnCode += ", degree=" & txt_degree.Text
            End If
        End If
        ' Index 0 leaves family out; 1 writes symmetric and 2 writes gaussian, both as quoted R
        ' strings.
        If cb_family.SelectedIndex > 0 Then
            If ReturnCode.Length = 1 Then
                If cb_family.SelectedIndex = 1 Then
                    ReturnCode += "family=""symmetric"""
                ElseIf cb_family.SelectedIndex = 2 Then
                    ReturnCode += "family=""gaussian"""
                End If
            Else
                If cb_family.SelectedIndex = 1 Then
                    ReturnCode += ", family=""symmetric"""
                ElseIf cb_family.SelectedIndex = 2 Then
                    ReturnCode += ", family=""gaussian"""
                End If
            End If
        End If
        If txt_evaluation.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "evaluation=" & txt_evaluation.Text
            Else
                ReturnCode += ", evaluation=" & txt_evaluation.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "lty=" & txt_lty.Text
            Else
                ReturnCode += ", lty=" & txt_lty.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "lwd=" & txt_lwd.Text
            Else
                ReturnCode += ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "col=" & txt_col.Text
            Else
                ReturnCode += ", col=" & txt_col.Text
            End If
        End If
        If txt_col_line.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "col.line=" & txt_col_line.Text
            Else
                ReturnCode += ", col.line=" & txt_col_line.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "type=" & txt_type.Text
            Else
                ReturnCode += ", type=" & txt_type.Text
            End If
        End If
        ' Index 0 omits horizontal; 1 maps to FALSE and 2 to TRUE.
        If cb_horizontal.SelectedIndex > 0 Then
            If ReturnCode.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    ReturnCode += "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    ReturnCode += "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    ReturnCode += ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    ReturnCode += ", horizontal=TRUE"
                End If
            End If
        End If
        If txt_identifier.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "identifier=" & txt_identifier.Text
            Else
                ReturnCode += ", identifier=" & txt_identifier.Text
            End If
        End If
        ' Only here is the public field set, with the closing parenthesis added.
        Me.ReturnCode = ReturnCode & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
