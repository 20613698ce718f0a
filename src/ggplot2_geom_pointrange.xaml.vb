' Builds the argument list for an R ggplot2 geom_pointrange call from the fields of a WPF dialog.
' Button2_Click runs from the button or the Enter key. It writes a parenthesised, comma-separated
' list of name=value pairs into ReturnCode, sets IsApply and closes the window. Escape and Button1
' close the window without setting either field. F1 passes the package and function names to the
' main window's help object, and the first Loaded event limits the window height to 500.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Interaction logic for ggplot2_geom_pointrange.xaml
''' </summary>
Public Class ggplot2_geom_pointrange
    ''' <summary>
    ''' Only Button2_Click sets this to True, so it stays False when the window closes any other
    ''' way.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, e.g. "(data=df, size=2)", and stays empty unless
    ''' Button2_Click ran.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height check in my_Loaded run on the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Content sizing is switched off before the window is fixed at 500, so the explicit
            ' Height is used and is not recomputed from the content.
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
            ' The Apply handler ignores its sender and event arguments, so pressing Enter anywhere
            ' in the window gives the same result as clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_pointrange")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Closes without touching IsApply or ReturnCode, which the opener reads as a cancel.
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The string has length 1 only until the first argument is appended, so each later block
        ' tests Length = 1 to decide whether a ", " separator is needed.
        Dim R_Function As String = "("

        ' Mapping is appended while the string is still "(", so it never needs a separator.
        If txt_mapping.Text <> "" Then
            R_Function = R_Function & "mapping=" & txt_mapping.Text
        End If

        If txt_data.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "data=" & txt_data.Text
            Else
                R_Function = R_Function & ", data=" & txt_data.Text
            End If
        End If

        ' Index 0 and no selection (-1) both leave stat out. Any later item's Content is added in
        ' double quotes, e.g. stat="identity".
        If cb_stat.SelectedIndex > 0 Then
            Dim li As ComboBoxItem = cb_stat.SelectedItem
            If R_Function.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then R_Function = R_Function & "stat=""" & li.Content.ToString & """"
            Else
                If cb_stat.SelectedIndex > 0 Then R_Function = R_Function & ", stat=""" & li.Content.ToString & """"
            End If
        End If

        If cb_position.SelectedIndex > 0 Then
            Dim li As ComboBoxItem = cb_position.SelectedItem
            If R_Function.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then R_Function = R_Function & "position=""" & li.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then R_Function = R_Function & ", position=""" & li.Content.ToString & """"
            End If
        End If

        ' Text-box values are inserted verbatim and unquoted. Any non-empty text, including spaces
        ' alone, is written.
        If txt_x.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "x=" & txt_x.Text
            Else
                R_Function = R_Function & ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "y=" & txt_y.Text
            Else
                R_Function = R_Function & ", y=" & txt_y.Text
            End If
        End If
        If txt_ymax.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "ymax=" & txt_ymax.Text
            Else
                R_Function = R_Function & ", ymax=" & txt_ymax.Text
            End If
        End If
        If txt_ymin.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "ymin=" & txt_ymin.Text
            Else
                R_Function = R_Function & ", ymin=" & txt_ymin.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "alpha=" & txt_alpha.Text
            Else
                R_Function = R_Function & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "colour=" & txt_colour.Text
            Else
                R_Function = R_Function & ", colour=" & txt_colour.Text
            End If
        End If
        If txt_fill.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "fill=" & txt_fill.Text
            Else
                R_Function = R_Function & ", fill=" & txt_fill.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "linetype=" & txt_linetype.Text
            Else
                R_Function = R_Function & ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_shape.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "shape=" & txt_shape.Text
            Else
                R_Function = R_Function & ", shape=" & txt_shape.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "size=" & txt_size.Text
            Else
                R_Function = R_Function & ", size=" & txt_size.Text
            End If
        End If

        ' With every field empty the result is "()". Data "df", stat item "identity" and size "2"
        ' give (data=df, stat="identity", size=2).
        ReturnCode = R_Function & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
