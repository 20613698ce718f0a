' Dialog that turns its form fields into the argument list of a ggplot2 geom_histogram call. The
' apply button, or Enter, joins every filled field into a bracketed R argument string, stores it
' in ReturnCode, sets IsApply and closes the window. Cancel or Escape closes the window and leaves
' IsApply False and ReturnCode empty. On first load the window height is capped, and F1 opens R
' help for the function.
Imports System
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Public Class ggplot2_geom_histogram

    ''' <summary>
    ''' Only the apply path sets this to True, so code that reads ReturnCode after the window closes
    ''' can tell an apply from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, such as "(x=carat, fill=cut)", with its brackets but
    ''' without the function name.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Loaded can fire more than once for a window, so this flag limits the height cap to the first
    ''' time.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If (FirstLoad = True) Then
            ' Only a window whose content made it taller than 500 units is shrunk, and its sizing
            ' is switched to manual. Smaller windows keep their content size.
            If (ActualHeight > 500) Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If (e.Key = Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Key.Enter) Then
            ' Enter runs the same code as the apply button. That handler uses neither argument, so
            ' passing Nothing does no harm.
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Key.F1) Then
            Dim mf As MainWindow = Application.Current.MainWindow
            ' F1 asks the application's main window to show R help for ggplot2's geom_histogram.
            mf.myRHelp.GetFunctionHelpOut("ggplot2", "geom_histogram")

        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        Dim sCode As String
        Dim item As ComboBoxItem
        ' Arguments are added to "(" in a fixed order. A length of 1 means nothing has been added
        ' yet, and each later field uses this to decide whether it needs a leading ", ". Example:
        ' mapping empty, data "df" and x "carat" give "(data=df, x=carat)".
        sCode = "("

        ' Mapping is the first possible argument, so it never needs a separator.
        If (txt_mapping.Text <> "") Then
            sCode &= "mapping=" & txt_mapping.Text
        End If

        If (txt_data.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "data=" & txt_data.Text
            Else
                sCode &= ", data=" & txt_data.Text
            End If
        End If

        ' Index 0 counts as no choice and adds nothing. Any other choice is written as a quoted
        ' string, for example stat="bin".
        If (cb_stat.SelectedIndex > 0) Then
            item = cb_stat.SelectedItem
            If (sCode.Length = 1) Then
                If (cb_stat.SelectedIndex > 0) Then
                    sCode &= "stat=""" & item.Content.ToString() & """"
                End If
            Else
                If (cb_stat.SelectedIndex > 0) Then
                    sCode &= ", stat=""" & item.Content.ToString() & """"
                End If
            End If
        End If

        If (cb_position.SelectedIndex > 0) Then
            item = cb_position.SelectedItem
            If (sCode.Length = 1) Then
                If (cb_position.SelectedIndex > 0) Then
                    sCode &= "position=""" & item.Content.ToString() & """"
                End If
            Else
                If (cb_position.SelectedIndex > 0) Then
                    sCode &= ", position=""" & item.Content.ToString() & """"
                End If
            End If
        End If

        ' Text-box values go in verbatim without quotes, so R reads them as expressions. A colour
        ' name must be typed with its own quotes, for example "red".
        If (txt_x.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "x=" & txt_x.Text
            Else
                sCode &= ", x=" & txt_x.Text
            End If
        End If

        If (txt_alpha.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "alpha=" & txt_alpha.Text
            Else
                sCode &= ", alpha=" & txt_alpha.Text
            End If
        End If

        If (txt_colour.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "colour=" & txt_colour.Text
            Else
                sCode &= ", colour=" & txt_colour.Text
            End If
        End If

        If (txt_fill.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "fill=" & txt_fill.Text
            Else
                sCode &= ", fill=" & txt_fill.Text
            End If
        End If

        If (txt_linetype.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "linetype=" & txt_linetype.Text
            Else
                sCode &= ", linetype=" & txt_linetype.Text
            End If
        End If

        If (txt_size.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "size=" & txt_size.Text
            Else
                sCode &= ", size=" & txt_size.Text
            End If
        End If

        If (txt_weight.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "weight=" & txt_weight.Text
            Else
                sCode &= ", weight=" & txt_weight.Text
            End If
        End If

        ' If every field is empty, the result is "()".
        ReturnCode = sCode & ")"

        IsApply = True
        Me.Close()

    End Sub

End Class
