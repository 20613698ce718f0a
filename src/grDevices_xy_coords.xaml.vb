' A WPF dialog that turns user input into an argument list for R's grDevices xy.coords, such as
' "(x=a, log=\"xy\")", and stores it in ReturnCode. Enter or the second button builds the list,
' sets IsApply and closes the window; Escape or the first button just close it. Empty text boxes
' and combos at index 0 are left out, and F1 opens the xy.coords help page. On first load the
' window is capped at 500 pixels tall.
Imports System.Windows

Public Class grDevices_xy_coords

    ''' <summary>
    ''' Set to True only by Button2_Click, so False after closing means the user cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Starts as "" rather than Nothing, so a cancelled dialog leaves an empty string.
    ''' </summary>
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim myWin As MainWindow = Application.Current.MainWindow
            myWin.myRHelp.GetFunctionHelpOut("grDevices", "xy.coords")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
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
        ' A length of 1 means only "(" has been written, so the next option needs no leading
        ' comma.
        Dim out As String = "("
        ' The x, y, xlab and ylab values are inserted as typed; labels must therefore include
        ' their own R quotes.
        If Me.txt_x.Text <> "" Then
            out = out & "x=" & txt_x.Text
        End If
        If Me.txt_y.Text <> "" Then
            If out.Length = 1 Then
                out = out & "y=" & txt_y.Text
            Else
                out = out & ", y=" & txt_y.Text
            End If
        End If
        If Me.txt_xlab.Text <> "" Then
            If out.Length = 1 Then
                out = out & "xlab=" & txt_xlab.Text
            Else
                out = out & ", xlab=" & txt_xlab.Text
            End If
        End If
        If Me.txt_ylab.Text <> "" Then
            If out.Length = 1 Then
                out = out & "ylab=" & txt_ylab.Text
            Else
                out = out & ", ylab=" & txt_ylab.Text
            End If
        End If
        ' Index 1 writes log="x", index 2 log="y" and index 3 log="xy"; index 0 omits the
        ' argument.
        If cb_log.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_log.SelectedIndex = 1 Then
                    out = out & "log=""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    out = out & "log=""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    out = out & "log=""xy"""
                End If
            Else
                If cb_log.SelectedIndex = 1 Then
                    out = out & ", log=""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    out = out & ", log=""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    out = out & ", log=""xy"""
                End If
            End If
        End If
        ' Index 1 writes recycle=FALSE and index 2 writes recycle=TRUE.
        If cb_recycle.SelectedIndex > 0 Then
            If out.Length = 1 Then
                If cb_recycle.SelectedIndex = 1 Then
                    out = out & "recycle=FALSE"
                ElseIf cb_recycle.SelectedIndex = 2 Then
                    out = out & "recycle=TRUE"
                End If
            Else
                If cb_recycle.SelectedIndex = 1 Then
                    out = out & ", recycle=FALSE"
                ElseIf cb_recycle.SelectedIndex = 2 Then
                    out = out & ", recycle=TRUE"
                End If
            End If
        End If
        ' Example: with only y "b" and recycle at index 2, the result is "(y=b, recycle=TRUE)".
        ReturnCode = out & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
