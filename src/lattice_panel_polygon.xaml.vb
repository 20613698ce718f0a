' A dialog that collects optional argument values for the "lattice" "panel.polygon" call and
' assembles them into one parenthesised argument list. OK or Enter stores the text in ReturnCode,
' sets IsApply and closes the window. Cancel or Escape closes it and leaves both fields unchanged.
' The caller reads both public fields after the window closes. F1 opens the matching help through
' the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_polygon
    ''' <summary>
    ''' Becomes True only on the OK path, so the caller can tell an applied dialog from a cancelled
    ''' one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless OK runs; then it holds text such as "(x=1, col=2)".
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap to the first Loaded event, so later loads keep any size the user set.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the OK handler; the Nothing arguments are harmless because that handler
            ' never reads them.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim M_MainWindow As MainWindow = Application.Current.MainWindow
            M_MainWindow.myRHelp.GetFunctionHelpOut("lattice", "panel.polygon")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad = True Then
            ' Sizing to content is switched off so that the fixed 500 height holds instead of
            ' growing with the content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        'button cancel
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        'button ok
        Dim ReturnString As String = "("
        If Me.txt_x.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "x=" & txt_x.Text
            Else
                ReturnString &= ", x=" & txt_x.Text
            End If
        End If
        If Me.txt_y.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "y=" & txt_y.Text
            Else
                ReturnString &= ", y=" & txt_y.Text
            End If
        End If
        If Me.txt_border.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "border=" & txt_border.Text
            Else
                ReturnString &= ", border=" & txt_border.Text
            End If
        End If
        If Me.txt_col.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "col=" & txt_col.Text
            Else
                ReturnString &= ", col=" & txt_col.Text
            End If
        End If
        If Me.txt_fill.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "fill=" & txt_fill.Text
            Else
                ReturnString &= ", fill=" & txt_fill.Text
            End If
        End If

        If Me.txt_font.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "font=" & txt_font.Text
            Else
                ReturnString &= ", font=" & txt_font.Text
            End If
        End If

        If Me.txt_fontface.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "fontface=" & txt_fontface.Text
            Else
                ReturnString &= ", fontface=" & txt_fontface.Text
            End If
        End If

        If Me.txt_identifier.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "identifier=" & txt_identifier.Text
            Else
                ReturnString &= ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The argument is written as "name.type", even though the text box name uses an
        ' underscore.
        If Me.txt_name_type.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString &= "name.type=" & txt_name_type.Text
            Else
                ReturnString &= ", name.type=" & txt_name_type.Text
            End If
        End If

        ReturnCode = ReturnString & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
