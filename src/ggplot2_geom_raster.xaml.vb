' Builds the argument list for a ggplot2 geom_raster call from this dialog's controls and returns
' it through public fields. Button2_Click, run by Button2 or by releasing Enter, appends one
' name=value pair for each filled control in a fixed order. It then stores the parenthesised text
' in ReturnCode, sets IsApply and closes. Escape and Button1 just close; F1 requests geom_raster
' help from the main window, and the first Loaded event caps the height at 500.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_raster

    ''' <summary>
    ''' Becomes True only when Button2_Click finishes; a window closed by Escape or Button1 leaves
    ''' it False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Receives the arguments with their surrounding parentheses, without the function name.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Limits the height adjustment in my_Loaded to the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad = True Then
            ' SizeToContent must be Manual before Height is set; otherwise the content-driven size
            ' would take precedence over the 500 limit.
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

            ' Passes Nothing for sender and e, which Button2_Click never reads, so Enter behaves
            ' like the Apply button.
            Button2_Click(Nothing, Nothing)

        ElseIf e.Key = Key.F1 Then

            ' The main window is converted to MainWindow so that its myRHelp object can be asked
            ' about ggplot2's geom_raster.
            Dim f As MainWindow = Application.Current.MainWindow

            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_raster")

        End If

    End Sub

    ''' <summary>
    ''' Closes without setting IsApply, which marks the dialog as cancelled.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' myCode begins as "(", and a length of 1 marks that no argument has been added, so the first
    ''' one added gets no leading comma. The order is mapping, data, stat, position, hjust, vjust,
    ''' interpolate, x, y, alpha, fill. With txt_hjust set to 0.5 and cb_interpolate at index 2, the
    ''' result is "(hjust=0.5, interpolate=TRUE)"; if nothing is set, it is "()".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        '=================================================================================================================================================

        Dim mycbItem As ComboBoxItem

        Dim myCode As String = "("

        '=================================================================================================================================================

        If txt_mapping.Text <> "" Then

            ' mapping comes first, so it never takes a comma, and its text is inserted verbatim.
            myCode &= "mapping=" & txt_mapping.Text

        End If

        '=================================================================================================================================================

        If txt_data.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "data=" & txt_data.Text
            Else

                myCode &= ", data=" & txt_data.Text

            End If

        End If

        '=================================================================================================================================================

        If cb_stat.SelectedIndex > 0 Then

            ' A selection above index 0 is read as a ComboBoxItem, and its Content becomes a
            ' quoted string such as stat="..."; index 0 omits the argument.
            mycbItem = cb_stat.SelectedItem

            If myCode.Length = 1 Then

                If cb_stat.SelectedIndex > 0 Then

                    myCode &= "stat=""" & mycbItem.Content.ToString & """"

                End If

            Else

                If cb_stat.SelectedIndex > 0 Then

                    myCode &= ", stat=""" & mycbItem.Content.ToString & """"

                End If

            End If

        End If

        '=================================================================================================================================================

        If cb_position.SelectedIndex > 0 Then

            ' position uses the same quoted-Content rule as stat.
            mycbItem = cb_position.SelectedItem

            If myCode.Length = 1 Then

                If cb_position.SelectedIndex > 0 Then

                    myCode &= "position=""" & mycbItem.Content.ToString & """"

                End If


            Else

                If cb_position.SelectedIndex > 0 Then

                    myCode &= ", position=""" & mycbItem.Content.ToString & """"

                End If


            End If

        End If

        '=================================================================================================================================================

        If txt_hjust.Text <> "" Then

            ' hjust and vjust are copied unquoted, so the box must hold a valid R value such as
            ' 0.5.
            If myCode.Length = 1 Then

                myCode &= "hjust=" & txt_hjust.Text

            Else

                myCode &= ", hjust=" & txt_hjust.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_vjust.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "vjust=" & txt_vjust.Text

            Else

                myCode &= ", vjust=" & txt_vjust.Text

            End If

        End If

        '=================================================================================================================================================

        If cb_interpolate.SelectedIndex > 0 Then

            ' interpolate maps index 1 to FALSE and index 2 to TRUE; index 0 or any higher index
            ' adds nothing.
            If myCode.Length = 1 Then

                If cb_interpolate.SelectedIndex = 1 Then

                    myCode &= "interpolate=FALSE"

                ElseIf cb_interpolate.SelectedIndex = 2 Then

                    myCode &= "interpolate=TRUE"

                End If

            Else

                If cb_interpolate.SelectedIndex = 1 Then

                    myCode &= ", interpolate=FALSE"

                ElseIf cb_interpolate.SelectedIndex = 2 Then

                    myCode &= ", interpolate=TRUE"

                End If


            End If

        End If

        '=================================================================================================================================================

        If txt_x.Text <> "" Then

            ' x, y, alpha and fill follow the hjust rule: an empty box is skipped, and any other
            ' text is appended verbatim.
            If myCode.Length = 1 Then

                myCode &= "x=" & txt_x.Text

            Else

                myCode &= ", x=" & txt_x.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_y.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "y=" & txt_y.Text

            Else

                myCode &= ", y=" & txt_y.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_alpha.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "alpha=" & txt_alpha.Text

            Else

                myCode &= ", alpha=" & txt_alpha.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_fill.Text <> "" Then

            ' fill is the final argument; the closing parenthesis follows directly.
            If myCode.Length = 1 Then

                myCode &= "fill=" & txt_fill.Text

            Else

                myCode &= ", fill=" & txt_fill.Text

            End If

        End If

        '=================================================================================================================================================

        Me.ReturnCode = myCode & ")"
        ' ReturnCode and IsApply are both assigned before Close, so they already hold their final
        ' values by the time the window has closed.
        Me.IsApply = True

        Me.Close()

        '=================================================================================================================================================

    End Sub


End Class
