' A dialog that builds the argument list for an R call to ggplot2's geom_density2d from the values
' the user enters in its text boxes and combo boxes. Applying, by Button2 or Enter, joins every
' filled-in field into a single "(...)" string, stores it in ReturnCode, sets IsApply and closes
' the window. Escape or Button1 closes the window without touching either field.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Markup

Public Class ggplot2_geom_density2d

    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, so a window closed by Escape or Button1
    ''' leaves it False and signals a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' On apply, holds the parenthesised argument list, for example "(data=df, alpha=0.3)". It
    ''' stays "" on cancel.
    ''' </summary>
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Runs only on the first Loaded event: a window taller than 500 stops sizing to its content
    ''' and is fixed at 500 high.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then SizeToContent = Windows.SizeToContent.Manual : Me.Height = 500

            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Enter calls the apply handler with Nothing arguments, which is fine because that handler
    ''' never reads them. F1 opens help for ggplot2::geom_density2d through the main window.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        If e.Key = Key.Enter Then Button2_Click(Nothing, Nothing)
        If e.Key = Key.F1 Then
            Dim frm As MainWindow = Application.Current.MainWindow
            frm.myRHelp.GetFunctionHelpOut("ggplot2", "geom_density2d")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A length of 1 means strLine is still just "(", so the first argument written gets no leading
    ''' comma. Text box values are inserted verbatim, so they must already be valid R, with quotes
    ''' typed by the user where a string is meant.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        Dim strLine As String = "("
        If txt_mapping.Text <> "" Then strLine += "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "data=" & txt_data.Text
            Else
                strLine += ", data=" & txt_data.Text
            End If
        End If
        If txt_stat.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "stat=" & txt_stat.Text
            Else
                strLine += ", stat=" & txt_stat.Text
            End If
        End If
        ' Index 0 of each combo box means the argument is left out. Any other choice is written as
        ' the item's text wrapped in double quotes, e.g. position="jitter".
        If cb_position.SelectedIndex > 0 Then
            Dim cbi As ComboBoxItem = cb_position.SelectedItem
            If strLine.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then strLine += "position=" & Chr(34) & cbi.Content.ToString & Chr(34)
            Else
                If cb_position.SelectedIndex > 0 Then strLine += ", position=" & Chr(34) & cbi.Content.ToString & Chr(34)
            End If
        End If
        If cb_lineend.SelectedIndex > 0 Then
            Dim cbi As ComboBoxItem = cb_lineend.SelectedItem
            If strLine.Length = 1 Then
                If cb_lineend.SelectedIndex > 0 Then strLine += "lineend=" & Chr(34) & cbi.Content.ToString & Chr(34)
            Else
                If cb_lineend.SelectedIndex > 0 Then strLine += ", lineend=" & Chr(34) & cbi.Content.ToString & Chr(34)
            End If
        End If
        If cb_linejoin.SelectedIndex > 0 Then
            Dim cbi As ComboBoxItem = cb_linejoin.SelectedItem
            If strLine.Length = 1 Then
                If cb_linejoin.SelectedIndex > 0 Then strLine += "linejoin=" & Chr(34) & cbi.Content.ToString & Chr(34)
            Else
                If cb_linejoin.SelectedIndex > 0 Then strLine += ", linejoin=" & Chr(34) & cbi.Content.ToString & Chr(34)
            End If
        End If
        If txt_linemitre.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "linemitre=" & txt_linemitre.Text
            Else
                strLine += ", linemitre=" & txt_linemitre.Text
            End If
        End If
        ' Index 1 writes na.rm=FALSE and index 2 writes na.rm=TRUE. The value is emitted as an R
        ' logical without quotes.
        If cb_na_rm.SelectedIndex > 0 Then
            If strLine.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then strLine += "na.rm=FALSE"
                If cb_na_rm.SelectedIndex = 2 Then strLine += "na.rm=TRUE"
            Else
                If cb_na_rm.SelectedIndex = 1 Then strLine += ", na.rm=FALSE"
                If cb_na_rm.SelectedIndex = 2 Then strLine += ", na.rm=TRUE"
            End If
        End If
        If txt_x.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "x=" & txt_x.Text
            Else
                strLine += ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "y=" & txt_y.Text
            Else
                strLine += ", y=" & txt_y.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "alpha=" & txt_alpha.Text
            Else
                strLine += ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "colour=" & txt_colour.Text
            Else
                strLine += ", colour=" & txt_colour.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "linetype=" & txt_linetype.Text
            Else
                strLine += ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If strLine.Length = 1 Then
                strLine += "size=" & txt_size.Text
            Else
                strLine += ", size=" & txt_size.Text
            End If
        End If
        ' When no field is set, the result is "()", which still reads as an empty argument list.
        ReturnCode = strLine & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
