' Builds the argument list for a ggplot2 geom_quantile call from this dialog's text boxes and
' combo boxes and hands it back through two public fields. Button2, or releasing Enter, runs
' Button2_Click, which reads the controls in a fixed order and appends one argument for each
' filled one. It then stores the parenthesised text in ReturnCode, sets IsApply to True and closes
' the window. Escape and Button1 close the window without touching either field. F1 asks the main
' window's myRHelp object for geom_quantile help, and the Loaded handler caps the starting height
' once.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_quantile

    ''' <summary>
    ''' Set to True only at the end of Button2_Click, just before closing; every other way out
    ''' leaves it False, so it tells whether ReturnCode was built.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds only the parenthesised arguments, such as "(data=df, na.rm=TRUE)", and no function
    ''' name; it stays empty unless the dialog is applied.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height check in my_Loaded run for the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad = True Then
            ' When the content has made the window taller than 500, SizeToContent is switched to
            ' Manual first, because WPF ignores an explicit Height while it sizes to content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500

            End If
            ' Cleared whether or not the cap was applied, so later Loaded events never resize the
            ' window.
            FirstLoad = False
        End If

    End Sub


    ''' <summary>
    ''' Keys are handled on release: Escape cancels, Enter applies and F1 opens help.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If e.Key = Key.Escape Then

            Me.Close()

        ElseIf e.Key = Key.Enter Then

            ' Reuses the Apply handler with Nothing for both arguments; Button2_Click reads
            ' neither, so Enter builds and returns the code exactly as a click does.
            Button2_Click(Nothing, Nothing)

        ElseIf e.Key = Key.F1 Then

            ' Application.Current.MainWindow is converted implicitly to MainWindow so that its
            ' myRHelp member can be reached with this dialog's package and function name.
            Dim f As MainWindow = Application.Current.MainWindow

            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_quantile")

        End If

    End Sub

    ''' <summary>
    ''' Cancel path: closes while IsApply is still False and ReturnCode is unchanged.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' myCode starts as "(", so a length of 1 means no argument has been added yet, and each block
    ''' uses that test to decide whether to put ", " first. The order is mapping, data, stat,
    ''' position, lineend, linejoin, linemitre, na.rm, x, y, alpha, colour, linetype, size, weight.
    ''' With only txt_data set to df and cb_na_rm at index 2, the result is "(data=df, na.rm=TRUE)";
    ''' with every box empty and every combo at index 0, it is "()".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        '=================================================================================================================================================

        Dim mycbItem As ComboBoxItem

        Dim myCode As String = "("

        '=================================================================================================================================================

        If txt_mapping.Text <> "" Then

            ' mapping is tested first, when myCode is still just "(", so it never needs a comma;
            ' its text goes in verbatim as R code.
            myCode &= "mapping=" & txt_mapping.Text

        End If

        '=================================================================================================================================================

        If txt_data.Text <> "" Then

            ' A length of 1 means only the opening parenthesis is present, so data becomes the
            ' first argument and takes no comma.
            If myCode.Length = 1 Then

                myCode &= "data=" & txt_data.Text
            Else

                myCode &= ", data=" & txt_data.Text

            End If

        End If

        '=================================================================================================================================================

        If cb_stat.SelectedIndex > 0 Then

            ' Index 0 leaves stat out. Any other selection is cast to ComboBoxItem, and its
            ' Content is inserted as a quoted R string, which assumes the combo holds ComboBoxItem
            ' objects.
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

            ' position follows the stat pattern: index 0 omits it, and otherwise the item's
            ' Content is wrapped in double quotes.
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

        If cb_lineend.SelectedIndex > 0 Then

            ' lineend, and linejoin after it, use the same quoted-Content rule.
            mycbItem = cb_lineend.SelectedItem

            If myCode.Length = 1 Then

                If cb_lineend.SelectedIndex > 0 Then

                    myCode &= "lineend=""" & mycbItem.Content.ToString & """"

                End If

            Else

                If cb_lineend.SelectedIndex > 0 Then

                    myCode &= ", lineend=""" & mycbItem.Content.ToString & """"

                End If

            End If

        End If


        '=================================================================================================================================================

        If cb_linejoin.SelectedIndex > 0 Then

            mycbItem = cb_linejoin.SelectedItem

            If myCode.Length = 1 Then

                If cb_linejoin.SelectedIndex > 0 Then

                    myCode &= "linejoin=""" & mycbItem.Content.ToString & """"

                End If

            Else

                If cb_linejoin.SelectedIndex > 0 Then

                    myCode &= ", linejoin=""" & mycbItem.Content.ToString & """"

                End If
            End If

        End If

        '=================================================================================================================================================

        If txt_linemitre.Text <> "" Then

            ' Typed values are not quoted, so a box holding 10 yields linemitre=10; anything typed
            ' is passed through to R unchanged.
            If myCode.Length = 1 Then

                myCode &= "linemitre=" & txt_linemitre.Text

            Else

                myCode &= ", linemitre=" & txt_linemitre.Text

            End If

        End If


        '=================================================================================================================================================

        If cb_na_rm.SelectedIndex > 0 Then

            ' na.rm is chosen by index rather than by Content: 1 gives FALSE, 2 gives TRUE, and 0
            ' or any higher index appends nothing.
            If myCode.Length = 1 Then

                If cb_na_rm.SelectedIndex = 1 Then

                    myCode &= "na.rm=FALSE"

                ElseIf cb_na_rm.SelectedIndex = 2 Then

                    myCode &= "na.rm=TRUE"

                End If

            Else

                If cb_na_rm.SelectedIndex = 1 Then

                    myCode &= ", na.rm=FALSE"

                ElseIf cb_na_rm.SelectedIndex = 2 Then

                    myCode &= ", na.rm=TRUE"

                End If


            End If

        End If

        '=================================================================================================================================================

        If txt_x.Text <> "" Then

            ' x, y, alpha, colour, linetype, size and weight follow the linemitre rule: an empty
            ' box omits the argument, and any other text is inserted verbatim after name=.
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

        If txt_colour.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "colour=" & txt_colour.Text

            Else

                myCode &= ", colour=" & txt_colour.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_linetype.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "linetype=" & txt_linetype.Text

            Else

                myCode &= ", linetype=" & txt_linetype.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_size.Text <> "" Then

            If myCode.Length = 1 Then

                myCode &= "size=" & txt_size.Text

            Else

                myCode &= ", size=" & txt_size.Text

            End If

        End If

        '=================================================================================================================================================

        If txt_weight.Text <> "" Then

            ' weight is the last argument, so the closing parenthesis is added straight after this
            ' block.
            If myCode.Length = 1 Then

                myCode &= "weight=" & txt_weight.Text

            Else

                myCode &= ", weight=" & txt_weight.Text

            End If

        End If

        '=================================================================================================================================================

        Me.ReturnCode = myCode & ")"
        ' Both public fields are set before Close, so they already hold their final values by the
        ' time the window has closed.
        Me.IsApply = True

        Me.Close()

        '=================================================================================================================================================

    End Sub


End Class
