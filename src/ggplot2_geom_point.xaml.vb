' A WPF dialog that collects arguments for ggplot2's geom_point and builds the argument list of an
' R call. Button2_Click, also reached by Enter, appends each set field in a fixed order. It stores
' the "(...)" string in ReturnCode, sets IsApply and closes. Escape and Button1 close without
' applying, and F1 opens R help for geom_point via the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_point
    ''' <summary>
    ''' True only once the apply handler has finished, marking the window as applied rather than
    ''' cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards the height cap so it runs on the first Loaded event only; past 500 the window leaves
    ''' size-to-content for a fixed height.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing works because the apply handler ignores sender and e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_point")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Each block appends ", name=value", or "name=value" when Length = 1 shows only "(" is
        ' present, so the first argument never gets a leading comma.
        Dim allargs = "("
        If txt_mapping.Text <> "" Then
            allargs &= "mapping=" & txt_mapping.Text
        End If

        If txt_data.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "data=" & txt_data.Text
            Else
                allargs &= ", data=" & txt_data.Text
            End If
        End If

        ' Combo index 0 means unset. Other items contribute their Content text in double quotes,
        ' e.g. stat="..." as an R string.
        If cb_stat.SelectedIndex > 0 Then
            Dim tp = DirectCast(cb_stat.SelectedItem, ComboBoxItem)

            If allargs.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    allargs &= "stat=""" & tp.Content.ToString & """"
                End If
            ElseIf cb_stat.SelectedIndex > 0
                allargs &= ", stat=""" & tp.Content.ToString & """"
            End If
        End If

        If cb_position.SelectedIndex > 0 Then
            Dim tp = DirectCast(cb_position.SelectedItem, ComboBoxItem)

            If allargs.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    allargs &= "position=""" & tp.Content.ToString & """"
                End If
            ElseIf cb_position.SelectedIndex > 0 Then
                allargs &= ", position=""" & tp.Content.ToString & """"
            End If
        End If

        ' na.rm maps index 1 to FALSE and index 2 to TRUE; index 0 leaves it out.
        If cb_na_rm.SelectedIndex > 0 Then
            If allargs.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    allargs &= "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2
                    allargs &= "na.rm=TRUE"
                End If
            ElseIf cb_na_rm.SelectedIndex = 1 Then
                allargs &= ", na.rm=FALSE"
            ElseIf cb_na_rm.SelectedIndex = 2
                allargs &= ", na.rm=TRUE"
            End If
        End If

        ' Aesthetic values from x through size are inserted exactly as typed, with no quoting or
        ' validation.
        If txt_x.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "x=" & txt_x.Text
            Else
                allargs &= ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "y=" & txt_y.Text
            Else
                allargs &= ", y=" & txt_y.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "alpha=" & txt_alpha.Text
            Else
                allargs &= ", alpha=" & txt_alpha.Text
            End If
        End If

        If txt_colour.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "colour=" & txt_colour.Text
            Else
                allargs &= ", colour=" & txt_colour.Text
            End If
        End If

        If txt_fill.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "fill=" & txt_fill.Text
            Else
                allargs &= ", fill=" & txt_fill.Text
            End If
        End If

        If txt_shape.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "shape=" & txt_shape.Text
            Else
                allargs &= ", shape=" & txt_shape.Text
            End If
        End If

        If txt_size.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "size=" & txt_size.Text
            Else
                allargs &= ", size=" & txt_size.Text
            End If
        End If

        ' Trace: colour "\"red\"" and shape "21" with everything else empty give "(colour=\"red\",
        ' shape=21)". With no fields set the result is "()".
        ReturnCode = allargs & ")"
        IsApply = True
        Close()
    End Sub

End Class
