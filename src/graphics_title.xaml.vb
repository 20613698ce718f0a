' Runs a modal dialog that collects options for the "graphics" package's "title" function and
' turns them into a parenthesised name=value argument list. Button2_Click, which also runs on
' Enter, joins the non-empty fields in a fixed order, stores the result in ReturnCode, sets
' IsApply and closes the window. Escape and Button1 close it without touching either field. The
' caller is expected to read IsApply and ReturnCode after the window closes. F1 asks the main
' window's help object for this function's help.
Imports System.Windows
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Threading

Public Class graphics_title
    ''' <summary>
    ''' Only Button2_Click sets this, so every other way of closing leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False               'Flag indicating the OK button is clicked
    ''' <summary>
    ''' When OK is used this always holds at least "()", which is the result if every field is blank
    ''' and cb_outer is at index 0.
    ''' </summary>
    Public ReturnCode As String = ""                'Return code when dialog is closed
    ''' <summary>
    ''' Makes the height cap in my_Loaded apply only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Passes Nothing for both arguments because Button2_Click never reads them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "title")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Caps a tall dialog at 500 pixels. Switching to Manual first stops the window from
            ' resizing itself to its content again.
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
        Dim tmp_string As String = "("
        'main=...
        If txt_main.Text <> "" Then
            ' A length of 1 means only "(" is present, so no comma is written. For example, main
            ' "A" and xlab "X" give "(main=A, xlab=X)". Text is copied verbatim, so any quoting is
            ' up to the user.
            If tmp_string.Length = 1 Then
                tmp_string &= "main=" & txt_main.Text
            Else
                tmp_string &= ", main=" & txt_main.Text
            End If
        End If
        'sub=...
        If txt_sub.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string &= "sub=" & txt_sub.Text
            Else
                tmp_string &= ", sub=" & txt_sub.Text
            End If
        End If
        'xlab=...
        If txt_xlab.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string &= "xlab=" & txt_xlab.Text
            Else
                tmp_string &= ", xlab=" & txt_xlab.Text
            End If
        End If
        'ylab=...
        If txt_ylab.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string &= "ylab=" & txt_ylab.Text
            Else
                tmp_string &= ", ylab=" & txt_ylab.Text
            End If
        End If
        'line=...
        If txt_line.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string &= "line=" & txt_line.Text
            Else
                tmp_string &= ", line=" & txt_line.Text
            End If
        End If

        'outer=...
        If cb_outer.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then
                    tmp_string &= "outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    tmp_string &= "outer=TRUE"
                End If
            Else
                If cb_outer.SelectedIndex = 1 Then
                    tmp_string &= ", outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    tmp_string &= ", outer=TRUE"
                End If
            End If
        End If

        ReturnCode = tmp_string & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
