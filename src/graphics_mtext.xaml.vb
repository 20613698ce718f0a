' Builds an argument list for an mtext call from this dialog's text boxes and combo boxes. Button2
' or Enter writes the list into ReturnCode, sets IsApply and closes; Escape or Button1 closes with
' IsApply still False, so the caller should read ReturnCode only when IsApply is True. F1 asks the
' main window's help object for the graphics/mtext help page. On the first load the window height
' is capped at 500.
Imports System.Windows

Public Class graphics_mtext
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keeps the height cap in my_Loaded to the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
		If e.Key = Windows.Input.Key.Escape Then  ' close window on escape
			Me.Close()
		ElseIf e.Key = Windows.Input.Key.Return Then
            ' Enter runs the apply handler directly; passing Nothing is fine because Button2_Click
            ' never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then 'open online help
            Dim CurWin As MainWindow = Application.Current.MainWindow
            CurWin.myRHelp.GetFunctionHelpOut("graphics", "mtext")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then 'only run once
            If Me.ActualHeight > 500 Then
                ' SizeToContent is switched off first so the fixed height of 500 replaces the
                ' content-driven size.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
		Me.Close()
	End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(", so a length of 1 means nothing has been added yet, and each
        ' field uses that test to decide whether it needs a leading ", ". Values are inserted
        ' exactly as typed, so quotes must come from the user: text "Hi" with quotes, side index 3
        ' and cex 0.8 give ("Hi", side=3, cex=0.8).
        Dim code As String = "("
        If txt_text.Text <> "" Then
            code &= txt_text.Text
        End If
        ' Index 0 means no choice, and indexes 1 to 4 map to side=1 to side=4; any higher index
        ' adds nothing.
        If cb_side.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_side.SelectedIndex = 1 Then code &= "side=1"
                If cb_side.SelectedIndex = 2 Then code &= "side=2"
                If cb_side.SelectedIndex = 3 Then code &= "side=3"
                If cb_side.SelectedIndex = 4 Then code &= "side=4"
            Else
                If cb_side.SelectedIndex = 1 Then code &= ", side=1"
                If cb_side.SelectedIndex = 2 Then code &= ", side=2"
                If cb_side.SelectedIndex = 3 Then code &= ", side=3"
                If cb_side.SelectedIndex = 4 Then code &= ", side=4"
            End If
        End If
        If txt_line.Text <> "" Then
            If code.Length = 1 Then
                code &= "line=" & txt_line.Text
            Else
                code &= ", line=" & txt_line.Text
            End If
        End If
        ' Index 1 adds outer=FALSE and index 2 adds outer=TRUE.
        If cb_outer.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then code &= "outer=FALSE"
                If cb_outer.SelectedIndex = 2 Then code &= "outer=TRUE"
            Else
                If cb_outer.SelectedIndex = 1 Then code &= ", outer=FALSE"
                If cb_outer.SelectedIndex = 2 Then code &= ", outer=TRUE"
            End If
        End If
        If txt_at.Text <> "" Then
            If code.Length = 1 Then
                code &= "at=" & txt_at.Text
            Else
                code &= ", at=" & txt_at.Text
            End If
        End If
        If txt_adj.Text <> "" Then
            If code.Length = 1 Then
                code &= "adj=" & txt_adj.Text
            Else
                code &= ", adj=" & txt_adj.Text
            End If
        End If
        If txt_padj.Text <> "" Then
            If code.Length = 1 Then
                code &= "padj=" & txt_padj.Text
            Else
                code &= ", padj=" & txt_padj.Text
            End If
        End If
        If txt_cex.Text <> "" Then
            If code.Length = 1 Then
                code &= "cex=" & txt_cex.Text
            Else
                code &= ", cex=" & txt_cex.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If code.Length = 1 Then
                code &= "col=" & txt_col.Text
            Else
                code &= ", col=" & txt_col.Text
            End If
        End If
        If txt_font.Text <> "" Then
            If code.Length = 1 Then
                code &= "font=" & txt_font.Text
            Else
                code &= ", font=" & txt_font.Text
            End If
        End If

        ' When every field is left empty the result is "()".
        ReturnCode = code & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
