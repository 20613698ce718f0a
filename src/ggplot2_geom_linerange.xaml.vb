' Builds the argument list for an R call to ggplot2's geom_linerange from the dialog's fields and
' hands it back as text. The Apply button, or Enter, walks the fields in a fixed order and joins
' the filled ones into a string such as "(mapping=aes(a), size=2)". That string is stored in
' ReturnCode, IsApply is set, and the window closes. Escape and the other button close the window
' without touching either field. F1 opens the R help page for the function through the main
' window.
Imports System.Windows
Imports System.Windows.Controls

Public Class ggplot2_geom_linerange

    ''' <summary>
    ''' Only Button2_Click sets this to True, so a window closed any other way leaves IsApply False
    ''' and ReturnCode empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' FirstLoad limits this to the first Loaded event: a window whose content made it taller
        ' than 500 stops sizing to content and is fixed at 500 high.
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Enter takes the same path as the Apply button; passing Nothing is harmless because
            ' the handler never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim myCurrentWindow As MainWindow = Application.Current.MainWindow
            ' The main window's myRHelp is asked for help on package "ggplot2", function
            ' "geom_linerange".
            myCurrentWindow.myRHelp.GetFunctionHelpOut("ggplot2", "geom_linerange")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim myComboBox As ComboBoxItem
        ' tmp starts as "(", so a Length of 1 means no argument has been added yet and the next
        ' one needs no leading comma. For example, with only data "df" and size "2" filled, the
        ' result is "(data=df, size=2)".
        Dim tmp As String = "("
        If txt_mapping.Text <> "" Then
            tmp = tmp & "mapping=" & txt_mapping.Text
        End If
        If txt_data.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "data=" & txt_data.Text
            Else
                tmp = tmp & ", data=" & txt_data.Text
            End If
        End If
        ' Index 0 of each combo box counts as "not set" and adds nothing. Any other choice adds
        ' its item text wrapped in double quotes as an R string, e.g. stat="name".
        If cb_stat.SelectedIndex > 0 Then
            myComboBox = cb_stat.SelectedItem
            If tmp.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    tmp = tmp & "stat=""" & myComboBox.Content.ToString & """"
                End If
            Else
                If cb_stat.SelectedIndex > 0 Then
                    tmp = tmp & ", stat=""" & myComboBox.Content.ToString & """"
                End If
            End If
        End If
        If cb_position.SelectedIndex > 0 Then
            myComboBox = cb_position.SelectedItem
            If tmp.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    tmp = tmp & "position=""" & myComboBox.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    tmp = tmp & ", position=""" & myComboBox.Content.ToString & """"
                End If
            End If
        End If
        ' Text fields go in verbatim and unquoted, so each must already be a valid R expression; a
        ' colour name must be typed with its own quotes.
        If txt_x.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "x=" & txt_x.Text
            Else
                tmp = tmp & ", x=" & txt_x.Text
            End If
        End If
        If txt_ymax.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ymax=" & txt_ymax.Text
            Else
                tmp = tmp & ", ymax=" & txt_ymax.Text
            End If
        End If
        If txt_ymin.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ymin=" & txt_ymin.Text
            Else
                tmp = tmp & ", ymin=" & txt_ymin.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "alpha=" & txt_alpha.Text
            Else
                tmp = tmp & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "colour=" & txt_colour.Text
            Else
                tmp = tmp & ", colour=" & txt_colour.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "linetype=" & txt_linetype.Text
            Else
                tmp = tmp & ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "size=" & txt_size.Text
            Else
                tmp = tmp & ", size=" & txt_size.Text
            End If
        End If
        ' The closing parenthesis is always added, so a dialog with every field empty returns
        ' "()".
        Me.ReturnCode = tmp & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
