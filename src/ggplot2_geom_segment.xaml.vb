' Builds the argument list for an R ggplot2 geom_segment call from the dialog's inputs and exposes
' it through ReturnCode and IsApply. Button2_Click is triggered by the button or by Enter. It
' walks the fields in a fixed order (mapping, data, stat, position, arrow, lineend, na.rm, x,
' xend, y, yend, alpha, colour, linetype, size) and appends each one that is set as name=value. It
' adds a comma only when "(" is no longer the sole content, then closes the window. Escape and
' Button1 close the window and leave IsApply False. F1 asks the main window's help object for the
' geom_segment page. my_Loaded limits the starting height to 500 once.
Partial Public Class ggplot2_geom_segment
    ''' <summary>
    ''' Set only just before closing in Button2_Click, so it is False after any other way of
    ''' closing.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the full parenthesised argument text, or "" if Apply was never run.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Cleared after the first Loaded event, so the height cap is applied only once.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' SizeToContent must be switched to Manual before setting Height, or the
            ' size-to-content layout would override the 500 limit.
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
            ' Passing Nothing for sender and e is fine here, because Button2_Click uses neither.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' This relies on the application's main window being a MainWindow that has a myRHelp
            ' member.
            Dim F As MainWindow = Application.Current.MainWindow
            F.myRHelp.GetFunctionHelpOut("ggplot2", "geom_segment")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim tmpString As String = "("
        ' Mapping is always the first candidate, so it needs no comma check. Every later field
        ' checks whether the length is still 1, meaning only "(" has been written.
        If txt_mapping.Text <> "" Then tmpString &= "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "data=" & txt_data.Text
            Else
                tmpString &= ", data=" & txt_data.Text
            End If
        End If

        Dim tmpItem As ComboBoxItem
        ' Index 0 means no selection and the argument is omitted. Otherwise the item's Content
        ' text is written inside double quotes, as an R string.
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
        ' Arrow is inserted as raw text, so the user must type a complete R expression.
        If txt_arrow.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "arrow=" & txt_arrow.Text
            Else
                tmpString &= ", arrow=" & txt_arrow.Text
            End If
        End If

        ' Lineend is written like stat and position: quoted, and skipped when index 0 is selected.
        If cb_lineend.SelectedIndex > 0 Then
            tmpItem = cb_lineend.SelectedItem
            If tmpString.Length = 1 Then
                If cb_lineend.SelectedIndex > 0 Then tmpString &= "lineend=""" & tmpItem.Content.ToString & """"
            Else
                If cb_lineend.SelectedIndex > 0 Then tmpString &= ", lineend=""" & tmpItem.Content.ToString & """"
            End If
        End If

        ' Index 1 writes FALSE and index 2 writes TRUE. Index 0 writes nothing, and any higher
        ' index is also ignored.
        If cb_na_rm.SelectedIndex > 0 Then
            If tmpString.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    tmpString &= "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    tmpString &= "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    tmpString &= ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    tmpString &= ", na.rm=TRUE"
                End If
            End If
        End If

        ' The four coordinate boxes are copied unquoted, so a column name or a number passes
        ' straight into the call.
        If txt_x.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "x=" & txt_x.Text
            Else
                tmpString &= ", x=" & txt_x.Text
            End If
        End If
        If txt_xend.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "xend=" & txt_xend.Text
            Else
                tmpString &= ", xend=" & txt_xend.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "y=" & txt_y.Text
            Else
                tmpString &= ", y=" & txt_y.Text
            End If
        End If
        If txt_yend.Text <> "" Then
            If tmpString.Length = 1 Then
                tmpString &= "yend=" & txt_yend.Text
            Else
                tmpString &= ", yend=" & txt_yend.Text
            End If
        End If

        ' Alpha, colour, linetype and size are also pasted unquoted. A literal colour name
        ' therefore needs its own quotes typed into the box.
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

        ' For example, cb_na_rm at index 2, x "1" and y "2", with everything else empty, give
        ' "(na.rm=TRUE, x=1, y=2)". If no field is set, the result is "()".
        ReturnCode = tmpString & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
