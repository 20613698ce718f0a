' Collects arguments for an R geom_step call and joins them into a parenthesised argument string.
' It works like the smooth dialog but adds a direction choice and has no x, y, fill or weight
' fields. OK or Enter builds the string, stores it in ReturnCode and sets IsApply before closing;
' Escape or Cancel close with both left at their defaults. F1 opens help for ggplot2 geom_step
' through the main window.
Imports System.Windows.Controls.Ribbon
Imports System.Windows.Controls.Primitives
Imports System.Windows.Controls
Public Class ggplot2_geom_step
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Guards the height cap so it runs on the first Loaded event only.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        If FirstLoad Then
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
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' The application's main window must be a MainWindow, or this cast throws.
            Dim f = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_step")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim f As ComboBoxItem
        Dim RC As String = "("
        ' mapping is checked first, so when present it is always the first argument and needs no
        ' comma check.
        If txt_mapping.Text <> "" Then
            RC &= "mapping=" & txt_mapping.Text
        End If
        If txt_data.Text <> "" Then
            ' RC holding just the opening parenthesis means nothing has been added yet, so no
            ' separator is written.
            If RC.Length = 1 Then
                RC &= "data=" & txt_data.Text
            Else
                RC &= ", data=" & txt_data.Text
            End If
        End If
        If cb_stat.SelectedIndex > 0 Then
            f = cb_stat.SelectedItem
            If RC.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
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
        ' direction follows the same pattern as stat and position: index 0 leaves it out, and any
        ' other choice is quoted.
        If cb_direction.SelectedIndex > 0 Then
            f = cb_direction.SelectedItem
            If RC.Length = 1 Then
                If cb_direction.SelectedIndex > 0 Then
                    RC &= "direction=" & Chr(34) & f.Content.ToString & Chr(34)
                End If
            Else
                If cb_direction.SelectedIndex > 0 Then
                    RC &= ", direction=" & Chr(34) & f.Content.ToString & Chr(34)
                End If
            End If
        End If
        ' Text values go in unquoted, so string values such as colour names must be typed with
        ' their own quotes.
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

        ' For example, a direction item reading hv plus size 1, with nothing else set, gives
        ' (direction="hv", size=1).
        ReturnCode = RC & ")"

        ' IsApply is set only on this path, which lets the caller tell an applied result from a
        ' dismissed dialog.
        IsApply = True
        Me.Close()
    End Sub

End Class
