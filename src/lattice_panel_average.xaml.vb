' Builds an R argument list for the lattice panel.average function from a dialog's text boxes and
' one combo box. Text is inserted verbatim, and the horizontal choice becomes a logical. Applying
' by OK or Enter stores the result in ReturnCode, sets IsApply and closes. Escape and Cancel leave
' both fields at their defaults.
Imports System
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls

Partial Public Class lattice_panel_average
    Inherits System.Windows.Window
    ''' <summary>
    ''' Stays False on every close except the apply path, and ReturnCode is only meaningful when it
    ''' is True.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter takes the same path as the OK button, and the handler ignores the Nothing
            ' arguments.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.average")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' On the first load only, a window taller than 500 switches to manual sizing and is
            ' capped at a height of 500.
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
        ' A length of 1 means only "(" is present, which decides whether the next argument needs a
        ' ", " prefix.
        Dim code As String = "("
        If Not txt_x.Text = "" Then
            If code.Length = 1 Then
                code = code & "x=" & txt_x.Text
            Else
                code = code & ", x=" & txt_x.Text
            End If
        End If
        If Not txt_y.Text = "" Then
            If code.Length = 1 Then
                code = code & "y=" & txt_y.Text
            Else
                code = code & ", y=" & txt_y.Text
            End If
        End If
        ' Whatever is typed is inserted unchanged, so fun=mean passes the function itself, not a
        ' string.
        If Not txt_fun.Text = "" Then
            If code.Length = 1 Then
                code = code & "fun=" & txt_fun.Text
            Else
                code = code & ", fun=" & txt_fun.Text
            End If
        End If
        ' Index 0 omits horizontal; 1 gives FALSE and 2 gives TRUE, so fun=mean with index 2
        ' yields "(fun=mean, horizontal=TRUE)".
        If cb_horizontal.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    code = code & "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    code = code & "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    code = code & ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    code = code & ", horizontal=TRUE"
                End If
            End If
        End If
        If Not txt_lwd.Text = "" Then
            If code.Length = 1 Then
                code = code & "lwd=" & txt_lwd.Text
            Else
                code = code & ", lwd=" & txt_lwd.Text
            End If
        End If
        If Not txt_lty.Text = "" Then
            If code.Length = 1 Then
                code = code & "lty=" & txt_lty.Text
            Else
                code = code & ", lty=" & txt_lty.Text
            End If
        End If
        If Not txt_col.Text = "" Then
            If code.Length = 1 Then
                code = code & "col=" & txt_col.Text
            Else
                code = code & ", col=" & txt_col.Text
            End If
        End If
        If Not txt_col_line.Text = "" Then
            If code.Length = 1 Then
                code = code & "col.line=" & txt_col_line.Text
            Else
                code = code & ", col.line=" & txt_col_line.Text
            End If
        End If
        If Not txt_type.Text = "" Then
            If code.Length = 1 Then
                code = code & "type=" & txt_type.Text
            Else
                code = code & ", type=" & txt_type.Text
            End If
        End If
        If Not txt_identifier.Text = "" Then
            If code.Length = 1 Then
                code = code & "identifier=" & txt_identifier.Text
            Else
                code = code & ", identifier=" & txt_identifier.Text
            End If
        End If
        ' An empty form produces "()".
        Me.ReturnCode = code & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
