' A WPF dialog that builds the argument list for R's mosaicplot from its text boxes and combo
' boxes. Two radio buttons switch it between a classic mode based on x and a formula mode.
' Applying, by Button2 or Enter, joins the non-empty fields into "(name=value, ...)", stores the
' text in ReturnCode, sets IsApply and closes the window, so the caller reads both after the
' window closes. Escape and Button1 close without touching either field. Text box contents go in
' verbatim, so they must already be valid R expressions, including any quotes.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Input

Class graphics_mosaicplot
    'indica que se apreto el boton aplicar
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished "(...)" argument text; stays empty when the dialog is closed without
    ''' applying.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height clamp in my_Loaded to the first Loaded event, so later loads don't reset a
    ''' size the user chose.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter takes the same path as the Apply button; Nothing is passed because the handler
            ' ignores sender and event args.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Relies on the application's main window being a MainWindow that exposes myRHelp.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "mosaicplot")
        End If

    End Sub
    'modifica el tamaño de la ventana
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Once content pushes the window past 500, sizing switches to Manual; otherwise
            ' SizeToContent would keep overriding the fixed Height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If

            FirstLoad = False
        End If
    End Sub
    Private Sub rb_Classic_Checked(sender As Object, e As RoutedEventArgs) Handles rb_Classic.Checked
        ' Guards against the handler running before grd_Default exists, as can happen when the
        ' radio is checked in markup during initialization.
        If Not IsNothing(grd_Default) Then
            If rb_Classic.IsChecked Then
                grd_Default.Visibility = System.Windows.Visibility.Visible
                grd_Formula.Visibility = System.Windows.Visibility.Collapsed
            Else
                grd_Default.Visibility = System.Windows.Visibility.Collapsed
                grd_Formula.Visibility = System.Windows.Visibility.Visible
            End If
        End If
    End Sub

    Private Sub rb_Formula_Checked(sender As Object, e As RoutedEventArgs) Handles rb_Formula.Checked
        ' Decides by rb_Classic rather than rb_Formula, so both handlers apply the same visibility
        ' rule; this one has no null guard on the grids.
        If rb_Classic.IsChecked Then
            grd_Default.Visibility = System.Windows.Visibility.Visible
            grd_Formula.Visibility = System.Windows.Visibility.Collapsed
        Else
            grd_Default.Visibility = System.Windows.Visibility.Collapsed
            grd_Formula.Visibility = System.Windows.Visibility.Visible
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Starting with "(" makes Length = 1 mean no argument added yet, which each field checks
        ' to decide on a ", " separator. For example, x=tab with sub="s" and all else empty gives
        ' (x=tab, sub="s").
        Dim myCode As String = "("
        If rb_Classic.IsChecked Then
            ' x is the first field tried, so it never needs a leading separator.
            If txt_x.Text <> "" Then myCode &= "x=" & txt_x.Text
            If txt_main.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "main=" & txt_main.Text
                Else
                    myCode &= ", main=" & txt_main.Text
                End If
            End If
            If txt_sub.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "sub=" & txt_sub.Text
                Else
                    myCode &= ", sub=" & txt_sub.Text
                End If
            End If
            If txt_xlab.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "xlab=" & txt_xlab.Text
                Else
                    myCode &= ", xlab=" & txt_xlab.Text
                End If
            End If
            If txt_ylab.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "ylab=" & txt_ylab.Text
                Else
                    myCode &= ", ylab=" & txt_ylab.Text
                End If
            End If
            If txt_sort.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "sort=" & txt_sort.Text
                Else
                    myCode &= ", sort=" & txt_sort.Text
                End If
            End If
            If txt_off.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "off=" & txt_off.Text
                Else
                    myCode &= ", off=" & txt_off.Text
                End If
            End If
            If txt_dir.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "dir=" & txt_dir.Text
                Else
                    myCode &= ", dir=" & txt_dir.Text
                End If
            End If
            If txt_color.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "color=" & txt_color.Text
                Else
                    myCode &= ", color=" & txt_color.Text
                End If
            End If
            ' Index 0 leaves R's default. Index 1 writes FALSE and index 2 writes TRUE. Any other
            ' index adds nothing.
            If cb_shade.SelectedIndex > 0 Then
                If myCode.Length = 1 Then
                    If cb_shade.SelectedIndex = 1 Then
                        myCode &= "shade=FALSE"
                    ElseIf cb_shade.SelectedIndex = 2 Then
                        myCode &= "shade=TRUE"
                    End If
                Else
                    If cb_shade.SelectedIndex = 1 Then
                        myCode &= ", shade=FALSE"
                    ElseIf cb_shade.SelectedIndex = 2 Then
                        myCode &= ", shade=TRUE"
                    End If
                End If
            End If
            If txt_margin.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "margin=" & txt_margin.Text
                Else
                    myCode &= ", margin=" & txt_margin.Text
                End If
            End If
            If txt_cex_axis.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "cex.axis=" & txt_cex_axis.Text
                Else
                    myCode &= ", cex.axis=" & txt_cex_axis.Text
                End If
            End If
            If txt_las.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "las=" & txt_las.Text
                Else
                    myCode &= ", las=" & txt_las.Text
                End If
            End If
            If txt_border.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "border=" & txt_border.Text
                Else
                    myCode &= ", border=" & txt_border.Text
                End If
            End If
            ' Indexes 1 to 3 map to "pearson", "deviance" and "FT", written as quoted R strings,
            ' unlike the text fields, which are inserted raw.
            If cb_type.SelectedIndex > 0 Then
                If myCode.Length = 1 Then
                    If cb_type.SelectedIndex = 1 Then
                        myCode &= "type=""pearson"""
                    ElseIf cb_type.SelectedIndex = 2 Then
                        myCode &= "type=""deviance"""
                    ElseIf cb_type.SelectedIndex = 3 Then
                        myCode &= "type=""FT"""
                    End If

                Else
                    If cb_type.SelectedIndex = 1 Then
                        myCode &= ", type=""pearson"""
                    ElseIf cb_type.SelectedIndex = 2 Then
                        myCode &= ", type=""deviance"""
                    ElseIf cb_type.SelectedIndex = 3 Then
                        myCode &= ", type=""FT"""
                    End If
                End If
            End If
        Else
            ' Formula mode emits only formula, data, subset and na.action; filled classic fields
            ' are ignored here, and vice versa.
            If txt_formula.Text <> "" Then myCode &= "formula=" & txt_formula.Text
            If txt_data.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "data=" & txt_data.Text
                Else
                    myCode &= ", data=" & txt_data.Text
                End If
            End If
            If txt_subset.Text <> "" Then
                If myCode.Length = 1 Then
                    myCode &= "subset=" & txt_subset.Text
                Else
                    myCode &= ", subset=" & txt_subset.Text
                End If
            End If
            If txt_na_action.Text <> "" Then

                If myCode.Length = 1 Then
                    myCode &= "na.action=" & txt_na_action.Text
                Else
                    myCode &= ", na.action=" & txt_na_action.Text
                End If
            End If
        End If

        ' With every field empty, the result is "()".
        ReturnCode = myCode & ")"
        ' Set before Close so the caller sees the flag once the window has closed.
        IsApply = True
        Me.Close()
    End Sub
End Class
