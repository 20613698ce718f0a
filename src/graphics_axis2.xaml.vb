' Dialog that turns its text boxes and side combo box into a parenthesized, comma-separated
' argument list. Button2 or Enter builds the list, stores it in ReturnCode, sets IsApply and
' closes the window. Escape or Button1 closes it with IsApply still False and ReturnCode still
' empty. F1 passes "graphics" and "Axis" to the main window's myRHelp.
Imports System.Windows
Imports System.Windows.Input
Public Class graphics_Axis2
    ''' <summary>
    ''' Set to False after the first Loaded event, so the height cap in my_Loaded runs only once per
    ''' window instance.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""


    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' The handler never reads sender or e, so passing Nothing runs the same apply path as
            ' clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim ParentForm As MainWindow = Application.Current.MainWindow
            ParentForm.myRHelp.GetFunctionHelpOut("graphics", "Axis")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Automatic sizing is switched off first so that the fixed 500 height holds
                ' instead of the window fitting its content again.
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
        Dim LineToPrint As String

        ' Each argument is added only when it has a value, and box text goes in verbatim. A length
        ' of 1 means only "(" is there yet, so the first argument gets no leading comma. Example:
        ' x "1:3", at empty, side index 2 and labels "c('a','b')" give "(x=1:3, side=2,
        ' labels=c('a','b'))". With everything empty the result is "()".
        LineToPrint = "("
        If txt_x.Text <> "" Then
            If LineToPrint.Length = 1 Then
                LineToPrint = LineToPrint & "x=" & txt_x.Text
            Else
                LineToPrint = LineToPrint & ", x=" & txt_x.Text
            End If
        End If
        If txt_at.Text <> "" Then
            If LineToPrint.Length = 1 Then
                LineToPrint = LineToPrint & "at=" & txt_at.Text
            Else
                LineToPrint = LineToPrint & ", at=" & txt_at.Text
            End If
        End If
        ' Index 0 leaves side out, and indexes 1 to 4 map directly to side=1 through side=4.
        If cb_side.SelectedIndex > 0 Then
            If LineToPrint.Length = 1 Then
                If cb_side.SelectedIndex = 1 Then
                    LineToPrint = LineToPrint & "side=1"
                ElseIf cb_side.SelectedIndex = 2 Then
                    LineToPrint = LineToPrint & "side=2"
                ElseIf cb_side.SelectedIndex = 3 Then
                    LineToPrint = LineToPrint & "side=3"
                ElseIf cb_side.SelectedIndex = 4 Then
                    LineToPrint = LineToPrint & "side=4"
                End If
            Else
                If cb_side.SelectedIndex = 1 Then
                    LineToPrint = LineToPrint & ", side=1"
                ElseIf cb_side.SelectedIndex = 2 Then
                    LineToPrint = LineToPrint & ", side=2"
                ElseIf cb_side.SelectedIndex = 3 Then
                    LineToPrint = LineToPrint & ", side=3"
                ElseIf cb_side.SelectedIndex = 4 Then
                    LineToPrint = LineToPrint & ", side=4"
                End If
            End If
        End If

        If txt_labels.Text <> "" Then
            If LineToPrint.Length = 1 Then
                LineToPrint = LineToPrint & "labels=" & txt_labels.Text
            Else
                LineToPrint = LineToPrint & ", labels=" & txt_labels.Text
            End If
        End If

        ReturnCode = LineToPrint & ")"
        ' IsApply becomes True only here, so a True value shows that ReturnCode holds a built list
        ' and the window was not cancelled.
        IsApply = True
        Me.Close()
    End Sub

End Class
