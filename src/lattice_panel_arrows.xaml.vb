' Collects arguments for the lattice panel.arrows function in a dialog and turns them into an R
' argument list string such as "(x0=0, y0=0, ends="both")". Every text box is pasted into the list
' without change and every combo box maps to a fixed quoted keyword, so the user must type values
' that are already valid R. The OK path, by button or Enter, stores the string in ReturnCode, sets
' IsApply and closes the window. Escape and Cancel close the window without touching either field.
' F1 asks the main window's help object for the function's help page.
Imports System
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls

Partial Public Class lattice_panel_arrows
    Inherits System.Windows.Window
    ''' <summary>
    ''' Becomes True only after Button2_Click has built ReturnCode, so a reader can tell an applied
    ''' dialog from a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list once the dialog is applied and stays empty otherwise.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event, so a later Loaded
    ''' event does not resize the window again.
    ''' </summary>
    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Escape cancels, Enter applies as if the OK button were clicked, and F1 opens help.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing is harmless because Button2_Click never reads its sender or event
            ' arguments.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Assigning Application.Current.MainWindow to a MainWindow variable relies on the main
            ' window being of that class.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.arrows")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window sized to content taller than 500 gets manual sizing and a fixed height of
            ' 500, so a long form cannot grow past that height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The list starts as "(" alone, so each step below treats a length of 1 as "no argument
        ' added yet" and leaves out the leading comma.
        Dim code As String = "("
        ' Each field is added only when non-empty and in this fixed order, so x0=1 plus angle=30
        ' gives "(x0=1, angle=30)".
        If Not txt_x0.Text = "" Then
            If code.Length = 1 Then
                code = code & "x0=" & txt_x0.Text
            Else
                code = code & ", x0=" & txt_x0.Text
            End If
        End If
        If Not txt_y0.Text = "" Then
            If code.Length = 1 Then
                code = code & "y0=" & txt_y0.Text
            Else
                code = code & ", y0=" & txt_y0.Text
            End If
        End If
        If Not txt_x1.Text = "" Then
            If code.Length = 1 Then
                code = code & "x1=" & txt_x1.Text
            Else
                code = code & ", x1=" & txt_x1.Text
            End If
        End If
        If Not txt_y1.Text = "" Then
            If code.Length = 1 Then
                code = code & "y1=" & txt_y1.Text
            Else
                code = code & ", y1=" & txt_y1.Text
            End If
        End If
        If Not txt_x2.Text = "" Then
            If code.Length = 1 Then
                code = code & "x2=" & txt_x2.Text
            Else
                code = code & ", x2=" & txt_x2.Text
            End If
        End If
        If Not txt_y2.Text = "" Then
            If code.Length = 1 Then
                code = code & "y2=" & txt_y2.Text
            Else
                code = code & ", y2=" & txt_y2.Text
            End If
        End If
        If Not txt_angle.Text = "" Then
            If code.Length = 1 Then
                code = code & "angle=" & txt_angle.Text
            Else
                code = code & ", angle=" & txt_angle.Text
            End If
        End If
        If Not txt_code.Text = "" Then
            If code.Length = 1 Then
                code = code & "code =" & txt_code.Text
            Else
                code = code & ", code =" & txt_code.Text
            End If
        End If
        If Not txt_length.Text = "" Then
            If code.Length = 1 Then
                code = code & "length=" & txt_length.Text
            Else
                code = code & ", length=" & txt_length.Text
            End If
        End If
        If Not txt_unit.Text = "" Then
            If code.Length = 1 Then
                code = code & "unit=" & txt_unit.Text
            Else
                code = code & ", unit=" & txt_unit.Text
            End If
        End If
        ' Index 0 leaves ends out so R uses its default; 1, 2 and 3 write "first", "last" and
        ' "both" as quoted strings.
        If cb_ends.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_ends.SelectedIndex = 1 Then
                    code = code & "ends=" & Chr(34) & "first" & Chr(34)
                ElseIf cb_ends.SelectedIndex = 2 Then
                    code = code & "ends=" & Chr(34) & "last" & Chr(34)
                ElseIf cb_ends.SelectedIndex = 3 Then
                    code = code & "ends=" & Chr(34) & "both" & Chr(34)
                End If
            Else
                If cb_ends.SelectedIndex = 1 Then
                    code = code & ", ends=" & Chr(34) & "first" & Chr(34)
                ElseIf cb_ends.SelectedIndex = 2 Then
                    code = code & ", ends=" & Chr(34) & "last" & Chr(34)
                ElseIf cb_ends.SelectedIndex = 3 Then
                    code = code & ", ends=" & Chr(34) & "both" & Chr(34)
                End If
            End If
        End If
        ' Index 0 leaves type out; 1 writes "open" and 2 writes "closed", both quoted.
        If cb_type.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    code = code & "type=" & Chr(34) & "open" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    code = code & "type=" & Chr(34) & "closed" & Chr(34)
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    code = code & ", type=" & Chr(34) & "open" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    code = code & ", type=" & Chr(34) & "closed" & Chr(34)
                End If
            End If
        End If
        If Not txt_col.Text = "" Then
            If code.Length = 1 Then
                code = code & "col=" & txt_col.Text
            Else
                code = code & ", col=" & txt_col.Text
            End If
        End If
        If Not txt_alpha.Text = "" Then
            If code.Length = 1 Then
                code = code & "alpha=" & txt_alpha.Text
            Else
                code = code & ", alpha=" & txt_alpha.Text
            End If
        End If
        If Not txt_lty.Text = "" Then
            If code.Length = 1 Then
                code = code & "lty=" & txt_lty.Text
            Else
                code = code & ", lty=" & txt_lty.Text
            End If
        End If
        If Not txt_lwd.Text = "" Then
            If code.Length = 1 Then
                code = code & "lwd=" & txt_lwd.Text
            Else
                code = code & ", lwd=" & txt_lwd.Text
            End If
        End If
        If Not txt_fill.Text = "" Then
            If code.Length = 1 Then
                code = code & "fill=" & txt_fill.Text
            Else
                code = code & ", fill=" & txt_fill.Text
            End If
        End If
        If Not txt_identifier.Text = "" Then
            If code.Length = 1 Then
                code = code & "identifier=" & txt_identifier.Text
            Else
                code = code & ", identifier=" & txt_identifier.Text
            End If
        End If
        If Not txt_name_type.Text = "" Then
            If code.Length = 1 Then
                code = code & "name.type=" & txt_name_type.Text
            Else
                code = code & ", name.type=" & txt_name_type.Text
            End If
        End If
        ' With every field blank the result is "()", which calls the function with all its
        ' defaults.
        Me.ReturnCode = code & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
