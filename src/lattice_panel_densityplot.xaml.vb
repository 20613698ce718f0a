' Collects arguments for a lattice panel.densityplot call from the dialog's text boxes and one
' combo box, and returns them as a parenthesised string. Button2_Click builds ReturnCode, sets
' IsApply and closes the window, and the Enter key runs the same method. The caller reads both
' fields once the window has closed. Escape and Button1 close the window without setting either
' field. F1 opens the function's help through the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Windows.Media.Animation
Public Class lattice_panel_densityplot
    ''' <summary>
    ''' Stays False unless Button2_Click completes, which lets the caller tell Apply from Cancel;
    ''' ReturnCode is only filled in that case.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True
    'controls: txt_x, txt_darg, txt_plot_points, cb_ref, txt_groups , txt_weights, txt_jitter_amount, txt_type, txt_identifier
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        If e.Key = Key.Enter Then Button2_Click(Nothing, Nothing)
        If e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.densityplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' FirstLoad lets the height cap run only on the first Loaded event, so later Loaded events
        ' do not resize the window again.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' Sizing to content is switched off first so the fixed 500 height holds; windows
                ' shorter than 500 keep their fitted height.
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
        ' ss starts as just "(", so a length of 1 means no argument has been added yet and the
        ' next one is written without a leading comma. Field text is copied verbatim with no
        ' quoting or checks, so it must already be valid R. Example: x "dens" and plot.points
        ' "FALSE" give "(x=dens, plot.points=FALSE)"; all fields empty give "()".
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
        If txt_darg.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "darg=" & txt_darg.Text
            Else
                ss = ss & ", darg=" & txt_darg.Text
            End If
        End If
        '3
        If txt_plot_points.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "plot.points=" & txt_plot_points.Text
            Else
                ss = ss & ", plot.points=" & txt_plot_points.Text
            End If
        End If
        '4
        If cb_ref.SelectedIndex > 0 Then
            If ss.Length = 1 Then
                If cb_ref.SelectedIndex = 1 Then
                    ss = ss & "ref=FALSE"
                ElseIf cb_ref.SelectedIndex = 2 Then
                    ss = ss & "ref=TRUE"
                End If
            Else
                If cb_ref.SelectedIndex = 1 Then
                    ss = ss & ", ref=FALSE"
                ElseIf cb_ref.SelectedIndex = 2 Then
                    ss = ss & ", ref=TRUE"
                End If
            End If
        End If
        '5
        If txt_groups.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "groups=" & txt_groups.Text
            Else
                ss = ss & ", groups=" & txt_groups.Text
            End If
        End If
        '6
        If txt_weights.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "weights=" & txt_weights.Text
            Else
                ss = ss & ", weights=" & txt_weights.Text
            End If
        End If
        '7
        If txt_jitter_amount.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "jitter.amount=" & txt_jitter_amount.Text
            Else
                ss = ss & ", jitter.amount=" & txt_jitter_amount.Text
            End If
        End If
        '8
        If txt_type.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "type=" & txt_type.Text
            Else
                ss = ss & ", type=" & txt_type.Text
            End If
        End If
        '9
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
