' Runs a dialog that turns the geom_text fields into an R argument list such as "(mapping=aes(x),
' size=3)" and hands it back through the public IsApply and ReturnCode fields. Button2 or the
' Enter key builds the text from every non-empty field in a fixed order, stores it, sets IsApply
' and closes the window. Escape or Button1 closes without setting either field. F1 asks the main
' window's help object for the ggplot2 geom_text page. On first load the window is capped at 500
' pixels high.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_text
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so a window closed by Escape or Button1
    ''' reports no result and leaves ReturnCode empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window sized to its content and taller than 500 is switched to manual sizing so
            ' that the fixed 500 height holds.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Return Then
            ' Enter runs the same builder as the apply button; the handler ignores its sender and
            ' event arguments, so passing Nothing is enough.
            Call Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MW As MainWindow = Application.Current.MainWindow
            MW.myRHelp.GetFunctionHelpOut("ggplot2", "geom_text")
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' RCode starts as "(", so a length of 1 means nothing has been added yet and the next
        ' argument needs no ", " prefix. For example, with only data "df" and x "3" filled, the
        ' result is "(data=df, x=3)".
        Dim RCode = "("
        ' Text fields are pasted verbatim as R expressions with no quoting, so a string value must
        ' be typed with its own quotes.
        If txt_mapping.Text <> "" Then
            RCode &= "mapping=" & txt_mapping.Text
        End If
        If txt_data.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "data=" & txt_data.Text
            Else
                RCode &= ", data=" & txt_data.Text
            End If
        End If
        ' Index 0 of each combo box counts as "not set". Stat and position values are wrapped in
        ' double quotes, so an item showing abc becomes stat="abc".
        If cb_stat.SelectedIndex > 0 Then
            Dim Item As ComboBoxItem = cb_stat.SelectedItem
            If RCode.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then RCode &= "stat=""" & Item.Content.ToString & """"
            Else
                If cb_stat.SelectedIndex > 0 Then RCode &= ", stat=""" & Item.Content.ToString & """"
            End If
        End If
        If cb_position.SelectedIndex > 0 Then
            Dim Item As ComboBoxItem = cb_position.SelectedItem
            If RCode.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then RCode &= "position=""" & Item.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then RCode &= ", position=""" & Item.Content.ToString & """"
            End If
        End If
        ' Parse index 1 gives FALSE and index 2 gives TRUE; any higher index adds nothing,
        ' although the combo still counts as selected.
        If cb_parse.SelectedIndex > 0 Then
            If RCode.Length = 1 Then
                If cb_parse.SelectedIndex = 1 Then
                    RCode &= "parse=FALSE"
                ElseIf cb_parse.SelectedIndex = 2 Then
                    RCode &= "parse=TRUE"
                End If
            Else
                If cb_parse.SelectedIndex = 1 Then
                    RCode &= ", parse=FALSE"
                ElseIf cb_parse.SelectedIndex = 2 Then
                    RCode &= ", parse=TRUE"
                End If
            End If
        End If
        ' The remaining arguments follow a fixed order: label, x, y, then alpha through vjust.
        ' That order sets their position in the output whatever order the fields appear on screen.
        If txt_label.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "label=" & txt_label.Text
            Else
                RCode &= ", label=" & txt_label.Text
            End If
        End If
        If txt_x.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "x=" & txt_x.Text
            Else
                RCode &= ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "y=" & txt_y.Text
            Else
                RCode &= ", y=" & txt_y.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "alpha=" & txt_alpha.Text
            Else
                RCode &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_angle.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "angle=" & txt_angle.Text
            Else
                RCode &= ", angle=" & txt_angle.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "colour=" & txt_colour.Text
            Else
                RCode &= ", colour=" & txt_colour.Text
            End If
        End If
        If txt_family.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "family=" & txt_family.Text
            Else
                RCode &= ", family=" & txt_family.Text
            End If
        End If
        If txt_fontface.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "fontface=" & txt_fontface.Text
            Else
                RCode &= ", fontface=" & txt_fontface.Text
            End If
        End If
        If txt_hjust.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "hjust=" & txt_hjust.Text
            Else
                RCode &= ", hjust=" & txt_hjust.Text
            End If
        End If
        If txt_lineheight.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "lineheight=" & txt_lineheight.Text
            Else
                RCode &= ", lineheight=" & txt_lineheight.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "size=" & txt_size.Text
            Else
                RCode &= ", size=" & txt_size.Text
            End If
        End If
        If txt_vjust.Text <> "" Then
            If RCode.Length = 1 Then
                RCode &= "vjust=" & txt_vjust.Text
            Else
                RCode &= ", vjust=" & txt_vjust.Text
            End If
        End If
        ' The closing parenthesis is always added, so a dialog with every field empty returns
        ' "()".
        ReturnCode = RCode & ")"
        ' IsApply and ReturnCode are both set before Close, so the values are in place when the
        ' window closes.
        IsApply = True
        Me.Close()
    End Sub

End Class
