' Dialog that builds the argument list for an R geom_line call. Apply (Button2, or Enter/Return)
' appends each non-empty field as name=value in a fixed order, saves the bracketed text to
' ReturnCode, sets IsApply and closes. Cancel or Escape only closes. F1 opens ggplot2 geom_line
' help through the main window.
Imports System.Windows.Threading
Imports System.Windows.Controls

Public Class ggplot2_geom_line
    ''' <summary>
    ''' IsApply remains False unless the apply handler completes, so a cancelled close leaves
    ''' ReturnCode as "".
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' This flag keeps the 500-pixel height cap to the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Content-based sizing is switched off before the fixed height is set, so the cap
                ' holds.
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Or e.Key = Windows.Input.Key.Return Then
            ' Enter reuses the apply handler, which ignores its sender and e arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            Dim form As MainWindow = System.Windows.Application.Current.MainWindow
            form.myRHelp.GetFunctionHelpOut("ggplot2", "geom_line")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' A length of 1 (only "(") means no argument is written yet, so the next one gets no
        ' leading comma.
        Dim s As String = "("

        If (txt_mapping.Text <> "") Then s = s & "mapping=" & txt_mapping.Text
        If (txt_data.Text <> "") Then
            If s.Length = 1 Then
                s = s & "data=" & txt_data.Text
            Else
                s = s & ", data=" & txt_data.Text
            End If
        End If
        ' STATS
        If (cb_stat.SelectedIndex > 0) Then
            ' A choice past index 0 is emitted as a quoted string, e.g. position="identity".
            Dim item As ComboBoxItem = cb_stat.SelectedItem
            If (s.Length = 1) Then
                If (cb_stat.SelectedIndex > 0) Then s = s & "stat=" & Chr(34) & item.Content.ToString & Chr(34)
            Else
                If (cb_stat.SelectedIndex > 0) Then s = s & ", stat=" & Chr(34) & item.Content.ToString & Chr(34)
            End If
        End If

        '  Position
        If (cb_position.SelectedIndex > 0) Then
            Dim item As ComboBoxItem = cb_position.SelectedItem
            If (s.Length = 1) Then
                If (cb_position.SelectedIndex > 0) Then s = s & "position=" & Chr(34) & item.Content.ToString & Chr(34)
            Else
                If (cb_position.SelectedIndex > 0) Then s = s & ", position=" & Chr(34) & item.Content.ToString & Chr(34)
            End If
        End If

        ' X
        If (txt_x.Text <> "") Then
            ' x, y and the aesthetic fields are inserted verbatim, so their text must already be
            ' valid R.
            If s.Length = 1 Then
                s = s & "x=" & txt_x.Text
            Else
                s = s & ", x=" & txt_x.Text
            End If
        End If

        ' Y
        If (txt_y.Text <> "") Then
            If s.Length = 1 Then
                s = s & "y=" & txt_y.Text
            Else
                s = s & ", y=" & txt_y.Text
            End If
        End If

        '  Alpha
        If (txt_alpha.Text <> "") Then
            If s.Length = 1 Then
                s = s & "alpha=" & txt_alpha.Text
            Else
                s = s & ", alpha=" & txt_alpha.Text
            End If
        End If

        '  Colour
        If (txt_colour.Text <> "") Then
            If s.Length = 1 Then
                s = s & "colour=" & txt_colour.Text
            Else
                s = s & ", colour=" & txt_colour.Text
            End If
        End If

        '  Linetype
        If (txt_linetype.Text <> "") Then
            ' The linetype text is not quoted here. A named line type such as dashed has to be
            ' typed with its own quotes.
            If s.Length = 1 Then
                s = s & "linetype=" & txt_linetype.Text
            Else
                s = s & ", linetype=" & txt_linetype.Text
            End If
        End If

        '  Size
        If (txt_size.Text <> "") Then
            If s.Length = 1 Then
                s = s & "size=" & txt_size.Text
            Else
                s = s & ", size=" & txt_size.Text
            End If
        End If


        ' For example, data df plus colour "red" gives "(data=df, colour="red")".
        ReturnCode = s & ")"

        IsApply = True
        Me.Close()

    End Sub
End Class
