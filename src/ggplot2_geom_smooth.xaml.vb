' Collects arguments for an R geom_smooth call and turns them into one parenthesised argument
' string. The OK handler walks the text boxes and combo boxes in a fixed order. It appends each
' filled-in value as name=value, stores the result in ReturnCode, sets IsApply and closes the
' window. The caller reads IsApply and ReturnCode after the window closes; closing any other way
' leaves them at False and an empty string.
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Public Class ggplot2_geom_smooth
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Loaded can be raised again if the window is reloaded, so this flag limits the height cap to
    ''' the first time.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        If FirstLoad Then
            ' A window taller than 500 switches to manual sizing so the fixed height holds instead
            ' of growing to fit its content.
            If MyBase.ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter acts like the OK button; that handler never reads its sender or event
            ' arguments, so Nothing is passed for both.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_smooth")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim f As ComboBoxItem
        Dim RC As String = "("
        If txt_mapping.Text <> "" Then
            RC &= "mapping=" & txt_mapping.Text
        End If
        If txt_data.Text <> "" Then
            ' A length of 1 means only the opening parenthesis is there, so the first argument
            ' gets no leading comma and every later one is prefixed with a comma and space.
            If RC.Length = 1 Then
                RC &= "data=" & txt_data.Text
            Else
                RC &= ", data=" & txt_data.Text
            End If
        End If
        ' Index 0 counts as no choice and leaves the argument out; any other selected item must be
        ' a ComboBoxItem for the assignment to f to succeed.
        If cb_stat.SelectedIndex > 0 Then
            f = cb_stat.SelectedItem
            If RC.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    ' Combo choices are wrapped in double quotes so R gets them as strings, unlike
                    ' text box values, which go in verbatim.
                    RC &= "stat=" & Chr(34) & f.Content.ToString & Chr(34)
                End If
            Else
                If cb_stat.SelectedIndex > 0 Then
                    RC &= ", stat=" & Chr(34) & f.Content.ToString & Chr(34)
                End If
            End If
        End If
        If cb_position.SelectedIndex > 0 Then
            f = cb_position.SelectedItem
            If RC.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    RC &= "position=" & Chr(34) & f.Content.ToString & Chr(34)
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    RC &= ", position=" & Chr(34) & f.Content.ToString & Chr(34)
                End If
            End If
        End If
        If txt_x.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "x=" & txt_x.Text
            Else
                RC &= ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "y=" & txt_y.Text
            Else
                RC &= ", y=" & txt_y.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "alpha=" & txt_alpha.Text
            Else
                RC &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "colour=" & txt_colour.Text
            Else
                RC &= ", colour=" & txt_colour.Text
            End If
        End If
        If txt_fill.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "fill=" & txt_fill.Text
            Else
                RC &= ", fill=" & txt_fill.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "linetype=" & txt_linetype.Text
            Else
                RC &= ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "size=" & txt_size.Text
            Else
                RC &= ", size=" & txt_size.Text
            End If
        End If
        If txt_weight.Text <> "" Then
            If RC.Length = 1 Then
                RC &= "weight=" & txt_weight.Text
            Else
                RC &= ", weight=" & txt_weight.Text
            End If
        End If

        ' For example, mapping aes(x, y) and alpha 0.3 with everything else empty give
        ' (mapping=aes(x, y), alpha=0.3); with nothing filled in, the result is ().
        ReturnCode = RC & ")"

        IsApply = True
        Me.Close()
    End Sub

End Class
