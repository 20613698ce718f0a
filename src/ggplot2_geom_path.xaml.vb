' A WPF dialog that collects arguments for ggplot2's geom_path and turns them into the argument
' list of an R call. Button2_Click, or Enter, walks the fields in a fixed order and joins each
' non-empty one as name=value into a "(...)" string. It stores the result in ReturnCode, sets
' IsApply and closes the window. Escape and Button1 close without touching either field, so
' IsApply stays False. F1 opens R help for geom_path through the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_path
    ''' <summary>
    ''' Becomes True only after the apply handler has built ReturnCode, so it tells an applied
    ''' dialog from one closed by Escape or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, e.g. "(data=df, size=2)"; it stays an empty string
    ''' unless apply ran.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap below run on the first Loaded event only, since Loaded can fire again
    ''' later.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' The window starts sized to its content; past 500 it switches to manual sizing so the
            ' fixed height holds instead of growing with the content.
            If ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Enter applies from anywhere in the window, including while a text box has focus.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            ' The apply handler never reads sender or e, so passing Nothing is enough.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' CType throws if the application's main window is not a MainWindow.
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_path")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' allargs starts as "(" and each later block tests Length = 1 to see whether anything has
        ' been appended yet. If nothing has, the argument goes in bare; otherwise it gets a ", "
        ' prefix. Mapping comes first, so it never needs the comma.
        Dim allargs = "("
        ' Text box contents are inserted verbatim as R expressions, unquoted, so the user types
        ' e.g. aes(x, y) or includes their own quotes for strings.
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

        ' Index 0 of each combo box leaves the argument out. Any other item's Content text is
        ' wrapped in double quotes, so it reaches R as a string literal.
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

        If cb_lineend.SelectedIndex > 0 Then
            Dim tp = DirectCast(cb_lineend.SelectedItem, ComboBoxItem)

            If allargs.Length = 1 Then
                If cb_lineend.SelectedIndex > 0 Then
                    allargs &= "lineend=""" & tp.Content.ToString & """"
                End If
            ElseIf cb_lineend.SelectedIndex > 0 Then
                allargs &= ", lineend=""" & tp.Content.ToString & """"
            End If
        End If

        If cb_linejoin.SelectedIndex > 0 Then
            Dim tp = DirectCast(cb_linejoin.SelectedItem, ComboBoxItem)

            If allargs.Length = 1 Then
                If cb_linejoin.SelectedIndex > 0 Then
                    allargs &= "linejoin=""" & tp.Content.ToString & """"
                End If
            ElseIf cb_linejoin.SelectedIndex > 0 Then
                allargs &= ", linejoin=""" & tp.Content.ToString & """"
            End If
        End If

        ' linemitre is taken as typed, with no numeric check; whatever text is present goes into
        ' the call.
        If txt_linemitre.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "linemitre=" & txt_linemitre.Text
            Else
                allargs &= ", linemitre=" & txt_linemitre.Text
            End If
        End If

        ' Index 0 omits na.rm, index 1 writes FALSE and index 2 writes TRUE; the argument is never
        ' quoted.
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

        ' arrow expects an R expression such as a call, inserted unquoted like the other text
        ' fields.
        If txt_arrow.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "arrow=" & txt_arrow.Text
            Else
                allargs &= ", arrow=" & txt_arrow.Text
            End If
        End If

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

        If txt_linetype.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "linetype=" & txt_linetype.Text
            Else
                allargs &= ", linetype=" & txt_linetype.Text
            End If
        End If

        If txt_size.Text <> "" Then
            If allargs.Length = 1 Then
                allargs &= "size=" & txt_size.Text
            Else
                allargs &= ", size=" & txt_size.Text
            End If
        End If

        ' Trace: data "df", the second position item, and size "2" give "(data=df,
        ' position=\"...\", size=2)". Closing right after means the dialog is finished once
        ' ReturnCode is set. If every field is empty the result is "()".
        ReturnCode = allargs & ")"
        IsApply = True
        Close()
    End Sub
End Class
