' A dialog that turns its text boxes and debug combo box into an R argument list for grDevices
' pictex. Pressing Enter or Button2 builds a string such as "(file =x, width =5)", stores it in
' ReturnCode, sets IsApply and closes the window, so callers read both fields after it closes.
' Escape or Button1 closes without setting them. F1 asks the main window's help object for the
' pictex page.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class grDevices_pictex

    ''' <summary>
    ''' IsApply stays False unless Button2_Click runs to the end, which lets a caller tell applying
    ''' from cancelling.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap below run only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Enter reuses the OK handler, and passing Nothing works because that handler never
            ' reads its sender or event arguments.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f = DirectCast(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("grDevices", "pictex")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If (Me.FirstLoad) Then
            If (Me.ActualHeight > 500) Then
                ' Switching to manual sizing stops SizeToContent from growing the window past the
                ' 500 pixel cap again.
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            Me.FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Later, rcode.Length = 1 means only "(" is present, so no leading comma is added; for
        ' example, width 5 and bg 2 alone give "(width =5, bg=2)".
        Dim rcode As String = "("

        If txt_file.Text <> "" Then rcode = rcode & "file =" & txt_file.Text
        If txt_width.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "width =" & txt_width.Text
            Else
                rcode = rcode & ", width =" & txt_width.Text
            End If
        End If
        If txt_heigth.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "height=" & txt_heigth.Text
            Else
                rcode = rcode & ", height=" & txt_heigth.Text
            End If
        End If
        ' Index 0 leaves debug out of the call, while 1 and 2 add FALSE and TRUE.
        If cb_debug.SelectedIndex > 0 Then
            If rcode.Length = 1 Then
                If cb_debug.SelectedIndex = 1 Then
                    rcode = rcode & "debug=FALSE"
                ElseIf cb_debug.SelectedIndex = 2 Then
                    rcode = rcode & "debug=TRUE"
                End If
            Else
                If cb_debug.SelectedIndex = 1 Then
                    rcode = rcode & ", debug=FALSE"
                ElseIf cb_debug.SelectedIndex = 2 Then
                    rcode = rcode & ", debug=TRUE"
                End If
            End If
        End If
        If txt_bg.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "bg=" & txt_bg.Text
            Else
                rcode = rcode & ", bg=" & txt_bg.Text
            End If
        End If
        If txt_fg.Text <> "" Then
            If rcode.Length = 1 Then
                rcode = rcode & "fg=" & txt_fg.Text
            Else
                rcode = rcode & ", fg=" & txt_fg.Text
            End If
        End If


        ' When every field is empty, ReturnCode becomes "()".
        ReturnCode = rcode & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
