' Collects arguments for ggplot2's qplot function in a WPF dialog and assembles them into an R
' argument-list string. Pressing the apply button or Return starts the text with "(", appends each
' filled text box or non-default combo selection as name=value, and closes the window. The public
' fields ReturnCode and IsApply carry the result out of the window. Escape or the other button
' close without setting them, and F1 asks the main window's help member for qplot help.
Imports System.Windows

Public Class ggplot2_qplot

    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so False after closing means the dialog
    ''' was dismissed.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, for example (a, y=b, geom="point"), and stays empty
    ''' until applied.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Limits the height cap to the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Switching to manual sizing before setting Height is needed, otherwise SizeToContent
            ' keeps resizing the window to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = System.Windows.Input.Key.Return Then
            ' Return reuses the apply handler, which never reads its sender or event arguments, so
            ' Nothing is acceptable.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            ' The application's main window is cast to MainWindow to reach its help member.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("ggplot2", "qplot")
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' ret starts as "(", so Length = 1 means nothing has been appended yet, and every later
        ' block uses this to decide whether to prefix ", ".
        Dim ret As String = "("


        If txt_x.Text <> "" Then
            ' x is written positionally, without a name, as the first argument.
            ret = ret & txt_x.Text
        End If


        If txt_y.Text <> "" Then
            ' With x empty and y "b" this gives "(y=b"; with x "a" it gives "(a, y=b".
            If ret.Length = 1 Then
                ret = ret & "y=" & txt_y.Text
            Else
                ret = ret & ", y=" & txt_y.Text
            End If
        End If


        If txt_data.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "data=" & txt_data.Text
            Else
                ret = ret & ", data=" & txt_data.Text
            End If
        End If


        If txt_facets.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "facets=" & txt_facets.Text
            Else
                ret = ret & ", facets=" & txt_facets.Text
            End If
        End If


        ' Index 0 leaves margins out, index 1 writes FALSE and index 2 writes TRUE.
        If cb_margins.SelectedIndex > 0 Then
            If ret.Length = 1 Then
                If cb_margins.SelectedIndex = 1 Then
                    ret = ret & "margins=FALSE"
                ElseIf cb_margins.SelectedIndex = 2 Then
                    ret = ret & "margins=TRUE"
                End If
            Else
                If cb_margins.SelectedIndex = 1 Then
                    ret = ret & ", margins=FALSE"
                ElseIf cb_margins.SelectedIndex = 2 Then
                    ret = ret & ", margins=TRUE"
                End If
            End If
        End If


        Dim cbi As Controls.ComboBoxItem
        ' In every combo box, index 0 is skipped and the selected item's Content text is quoted as
        ' an R string, as in geom="point". The inner index checks repeat the outer one.
        If cb_geom.SelectedIndex > 0 Then
            cbi = cb_geom.SelectedItem
            If ret.Length = 1 Then
                If cb_geom.SelectedIndex > 0 Then
                    ret = ret & "geom=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_geom.SelectedIndex > 0 Then
                    ret = ret & ", geom=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If cb_stat.SelectedIndex > 0 Then
            cbi = cb_stat.SelectedItem
            If ret.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    ret = ret & "stat=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_stat.SelectedIndex > 0 Then
                    ret = ret & ", stat=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If cb_position.SelectedIndex > 0 Then
            cbi = cb_position.SelectedItem
            If ret.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    ret = ret & "position=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    ret = ret & ", position=""" & cbi.Content.ToString & """"
                End If
            End If
        End If


        ' Text box values are inserted verbatim without quoting, so a title or label must be typed
        ' with its own R quotes or written as an R expression.
        If txt_xlim.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "xlim=" & txt_xlim.Text
            Else
                ret = ret & ", xlim=" & txt_xlim.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "ylim=" & txt_ylim.Text
            Else
                ret = ret & ", ylim=" & txt_ylim.Text
            End If
        End If

        If cb_log.SelectedIndex > 0 Then
            cbi = cb_log.SelectedItem
            If ret.Length = 1 Then
                If cb_log.SelectedIndex > 0 Then
                    ret = ret & "log=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_log.SelectedIndex > 0 Then
                    ret = ret & ", log=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If txt_main.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "main=" & txt_main.Text
            Else
                ret = ret & ", main=" & txt_main.Text
            End If
        End If

        If txt_xlab.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "xlab=" & txt_xlab.Text
            Else
                ret = ret & ", xlab=" & txt_xlab.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "ylab=" & txt_ylab.Text
            Else
                ret = ret & ", ylab=" & txt_ylab.Text
            End If
        End If


        If txt_asp.Text <> "" Then
            If ret.Length = 1 Then
                ret = ret & "asp=" & txt_asp.Text
            Else
                ret = ret & ", asp=" & txt_asp.Text
            End If
        End If

        ' The closing parenthesis completes the list; with every field left at its default the
        ' result is "()".
        ReturnCode = ret & ")"
        IsApply = True
        Me.Close()

    End Sub


End Class
