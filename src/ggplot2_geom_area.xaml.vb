' Dialog that assembles the argument list for a geom_area call from its inputs and returns it
' through IsApply and ReturnCode. Pressing Button2 or Enter appends each non-empty input in a
' fixed order as name=value, then closes with IsApply set. Button1 or Escape close the window with
' nothing returned, and F1 opens the geom_area help page.
Imports System.Windows
Imports System.Windows.Controls

Public Class ggplot2_geom_area

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Ensures the 500-unit height cap in my_Loaded runs only once.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Only a window taller than 500 is clamped. Sizing is made manual first, so content
            ' size no longer sets the height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Same path as clicking OK; the handler ignores both of its arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_area")
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' A length of 1 means only "(" is present, so the first argument written gets no comma and
        ' every later one gets ", ". With fill "red" and size 2 the result is (fill="red",
        ' size=2), since the quotes come from what was typed.
        Dim str_input As String = "("
        If txt_mapping.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "mapping=" & txt_mapping.Text
            Else
                str_input = str_input & ", mapping=" & txt_mapping.Text
            End If
        End If
        If txt_data.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "data=" & txt_data.Text
            Else
                str_input = str_input & ", data=" & txt_data.Text
            End If
        End If
        If txt_stat.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "stat=" & txt_stat.Text
            Else
                str_input = str_input & ", stat=" & txt_stat.Text
            End If
        End If
        ' Skipped at index 0. Otherwise the selected item's Content becomes a quoted string value
        ' for position.
        If cb_position.SelectedIndex > 0 Then
            Dim y As ComboBoxItem = cb_position.SelectedItem
            If str_input.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then str_input = str_input & "position=""" & y.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then str_input = str_input & ", position=""" & y.Content.ToString & """"
            End If
        End If
        ' Index 0 omits na.rm, index 1 gives na.rm=FALSE and index 2 gives na.rm=TRUE.
        If cb_na_rm.SelectedIndex > 0 Then
            If str_input.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    str_input = str_input & "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    str_input = str_input & "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    str_input = str_input & ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    str_input = str_input & ", na.rm=TRUE"
                End If
            End If
        End If
        If txt_alpha.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "alpha=" & txt_alpha.Text
            Else
                str_input = str_input & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "colour=" & txt_colour.Text
            Else
                str_input = str_input & ", colour=" & txt_colour.Text
            End If
        End If
        ' Like the other text fields, fill is pasted raw, so a colour name must be typed with its
        ' quotes.
        If txt_fill.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "fill=" & txt_fill.Text
            Else
                str_input = str_input & ", fill=" & txt_fill.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "linetype=" & txt_linetype.Text
            Else
                str_input = str_input & ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If str_input.Length = 1 Then
                str_input = str_input & "size=" & txt_size.Text
            Else
                str_input = str_input & ", size=" & txt_size.Text
            End If
        End If
        ' Wrapped in parentheses whatever was filled in, so an empty form returns ().
        ReturnCode = str_input & ")"
        ' Marks the result as accepted. A window closed any other way leaves IsApply False.
        IsApply = True
        Me.Close()

    End Sub
End Class
