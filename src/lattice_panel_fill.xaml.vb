' Builds the argument list for a lattice panel.fill call from three text boxes: col, border and
' identifier. Button2_Click or the Enter key writes the list to ReturnCode and sets IsApply before
' closing the window. Escape or Button1 close it with IsApply still False. F1 shows panel.fill
' help through the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup
Imports System.Windows.Media.Animation
Public Class lattice_panel_fill
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True
    'controls: txt_col, txt_border, txt_identifier 
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        If e.Key = Key.Enter Then Button2_Click(Nothing, Nothing)
        If e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.fill")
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
        ' Each non-empty box adds name=value, with a comma only once an argument is already
        ' present, tested by ss still being just "(". Example: col typed as "grey" with its quotes
        ' and border left blank gives (col="grey"); the text goes in unchanged.
        Dim ss As String = "("
        '1
        If txt_col.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "col=" & txt_col.Text
            Else
                ss = ss & ", col=" & txt_col.Text
            End If
        End If
        '2
        If txt_border.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "border=" & txt_border.Text
            Else
                ss = ss & ", border=" & txt_border.Text
            End If
        End If
        '3
        If txt_identifier.Text <> "" Then
            If ss.Length = 1 Then
                ss = ss & "identifier=" & txt_identifier.Text
            Else
                ss = ss & ", identifier=" & txt_identifier.Text
            End If
        End If
        'return...
        ReturnCode = ss & ")"
        ' Set last before closing; it is the only signal that ReturnCode holds a result from this
        ' dialog.
        IsApply = True
        Me.Close()
    End Sub
End Class
