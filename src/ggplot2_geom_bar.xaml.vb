' Collects geom_bar arguments typed into the dialog and turns them into an R argument list such as
' "(mapping=aes(x), alpha=0.5)", stored in ReturnCode with IsApply set before the window closes.
' The OK button and the Enter key build the string, Escape and the cancel button close without
' building it, and F1 asks the main window's myRHelp to show help for ggplot2's geom_bar.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

'http://ggplot2.tidyverse.org/reference/geom_bar.html
Partial Public Class ggplot2_geom_bar
    Inherits Window

    ''' <summary>
    ''' Stays False unless Button2_Click finishes, so a closed window with IsApply False means the
    ''' user cancelled and ReturnCode is still empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire more than once, for example when the window is shown again, and this flag
    ''' limits the height check to the first time.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' While SizeToContent is on, the window resizes to fit its content, so it is switched
            ' to Manual first, otherwise the 500 cap would not hold.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Enter acts like the OK button; the handler never reads its sender or event
            ' arguments, so passing Nothing is harmless.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The application's main window is cast to MainWindow so its myRHelp member can be
            ' reached.
            Dim myWin As MainWindow = Application.Current.MainWindow
            myWin.myRHelp.GetFunctionHelpOut("ggplot2", "geom_bar")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(" alone, so a length of 1 means no argument has been added yet;
        ' each field uses this to decide whether it needs a leading ", ".
        Dim strR As String = "("
        Dim cbi As ComboBoxItem

        ' Text is copied as typed, without quotes, so it must already be valid R; for example,
        ' mapping "aes(x=cut)" followed by fill "red" gives "(mapping=aes(x=cut), fill=red)".
        If txt_mapping.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "mapping=" & txt_mapping.Text Else strR = strR & ", mapping=" & txt_mapping.Text
        End If
        If txt_data.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "data=" & txt_data.Text Else strR = strR & ", data=" & txt_data.Text
        End If
        If txt_stat.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "stat=" & txt_stat.Text Else strR = strR & ", stat=" & txt_stat.Text
        End If
        ' Index 0 is treated as "no position" and adds nothing; any other choice is the only
        ' argument wrapped in double quotes, for example "(position="dodge")".
        If cb_position.SelectedIndex > 0 Then
            cbi = cb_position.SelectedItem
            If strR.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then strR = strR & "position=""" & cbi.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then strR = strR & ", position=""" & cbi.Content.ToString & """"
            End If
        End If
        If txt_x.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "x=" & txt_x.Text Else strR = strR & ", x=" & txt_x.Text
        End If
        If txt_alpha.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "alpha=" & txt_alpha.Text Else strR = strR & ", alpha=" & txt_alpha.Text
        End If
        If txt_colour.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "colour=" & txt_colour.Text Else strR = strR & ", colour=" & txt_colour.Text
        End If
        If txt_fill.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "fill=" & txt_fill.Text Else strR = strR & ", fill=" & txt_fill.Text
        End If
        If txt_linetype.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "linetype=" & txt_linetype.Text Else strR = strR & ", linetype=" & txt_linetype.Text
        End If
        If txt_size.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "size=" & txt_size.Text Else strR = strR & ", size=" & txt_size.Text
        End If
        If txt_weight.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "weight=" & txt_weight.Text Else strR = strR & ", weight=" & txt_weight.Text
        End If
        ' If every field is empty, the result is "()".
        ReturnCode = strR & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
