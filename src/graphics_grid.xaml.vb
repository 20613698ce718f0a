' Dialog that builds a parenthesized argument list for grid from its text boxes and combo boxes.
' Enter or Button2 builds the text into ReturnCode, sets IsApply and closes. Escape or Button1
' closes with IsApply left False. F1 opens help for graphics/grid through the main window. The
' caller reads IsApply and ReturnCode once the window has closed.
Imports System.Windows

Public Class graphics_grid

    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, so the caller can tell an applied close from
    ''' a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, such as "(nx=3, col=2)", and stays "" after a cancel.
    ''' </summary>
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
            Return
        End If
        If e.Key = Input.Key.Enter Then
            ' Enter runs the same apply path; the handler never reads its Nothing arguments.
            Me.Button2_Click(Nothing, Nothing)
            Return
        End If
        If e.Key = Input.Key.F1 Then
            ' The cast assumes the application's main window is a MainWindow.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "grid")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Loaded can fire more than once, so the flag limits the height cap to the first load.
        If Not FirstLoad Then Return
        If Me.ActualHeight > 500 Then
            ' Switching to manual sizing keeps the 500 height instead of letting the window grow
            ' to fit its content.
            Me.SizeToContent = Windows.SizeToContent.Manual
            Me.Height = 500
        End If
        FirstLoad = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button2.Click
        ' Length 1 means only "(" has been written, so the first argument gets no leading comma.
        ' For example, ny "4" with lwd "2" gives "(ny=4, lwd=2)", and with every field empty the
        ' result is "()".
        Dim result As String = "("

        ' Text goes in exactly as typed.
        If txt_nx.Text <> "" Then
            If result.Length = 1 Then
                result &= "nx=" & txt_nx.Text
            Else
                result &= ", nx=" & txt_nx.Text
            End If
        End If
        If txt_ny.Text <> "" Then
            If result.Length = 1 Then
                result &= "ny=" & txt_ny.Text
            Else
                result &= ", ny=" & txt_ny.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If result.Length = 1 Then
                result &= "col=" & txt_col.Text
            Else
                result &= ", col=" & txt_col.Text
            End If
        End If

        ' Index 0 leaves lty out, and index n writes lty=n-1, so index 3 writes lty=2.
        If cb_lty.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then result &= "lty=" & 0
                If cb_lty.SelectedIndex = 2 Then result &= "lty=" & 1
                If cb_lty.SelectedIndex = 3 Then result &= "lty=" & 2
                If cb_lty.SelectedIndex = 4 Then result &= "lty=" & 3
                If cb_lty.SelectedIndex = 5 Then result &= "lty=" & 4
                If cb_lty.SelectedIndex = 6 Then result &= "lty=" & 5
                If cb_lty.SelectedIndex = 7 Then result &= "lty=" & 6
            Else
                If cb_lty.SelectedIndex = 1 Then result &= ", lty=" & 0
                If cb_lty.SelectedIndex = 2 Then result &= ", lty=" & 1
                If cb_lty.SelectedIndex = 3 Then result &= ", lty=" & 2
                If cb_lty.SelectedIndex = 4 Then result &= ", lty=" & 3
                If cb_lty.SelectedIndex = 5 Then result &= ", lty=" & 4
                If cb_lty.SelectedIndex = 6 Then result &= ", lty=" & 5
                If cb_lty.SelectedIndex = 7 Then result &= ", lty=" & 6
            End If
        End If

        If txt_lwd.Text <> "" Then
            If result.Length = 1 Then
                result &= "lwd=" & txt_lwd.Text
            Else
                result &= ", lwd=" & txt_lwd.Text
            End If
        End If

        ' Index 0 leaves equilogs out, index 1 writes FALSE and index 2 writes TRUE.
        If cb_equilogs.SelectedIndex > 0 Then
            If result.Length = 1 Then
                If cb_equilogs.SelectedIndex = 1 Then result &= "equilogs=FALSE"
                If cb_equilogs.SelectedIndex = 2 Then result &= "equilogs=TRUE"
            Else
                If cb_equilogs.SelectedIndex = 1 Then result &= ", equilogs=FALSE"
                If cb_equilogs.SelectedIndex = 2 Then result &= ", equilogs=TRUE"
            End If
        End If

        ReturnCode = result & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
