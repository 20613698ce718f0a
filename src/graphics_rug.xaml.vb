' Builds an argument list for the "graphics"/"rug" help topic in the same way as the other
' dialogs. Enter or Button2 stores the text in ReturnCode, sets IsApply and closes; Escape or
' Button1 only closes. Unlike the named fields, x is inserted first, with no name.
Imports System.Windows
Public Class graphics_rug
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Same apply path as clicking Button2; sender and e are not used.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim myMainWindown As MainWindow = Application.Current.MainWindow
            myMainWindown.myRHelp.GetFunctionHelpOut("graphics", "rug")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' On the first load only, caps a content-sized window at a fixed 500 height.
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
        Dim tmp As String = "("

        ' Added with no "x=", so it is the first unnamed argument. Once x is present, Length is
        ' above 1 and every later field is preceded by ", ".
        If txt_x.Text <> "" Then
            tmp = tmp & txt_x.Text
        End If

        If txt_ticksize.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ticksize=" & txt_ticksize.Text
            Else
                tmp = tmp & ", ticksize=" & txt_ticksize.Text
            End If
        End If
        ' Index 0 leaves side out; indexes 1 to 4 become side 1 to 4 unchanged.
        If cb_side.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_side.SelectedIndex = 1 Then
                    tmp = tmp & "side=1"
                ElseIf cb_side.SelectedIndex = 2 Then
                    tmp = tmp & "side=2"
                ElseIf cb_side.SelectedIndex = 3 Then
                    tmp = tmp & "side=3"
                ElseIf cb_side.SelectedIndex = 4 Then
                    tmp = tmp & "side=4"
                End If
            Else
                If cb_side.SelectedIndex = 1 Then
                    tmp = tmp & ", side=1"
                ElseIf cb_side.SelectedIndex = 2 Then
                    tmp = tmp & ", side=2"
                ElseIf cb_side.SelectedIndex = 3 Then
                    tmp = tmp & ", side=3"
                ElseIf cb_side.SelectedIndex = 4 Then
                    tmp = tmp & ", side=4"
                End If

            End If
        End If
        If txt_lwd.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "lwd=" & txt_lwd.Text
            Else
                tmp = tmp & ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "col=" & txt_col.Text
            Else
                tmp = tmp & ", col=" & txt_col.Text
            End If
        End If
        ' Index 0 leaves quiet out; index 1 gives FALSE and index 2 gives TRUE.
        If cb_quiet.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_quiet.SelectedIndex = 1 Then
                    tmp = tmp & "quiet=FALSE"
                ElseIf cb_quiet.SelectedIndex = 2 Then
                    tmp = tmp & "quiet=TRUE"
                End If
            Else
                If cb_quiet.SelectedIndex = 1 Then
                    tmp = tmp & ", quiet=FALSE"
                ElseIf cb_quiet.SelectedIndex = 2 Then
                    tmp = tmp & ", quiet=TRUE"
                End If
            End If
        End If
        ' Example: x "v", ticksize empty, side index 2 and quiet index 2 give "(v, side=2,
        ' quiet=TRUE)".
        ReturnCode = tmp & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
