' A WPF dialog that collects arguments for a ggplot2 geom_contour call and turns them into one R
' argument list. The caller reads IsApply and ReturnCode after the window closes. Enter runs the
' same apply handler as Button2, Esc and Button1 close without applying, and F1 asks the main
' window's R help for geom_contour. Each field the user leaves empty or at its first combo entry
' is left out of the generated text.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaktionslogik für ggplot2_geom_contour.xaml
''' </summary>
Class ggplot2_geom_contour

    ''' <summary>
    ''' Only Button2_Click sets this to True, so a caller can tell apply from cancel after the
    ''' window closes.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text, e.g. "(data=df, na.rm=TRUE)". It stays empty when the
    ''' dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap run on the first Loaded event only, so a later Loaded event does not
    ''' shrink the window again.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Only windows whose content made them taller than 500 are touched: sizing is switched
            ' to manual, then the height is fixed at 500.
            If Me.ActualHeight > 500 Then
                'make the window not maximised at startup un-managible
                '----------------------------------
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        'nice workaround to close the window when ESC key is pressed
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' The apply handler never reads sender or e, so passing Nothing works.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The help lookup is handed to the myRHelp member of the application's main window.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_contour")
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Cancel leaves IsApply False and ReturnCode empty.
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        'define R code to get returned 
        Dim sb As String = "("
        ' Text box contents are inserted verbatim and unquoted, so they must already be valid R
        ' expressions.
        If txt_mapping.Text <> "" Then
            sb = sb & "mapping=" & txt_mapping.Text
        End If

        If txt_data.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "data=" & txt_data.Text
            Else
                sb = sb & ", data=" & txt_data.Text
            End If
        End If

        ' Index 0 is treated as "not set". Any later entry is emitted as a quoted string built
        ' from the item's Content.
        If cb_stat.SelectedIndex > 0 Then
            Dim cbi As System.Windows.Controls.ComboBoxItem = cb_stat.SelectedItem
            If sb.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    sb = sb & "stat=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_stat.SelectedIndex > 0 Then
                    sb = sb & ", stat=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If cb_position.SelectedIndex > 0 Then
            Dim cbi As System.Windows.Controls.ComboBoxItem = cb_position.SelectedItem
            If sb.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    sb = sb & "position=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    sb = sb & ", position=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If cb_lineend.SelectedIndex > 0 Then
            Dim cbi As System.Windows.Controls.ComboBoxItem = cb_lineend.SelectedItem
            If sb.Length = 1 Then
                If cb_lineend.SelectedIndex > 0 Then
                    sb = sb & "lineend=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_lineend.SelectedIndex > 0 Then
                    sb = sb & ", lineend=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If cb_linejoin.SelectedIndex > 0 Then
            Dim cbi As System.Windows.Controls.ComboBoxItem = cb_linejoin.SelectedItem
            If sb.Length = 1 Then
                If cb_linejoin.SelectedIndex > 0 Then
                    sb = sb & "linejoin=""" & cbi.Content.ToString & """"
                End If
            Else
                If cb_linejoin.SelectedIndex > 0 Then
                    sb = sb & ", linejoin=""" & cbi.Content.ToString & """"
                End If
            End If
        End If

        If txt_linemitre.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "linemitre=" & txt_linemitre.Text
            Else
                sb = sb & ", linemitre=" & txt_linemitre.Text
            End If
        End If

        ' Index 1 maps to na.rm=FALSE and index 2 to na.rm=TRUE. Other indices add nothing.
        If cb_na_rm.SelectedIndex > 0 Then
            If sb.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then sb = sb & "na.rm=FALSE"
                If cb_na_rm.SelectedIndex = 2 Then sb = sb & "na.rm=TRUE"
            Else
                If cb_na_rm.SelectedIndex = 1 Then sb = sb & ", na.rm=FALSE"
                If cb_na_rm.SelectedIndex = 2 Then sb = sb & ", na.rm=TRUE"
            End If
        End If

        ' Example: with x "1" and y "2" and nothing earlier filled in, sb becomes "(x=1" and then
        ' "(x=1, y=2".
        If txt_x.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "x=" & txt_x.Text
            Else
                sb = sb & ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "y=" & txt_y.Text
            Else
                sb = sb & ", y=" & txt_y.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "alpha=" & txt_alpha.Text
            Else
                sb = sb & ", alpha=" & txt_alpha.Text
            End If
        End If

        If txt_colour.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "colour=" & txt_colour.Text
            Else
                sb = sb & ", colour=" & txt_colour.Text
            End If
        End If

        If txt_linetype.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "linetype=" & txt_linetype.Text
            Else
                sb = sb & ", linetype=" & txt_linetype.Text
            End If
        End If

        If txt_size.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "size=" & txt_size.Text
            Else
                sb = sb & ", size=" & txt_size.Text
            End If
        End If

        If txt_weight.Text <> "" Then
            If sb.Length = 1 Then
                sb = sb & "weight=" & txt_weight.Text
            Else
                sb = sb & ", weight=" & txt_weight.Text
            End If
        End If

        ' With every field empty, the result is "()".
        ReturnCode = sb & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
