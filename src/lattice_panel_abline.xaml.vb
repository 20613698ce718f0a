' A WPF dialog that gathers arguments for lattice's panel.abline and turns them into one R
' argument list string. The Apply handler adds a name=value pair for each filled text box and for
' the reference combo box, in a fixed order. It stores the result in ReturnCode, sets IsApply and
' closes the window. The caller reads these two public fields once the dialog has closed. Cancel
' and Escape close the window without setting them, and F1 asks the main window for help on the
' function.
Imports System.Windows

''' <summary>
''' Interaction logic for lattice_panel_abline.xaml
''' </summary>
Partial Public Class lattice_panel_abline
    Inherits Window

    ''' <summary>
    ''' Stays False unless the Apply path runs, so the caller can tell Apply apart from Cancel or
    ''' Escape.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height clamp in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Public Sub New()
        InitializeComponent()
    End Sub
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter runs the same code as the Apply button; that handler does not use its sender
            ' or event arguments, so passing Nothing is enough.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Casts the application's main window to MainWindow to reach its help object; this
            ' needs the main window to be of that type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.abline")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' SizeToContent must be switched to Manual first, or the window would keep resizing to
            ' its content and ignore the fixed 500 height.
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
        ' val starts as "(" alone, so a length of 1 means no argument has been added yet, and the
        ' ", " separator is left off. For example, a=1 and lwd=2 give "(a=1, lwd=2)".
        Dim val As String = "("
        ' Text is pasted in verbatim with no quoting or checks, so entries must already be valid
        ' R, such as "red" typed with its quotes.
        If txt_a.Text <> "" Then
            If val.Length = 1 Then
                val = val & "a=" & txt_a.Text
            Else
                val = val & ", a=" & txt_a.Text
            End If
        End If
        If txt_b.Text <> "" Then
            If val.Length = 1 Then
                val = val & "b=" & txt_b.Text
            Else
                val = val & ", b=" & txt_b.Text
            End If
        End If
        If txt_h.Text <> "" Then
            If val.Length = 1 Then
                val = val & "h=" & txt_h.Text
            Else
                val = val & ", h=" & txt_h.Text
            End If
        End If
        If txt_v.Text <> "" Then
            If val.Length = 1 Then
                val = val & "v=" & txt_v.Text
            Else
                val = val & ", v=" & txt_v.Text
            End If
        End If
        If txt_reg.Text <> "" Then
            If val.Length = 1 Then
                val = val & "reg=" & txt_reg.Text
            Else
                val = val & ", reg=" & txt_reg.Text
            End If
        End If
        If txt_coef.Text <> "" Then
            If val.Length = 1 Then
                val = val & "coef=" & txt_coef.Text
            Else
                val = val & ", coef=" & txt_coef.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If val.Length = 1 Then
                val = val & "col=" & txt_col.Text
            Else
                val = val & ", col=" & txt_col.Text
            End If
        End If
        If txt_col_line.Text <> "" Then
            If val.Length = 1 Then
                val = val & "col.line=" & txt_col_line.Text
            Else
                val = val & ", col.line=" & txt_col_line.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If val.Length = 1 Then
                val = val & "lty=" & txt_lty.Text
            Else
                val = val & ", lty=" & txt_lty.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If val.Length = 1 Then
                val = val & "lwd=" & txt_lwd.Text
            Else
                val = val & ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If val.Length = 1 Then
                val = val & "alpha=" & txt_alpha.Text
            Else
                val = val & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If val.Length = 1 Then
                val = val & "type=" & txt_type.Text
            Else
                val = val & ", type=" & txt_type.Text
            End If
        End If

        ' Index 0 leaves reference out. Index 1 writes FALSE and index 2 writes TRUE; any other
        ' index adds nothing.
        If cb_reference.SelectedIndex > 0 Then
            If val.Length = 1 Then
                If cb_reference.SelectedIndex = 1 Then
                    val = val & "reference=FALSE"
                ElseIf cb_reference.SelectedIndex = 2 Then
                    val = val & "reference=TRUE"
                End If
            Else
                If cb_reference.SelectedIndex = 1 Then
                    val = val & ", reference=FALSE"
                ElseIf cb_reference.SelectedIndex = 2 Then
                    val = val & ", reference=TRUE"
                End If
            End If
        End If
        If txt_identifier.Text <> "" Then
            If val.Length = 1 Then
                val = val & "identifier=" & txt_identifier.Text
            Else
                val = val & ", identifier=" & txt_identifier.Text
            End If
        End If
        ' If every field is empty, ReturnCode is just "()".
        ReturnCode = val & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
