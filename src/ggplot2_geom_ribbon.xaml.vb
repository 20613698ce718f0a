' Builds the argument list for an R ggplot2 geom_ribbon call from the dialog's text boxes and
' combo boxes. Button2_Click runs on the OK button or Enter and joins each field that is set as
' name=value in a fixed order. It stores the parenthesised text in ReturnCode, sets IsApply and
' closes the window. Escape or Button1 close without setting either field, F1 shows the R help for
' geom_ribbon through the main window, and the first Loaded event caps the height.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls

Public Class ggplot2_geom_ribbon
    ''' <summary>
    ''' IsApply turns True only at the end of Button2_Click; while it is False, ReturnCode keeps its
    ''' empty starting value.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' FirstLoad limits the height check to the first Loaded event, so later Loaded events leave
    ''' the user's sizing alone.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Manual sizing must be set before Height; otherwise the window keeps following its
            ' content and the 500 limit would not hold.
            If (Me.ActualHeight > 500) Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the OK handler, which ignores both arguments, so Nothing is passed for
            ' each.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The application's main window is used as MainWindow to reach myRHelp, which receives
            ' the package and function name for the help lookup.
            Dim ThisWin As MainWindow = Application.Current.MainWindow
            ThisWin.myRHelp.GetFunctionHelpOut("ggplot2", "geom_ribbon")
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' A length of 1 in the checks below means only "(" is present, which decides whether a ",
        ' " separator comes before the next argument.
        Dim ReturnValue As String = "("
        Dim TempItem As ComboBoxItem
        '0 mapping=NULL
        If txt_mapping.Text <> "" Then
            ' mapping is the first candidate, so it is appended with no separator check.
            ReturnValue = ReturnValue & "mapping=" & txt_mapping.Text
        End If
        '1 data=NULL
        If txt_data.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "data=" & txt_data.Text
            Else
                ReturnValue = ReturnValue & ", data=" & txt_data.Text
            End If
        End If
        ' The first entry of each combo box means leave the argument out; any later entry is
        ' written as a quoted R string via Chr(34).
        If cb_stat.SelectedIndex > 0 Then
            TempItem = cb_stat.SelectedItem
            If ReturnValue.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then ReturnValue = ReturnValue & "stat=" & Chr(34) & TempItem.Content.ToString & Chr(34)
            Else
                If cb_stat.SelectedIndex > 0 Then ReturnValue = ReturnValue & ", stat=" & Chr(34) & TempItem.Content.ToString & Chr(34)
            End If
        End If
        'position -------------------------
        If cb_position.SelectedIndex > 0 Then
            TempItem = cb_position.SelectedItem
            If ReturnValue.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then ReturnValue = ReturnValue & "position=" & Chr(34) & TempItem.Content.ToString & Chr(34)
            Else
                If cb_position.SelectedIndex > 0 Then ReturnValue = ReturnValue & ", position=" & Chr(34) & TempItem.Content.ToString & Chr(34)
            End If
        End If
        ' na.rm is written as an unquoted R logical: index 1 gives FALSE and index 2 gives TRUE,
        ' while index 0 or any other index adds nothing.
        If cb_na_rm.SelectedIndex > 0 Then
            If ReturnValue.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    ReturnValue = ReturnValue & "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    ReturnValue = ReturnValue & "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    ReturnValue = ReturnValue & ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    ReturnValue = ReturnValue & ", na.rm=TRUE"
                End If
            End If
        End If
        ' Text fields are inserted exactly as typed, so R evaluates them as expressions or column
        ' names rather than strings.
        If txt_x.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "x=" & txt_x.Text
            Else
                ReturnValue = ReturnValue & ", x=" & txt_x.Text
            End If
        End If
        If txt_ymax.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "ymax=" & txt_ymax.Text
            Else
                ReturnValue = ReturnValue & ", ymax=" & txt_ymax.Text
            End If
        End If
        If txt_ymin.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "ymin=" & txt_ymin.Text
            Else
                ReturnValue = ReturnValue & ", ymin=" & txt_ymin.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "alpha=" & txt_alpha.Text
            Else
                ReturnValue = ReturnValue & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "colour=" & txt_colour.Text
            Else
                ReturnValue = ReturnValue & ", colour=" & txt_colour.Text
            End If
        End If
        If txt_fill.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "fill=" & txt_fill.Text
            Else
                ReturnValue = ReturnValue & ", fill=" & txt_fill.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "linetype=" & txt_linetype.Text
            Else
                ReturnValue = ReturnValue & ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue = ReturnValue & "size=" & txt_size.Text
            Else
                ReturnValue = ReturnValue & ", size=" & txt_size.Text
            End If
        End If
        ' Example: with position at index 0, na.rm at index 2 and ymin "lo" filled, ReturnCode is
        ' "(na.rm=TRUE, ymin=lo)"; with nothing set it is "()".
        ReturnCode = ReturnValue & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
