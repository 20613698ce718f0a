' Collects the arguments for an R ggplot2 geom_polygon call from a WPF dialog and hands them back
' through public fields. Button2_Click, reached by the button or the Enter key, builds the text
' into ReturnCode, sets IsApply and closes the window. Escape and Button1 close the window without
' setting either field. F1 passes the package and function names to the main window's help object,
' and the first Loaded event limits the window height to 500.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Interaction logic for ggplot2_geom_polygon.xaml
''' </summary>
Public Class ggplot2_geom_polygon
    ''' <summary>
    ''' Lets the opener tell Apply from cancel after the window has closed.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Cleared after the first Loaded event so the height check is not repeated.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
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
            ' The handler does not use its sender or event arguments, so Nothing is passed for
            ' both.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_polygon")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Starts as "(" alone, so a length of 1 means no argument has been written yet and no ", "
        ' prefix is required.
        Dim R_Function As String = "("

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

        ' Selections past the first item are written in double quotes, e.g. stat="identity". Index
        ' 0 or no selection leaves the argument out.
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

        ' Typed values are copied as they are. This dialog has no ymax, ymin or shape boxes, so
        ' only x, y, alpha, colour, fill, linetype and size follow.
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
        If txt_size.Text <> "" Then
            If R_Function.Length = 1 Then
                R_Function = R_Function & "size=" & txt_size.Text
            Else
                R_Function = R_Function & ", size=" & txt_size.Text
            End If
        End If

        ' Mapping "aes(x, y)" with fill "'red'" gives (mapping=aes(x, y), fill='red'). If no field
        ' is filled, the result is "()".
        ReturnCode = R_Function & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
