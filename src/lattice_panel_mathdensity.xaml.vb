' Collects arguments for the lattice panel.mathdensity R function in a dialog and returns them as
' an R argument list string. Button2_Click, also run by Enter, appends name=value for each
' non-empty text box in a fixed order: dmath, args, n, col, col.line, lwd, lty, type, identifier.
' It stores the result in ReturnCode and sets IsApply before closing. Escape and Button1 close
' without doing so, F1 asks the main window's R help for the function, and the first Loaded event
' caps the height at 500.
Imports System.Windows
Imports System.Windows.Controls

Public Class lattice_panel_mathdensity
    ''' <summary>
    ''' Set to True only by Button2_Click; any other close leaves it False and ReturnCode empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            Dim mainWin = CType(Application.Current.MainWindow, MainWindow)
            mainWin.myRHelp.GetFunctionHelpOut("lattice", "panel.mathdensity")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Runs once per window; taller windows switch to manual sizing so the 500 height
            ' sticks.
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
        ' Length 1 means only the opening parenthesis is present, which decides whether a comma
        ' goes first. Text is copied unquoted, so args must already be R code, such as
        ' list(mean=0). Example: dmath dnorm and n 50 give (dmath=dnorm, n=50).
        Dim ReturnCode As String = "("
        If txt_dmath.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "dmath=" & txt_dmath.Text
            Else
                ReturnCode += ", dmath=" & txt_dmath.Text
            End If
        End If
        If txt_args.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "args=" & txt_args.Text
            Else
                ReturnCode += ", args=" & txt_args.Text
            End If
        End If
        If txt_n.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "n=" & txt_n.Text
            Else
                ReturnCode += ", n=" & txt_n.Text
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
        If txt_lwd.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "lwd=" & txt_lwd.Text
            Else
                ReturnCode += ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "lty=" & txt_lty.Text
            Else
                ReturnCode += ", lty=" & txt_lty.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "type=" & txt_type.Text
            Else
                ReturnCode += ", type=" & txt_type.Text
            End If
        End If
        If txt_identifier.Text <> "" Then
            If ReturnCode.Length = 1 Then
                ReturnCode += "identifier=" & txt_identifier.Text
            Else
                ReturnCode += ", identifier=" & txt_identifier.Text
            End If
        End If
        ' The local string becomes the public field only here, with the closing parenthesis added.
        Me.ReturnCode = ReturnCode & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
