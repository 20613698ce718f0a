' Dialog for the horizontal error-bar geom, geom_errorbarh, that assembles its R argument list
' from the form's fields. Button2_Click, reached by Apply or Enter, walks the fields in a fixed
' order (mapping, data, stat, position, x, xmax, xmin, y, then the aesthetics) and joins the
' non-empty ones with commas inside parentheses. It stores the result in ReturnCode and flags
' IsApply before closing. Closing any other way leaves both fields at their defaults.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_errorbarh
    ''' <summary>
    ''' True only after Button2_Click has built ReturnCode.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' The finished "(...)" argument text, or empty if the dialog was cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Cleared after the first Loaded event so the height limit is applied once.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Caps the initial height at 500 by leaving SizeToContent, which would otherwise keep
            ' resizing the window to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter applies just like the Apply button. The handler does not use sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MainW As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            ' Requests the R help topic for geom_errorbarh through the main window, which this
            ' cast requires to be a MainWindow.
            MainW.myRHelp.GetFunctionHelpOut("ggplot2", "geom_errorbarh")
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string holds only "(" until some field is added, so a length of 1 signals that no
        ' comma separator is due yet.
        Dim myCommand As String = "("
        Dim cmbi As ComboBoxItem
        ' Values are inserted verbatim and unquoted, so quoting inside the R code is left to the
        ' user.
        If txt_mapping.Text <> "" Then myCommand &= "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "data=" & txt_data.Text
            Else
                myCommand &= ", data=" & txt_data.Text
            End If
        End If
        If txt_stat.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "stat=" & txt_stat.Text
            Else
                myCommand &= ", stat=" & txt_stat.Text
            End If
        End If
        ' Only selections after the first entry count, and they are emitted as a quoted string
        ' such as position="dodge".
        If cb_position.SelectedIndex > 0 Then
            cmbi = cb_position.SelectedItem
            If myCommand.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then myCommand &= "position=""" & cmbi.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then myCommand &= ", position=""" & cmbi.Content.ToString & """"
            End If
        End If
        If txt_x.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "x=" & txt_x.Text
            Else
                myCommand &= ", x=" & txt_x.Text
            End If
        End If
        If txt_xmax.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "xmax=" & txt_xmax.Text
            Else
                myCommand &= ", xmax=" & txt_xmax.Text
            End If
        End If
        If txt_xmin.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "xmin=" & txt_xmin.Text
            Else
                myCommand &= ", xmin=" & txt_xmin.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "y=" & txt_y.Text
            Else
                myCommand &= ", y=" & txt_y.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "alpha=" & txt_alpha.Text
            Else
                myCommand &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "colour=" & txt_colour.Text
            Else
                myCommand &= ", colour=" & txt_colour.Text
            End If
        End If
        If txt_height.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "height=" & txt_height.Text
            Else
                myCommand &= ", height=" & txt_height.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "linetype=" & txt_linetype.Text
            Else
                myCommand &= ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "size=" & txt_size.Text
            Else
                myCommand &= ", size=" & txt_size.Text
            End If
        End If
        ' Example: if only y=grp and xmin=lo are filled, xmin comes first because of the field
        ' order, giving "(xmin=lo, y=grp)".
        ReturnCode = myCommand & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
