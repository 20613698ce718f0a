' Builds the argument list for a lattice panel.dotplot call from eleven inputs: ten text boxes and
' the horizontal combo box. Button2_Click, also triggered by Enter, appends each filled input as
' name=value, stores the result in ReturnCode, sets IsApply and closes. A caller opens the window,
' waits for it to close and reads those two public fields. Escape and Button1 close the window
' without touching them. F1 requests panel.dotplot help from the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Shapes
Imports System.Windows.Markup
Imports System.Windows.Media.Animation
Public Class lattice_panel_dotplot
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the built argument list; it stays empty when the dialog is cancelled, so read it only
    ''' when IsApply is True.
    ''' </summary>
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True
    'controls: txt_x, txt_y, cb_horizontal, txt_pch, txt_col, txt_lty, txt_lwd, txt_col_line, txt_levels_fos, txt_groups, txt_identifier
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        ' Button2_Click ignores its sender and event arguments, so passing Nothing runs the same
        ' build-and-close path as clicking the button.
        If e.Key = Key.Enter Then Button2_Click(Nothing, Nothing)
        If e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            ' The package and function names are fixed here, so F1 always asks for panel.dotplot
            ' help whichever field has focus.
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.dotplot")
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
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' ss begins as "(", so a length of 1 marks that nothing has been added and the next
        ' argument needs no comma. Example: x "cnt", y "names" and horizontal index 2 give
        ' "(x=cnt, y=names, horizontal=TRUE)". Text is inserted unquoted and unchecked, so a
        ' colour name must be typed with its own quotes.
        Dim ss As String = "("
        '1
        If txt_x.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "x=" & txt_x.Text
            Else
                ss = ss & ", x=" & txt_x.Text
            End If
        End If
        '2
        If txt_y.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "y=" & txt_y.Text
            Else
                ss = ss & ", y=" & txt_y.Text
            End If
        End If
        '3
        If cb_horizontal.SelectedIndex > 0 Then
            If ss.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    ss = ss & "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    ss = ss & "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    ss = ss & ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    ss = ss & ", horizontal=TRUE"
                End If
            End If
        End If
        '4
        If txt_pch.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "pch=" & txt_pch.Text
            Else
                ss = ss & ", pch=" & txt_pch.Text
            End If
        End If
        '5
        If txt_col.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "col=" & txt_col.Text
            Else
                ss = ss & ", col=" & txt_col.Text
            End If
        End If
        '6
        If txt_lty.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "lty=" & txt_lty.Text
            Else
                ss = ss & ", lty=" & txt_lty.Text
            End If
        End If
        '7
        If txt_lwd.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "lwd=" & txt_lwd.Text
            Else
                ss = ss & ", lwd=" & txt_lwd.Text
            End If
        End If
        '8
        If txt_col_line.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "col.line=" & txt_col_line.Text
            Else
                ss = ss & ", col.line=" & txt_col_line.Text
            End If
        End If
        '9
        If txt_levels_fos.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "levels.fos=" & txt_levels_fos.Text
            Else
                ss = ss & ", levels.fos=" & txt_levels_fos.Text
            End If
        End If
        '10
        If txt_groups.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "groups=" & txt_groups.Text
            Else
                ss = ss & ", groups=" & txt_groups.Text
            End If
        End If
        '11
        If txt_identifier.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "identifier=" & txt_identifier.Text
            Else
                ss = ss & ", identifier=" & txt_identifier.Text
            End If
        End If
        'return...
        ReturnCode = ss & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
