' Builds the argument list for an R ggplot2 geom_rug call from the dialog's text boxes and combo
' boxes, and exposes it through ReturnCode and IsApply. Button2_Click (also reached by Enter)
' appends each non-empty field as name=value in a fixed order and closes the window. Escape and
' Button1 close it without touching either field. F1 asks the main window's help object for the
' geom_rug page. my_Loaded caps the window height once, on the first load.
Partial Public Class ggplot2_geom_rug
    ''' <summary>
    ''' Becomes True only in Button2_Click, so it stays False when the window is closed by Escape or
    ''' Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap run only on the first Loaded event, so a later reload cannot undo a
    ''' height the user has set.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Switching SizeToContent to Manual first is needed, because otherwise the content
            ' size would keep driving the height and the 500 limit would not hold.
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
        ElseIf e.Key = Key.Enter Then
            ' Both arguments are Nothing, which works because Button2_Click never reads sender or
            ' e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' This cast only succeeds when the application's main window is a MainWindow.
            Dim F As MainWindow = Application.Current.MainWindow
            F.myRHelp.GetFunctionHelpOut("ggplot2", "geom_rug")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim tmpString As String = "("

        ' Mapping comes first, so it never needs a comma. For every later field, a length of 1
        ' means only "(" has been written, so no separator is needed.
        If txt_mapping.Text <> "" Then tmpString &= "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "data=" & txt_data.Text
            Else
                tmpString &= ", data=" & txt_data.Text
            End If
        End If

        Dim tmpItem As ComboBoxItem


        ' Index 0 counts as no choice, so the argument is left out. Other choices are wrapped in
        ' double quotes, while text-box values are pasted as typed and must already be valid R.
        If cb_stat.SelectedIndex > 0 Then
            tmpItem = cb_stat.SelectedItem
            If tmpString.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then tmpString &= "stat=""" & tmpItem.Content.ToString & """"
            Else
                If cb_stat.SelectedIndex > 0 Then tmpString &= ", stat=""" & tmpItem.Content.ToString & """"
            End If
        End If
        If cb_position.SelectedIndex > 0 Then
            tmpItem = cb_position.SelectedItem
            If tmpString.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then tmpString &= "position=""" & tmpItem.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then tmpString &= ", position=""" & tmpItem.Content.ToString & """"
            End If
        End If

        If txt_sides.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "sides=" & txt_sides.Text
            Else
                tmpString &= ", sides=" & txt_sides.Text
            End If
        End If


        If txt_alpha.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "alpha=" & txt_alpha.Text
            Else
                tmpString &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "colour=" & txt_colour.Text
            Else
                tmpString &= ", colour=" & txt_colour.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "linetype=" & txt_linetype.Text
            Else
                tmpString &= ", linetype=" & txt_linetype.Text
            End If
        End If

        If txt_size.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "size=" & txt_size.Text
            Else
                tmpString &= ", size=" & txt_size.Text
            End If
        End If
        ' For example, data "df", stat at index 0 and alpha "0.5" give "(data=df, alpha=0.5)". If
        ' every field is empty, the result is "()".
        ReturnCode = tmpString & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
