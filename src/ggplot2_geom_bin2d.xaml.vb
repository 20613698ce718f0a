' Collects geom_bin2d arguments typed into the dialog and joins them into an R argument list, such
' as "(data=df, fill=red)", which it stores in ReturnCode with IsApply set before the window
' closes. The layout mirrors the geom_bar dialog, with xmax, xmin, ymax and ymin fields in place
' of x. OK or Enter builds the string, Escape or the cancel button closes without it, and F1 asks
' the main window's myRHelp for ggplot2's geom_bin2d help.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class ggplot2_geom_bin2d
    Inherits Window

    ''' <summary>
    ''' Becomes True only once Button2_Click has filled ReturnCode; after any other way of closing
    ''' it stays False and ReturnCode stays empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Ensures the height limit below is applied only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Tall content is capped at 500 pixels; SizeToContent must be set to Manual first, or
            ' automatic sizing would override the new Height.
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
            ' Enter goes through the same code path as the OK button, so both give the same
            ' result.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myWin As MainWindow = Application.Current.MainWindow
            myWin.myRHelp.GetFunctionHelpOut("ggplot2", "geom_bin2d")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' A length of 1 means only "(" is present, and each field checks this to decide whether to
        ' add a leading ", ".
        Dim strR As String = "("
        Dim cbi As ComboBoxItem

        ' Fields are added in a fixed order with their text copied as typed; for example, data
        ' "df" and ymin "0" give "(data=df, ymin=0)".
        If txt_mapping.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "mapping=" & txt_mapping.Text Else strR = strR & ", mapping=" & txt_mapping.Text
        End If
        If txt_data.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "data=" & txt_data.Text Else strR = strR & ", data=" & txt_data.Text
        End If
        If txt_stat.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "stat=" & txt_stat.Text Else strR = strR & ", stat=" & txt_stat.Text
        End If
        ' Leaving the first entry selected omits position; any other entry's text is added in
        ' double quotes.
        If cb_position.SelectedIndex > 0 Then
            cbi = cb_position.SelectedItem
            If strR.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then strR = strR & "position=""" & cbi.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then strR = strR & ", position=""" & cbi.Content.ToString & """"
            End If
        End If
        ' The four bound fields are added in the order xmax, xmin, ymax, ymin, whatever order they
        ' appear in on screen; entering only xmin "1" and ymax "5" gives "(xmin=1, ymax=5)".
        If txt_xmax.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "xmax=" & txt_xmax.Text Else strR = strR & ", xmax=" & txt_xmax.Text
        End If
        If txt_xmin.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "xmin=" & txt_xmin.Text Else strR = strR & ", xmin=" & txt_xmin.Text
        End If
        If txt_ymax.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "ymax=" & txt_ymax.Text Else strR = strR & ", ymax=" & txt_ymax.Text
        End If
        If txt_ymin.Text <> "" Then
            If strR.Length = 1 Then strR = strR & "ymin=" & txt_ymin.Text Else strR = strR & ", ymin=" & txt_ymin.Text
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
        ' With every field empty, ReturnCode is "()" and IsApply is still set to True.
        ReturnCode = strR & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
