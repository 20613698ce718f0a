' Builds the argument list for an R call to ggplot2's geom_map from the dialog's fields and
' returns it as text in ReturnCode, setting IsApply before the window closes. Only the Apply
' button or Enter produces a result; Escape or the other button just closes. The fields are added
' in a fixed order, separated by commas. Loading caps a tall window at 500 pixels, and F1 opens
' the function's R help.
Imports System.Windows
Imports System.Windows.Controls

Public Class ggplot2_geom_map

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' This runs once, guarded by FirstLoad: if the first layout is taller than 500, content sizing
    ''' is turned off and the height is fixed at 500.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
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
            ' Enter reuses the Apply handler with Nothing arguments, which it never reads.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim myCurrentWindow As MainWindow = Application.Current.MainWindow
            myCurrentWindow.myRHelp.GetFunctionHelpOut("ggplot2", "geom_map")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim myComboBox As ComboBoxItem
        ' A Length of 1 means only "(" is present, so the field being added is the first and gets
        ' no comma before it.
        Dim tmp As String = "("
        ' Mapping is checked first, so it never needs a separator.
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
        ' Here stat is a free text field inserted without quotes, unlike the quoted combo box
        ' value in position; the user supplies any quotes R needs.
        If txt_stat.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "stat=" & txt_stat.Text
            Else
                tmp = tmp & ", stat=" & txt_stat.Text
            End If
        End If
        ' Position index 0 is treated as unset. Any later item's text is written as a quoted R
        ' string.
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
        ' Text fields such as map_id are copied unchanged, so the user must type a valid R
        ' expression.
        If txt_map_id.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "map_id=" & txt_map_id.Text
            Else
                tmp = tmp & ", map_id=" & txt_map_id.Text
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
        If txt_fill.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "fill=" & txt_fill.Text
            Else
                tmp = tmp & ", fill=" & txt_fill.Text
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
        ' With every field blank the result is "()"; with only fill "'red'" it is "(fill='red')".
        Me.ReturnCode = tmp & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
