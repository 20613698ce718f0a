' Collects arguments for a spineplot call in a WPF dialog and joins them into one parenthesised
' argument list. Two radio buttons switch between a panel for x/y vectors and a panel for
' formula/data. The OK handler builds the string only from the panel that is selected, stores it
' in ReturnCode, sets IsApply and closes the window. A caller reads IsApply and ReturnCode after
' the window closes. Escape and Button1 close the window without touching either value, and F1
' forwards a help request to the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Class graphics_spineplot
    ''' <summary>
    ''' Set to True only in Button2_Click, just before the window closes. It stays False on Escape,
    ''' Button1 or the window's own close button, so a caller can use it to tell whether ReturnCode
    ''' holds a built argument list.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty until OK is pressed. It then holds the full list including both parentheses, for
    ''' example "(x=a, breaks=5)", or "()" if every field was left blank.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event, so later Loaded events
    ''' leave a user-resized window alone.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub

#Region "General"
    ''' <summary>
    ''' Enter calls Button2_Click with Nothing for both arguments. That works because the handler
    ''' never reads sender or e.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        If e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        End If
        If e.Key = Key.F1 Then
            ' This is an implicit conversion from Window to MainWindow, so it only succeeds when
            ' the application's main window really is that type.
            Dim myR As MainWindow = Application.Current.MainWindow
            myR.myRHelp.GetFunctionHelpOut("graphics", "spineplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Windows whose content makes them taller than 500 are capped at that height. All other
        ' windows keep their content-driven size.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent is switched to Manual first so that the fixed Height of 500 takes
                ' effect in place of sizing to the content.
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub rb_Classic_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles rb_Classic.Checked
        ' The Nothing check covers the case where Checked fires before grd_Default is assigned,
        ' for example while InitializeComponent sets a radio button that is checked in markup.
        If Not IsNothing(grd_Default) Then
            If rb_Classic.IsChecked Then
                grd_Default.Visibility = System.Windows.Visibility.Visible
                ' Hidden keeps the unused grid's space in the layout, so the window size does not
                ' change when the mode changes.
                grd_Formula.Visibility = System.Windows.Visibility.Hidden
            Else
                grd_Default.Visibility = System.Windows.Visibility.Hidden
                grd_Formula.Visibility = System.Windows.Visibility.Visible
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both handlers decide from rb_Classic.IsChecked, not from which button raised the event. When
    ''' rb_Formula becomes checked, rb_Classic is unchecked and the formula grid is shown.
    ''' </summary>
    Private Sub rb_Formula_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles rb_Formula.Checked
        If rb_Classic.IsChecked Then
            grd_Default.Visibility = System.Windows.Visibility.Visible
            grd_Formula.Visibility = System.Windows.Visibility.Hidden
        Else
            grd_Default.Visibility = System.Windows.Visibility.Hidden
            grd_Formula.Visibility = System.Windows.Visibility.Visible
        End If
    End Sub

    ''' <summary>
    ''' Closes without setting IsApply, so the caller sees the dialog as cancelled and ReturnCode
    ''' stays empty.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(" so that a length of 1 means nothing has been appended yet.
        ' Every field below uses that test to decide whether it needs a leading ", ".
        Dim strReturn As String = "("

        ' Only the controls of the selected mode are read. Values typed into the hidden panel are
        ' ignored.
        If rb_Classic.IsChecked Then

            ' The test parses as (Text = "") = False, so it is true for any non-empty text. Values
            ' go in verbatim with no quoting or escaping, so a string argument must be typed with
            ' its own quotes. For example, x "a", y empty and breaks "5" give "(x=a, breaks=5" at
            ' this point.
            If txt_x.Text = "" = False Then strReturn = strReturn & "x=" & txt_x.Text
            ' If x was blank, y becomes the first argument and gets no comma, giving "(y=b".
            If txt_y.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "y=" & txt_y.Text
                Else
                    strReturn = strReturn & ", y=" & txt_y.Text
                End If
            End If

            If txt_breaks.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "breaks=" & txt_breaks.Text
                Else
                    strReturn = strReturn & ", breaks=" & txt_breaks.Text
                End If
            End If
            If txt_tol_ylab.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "tol.ylab=" & txt_tol_ylab.Text
                Else
                    strReturn = strReturn & ", tol.ylab=" & txt_tol_ylab.Text
                End If
            End If
            If txt_off.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "off=" & txt_off.Text
                Else
                    strReturn = strReturn & ", off=" & txt_off.Text
                End If
            End If
            If txt_ylevels.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "ylevels=" & txt_ylevels.Text
                Else
                    strReturn = strReturn & ", ylevels=" & txt_ylevels.Text
                End If
            End If
            If txt_col.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "col=" & txt_col.Text
                Else
                    strReturn = strReturn & ", col=" & txt_col.Text
                End If
            End If
            If txt_main.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "main=" & txt_main.Text
                Else
                    strReturn = strReturn & ", main=" & txt_main.Text
                End If
            End If
            If txt_xlab.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "xlab=" & txt_xlab.Text
                Else
                    strReturn = strReturn & ", xlab=" & txt_xlab.Text
                End If
            End If
            If txt_ylab.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "ylab=" & txt_ylab.Text
                Else
                    strReturn = strReturn & ", ylab=" & txt_ylab.Text
                End If
            End If
            If txt_xaxlabels.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "xaxlabels=" & txt_xaxlabels.Text
                Else
                    strReturn = strReturn & ", xaxlabels=" & txt_xaxlabels.Text
                End If
            End If
            If txt_yaxlabels.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "yaxlabels=" & txt_yaxlabels.Text
                Else
                    strReturn = strReturn & ", yaxlabels=" & txt_yaxlabels.Text
                End If
            End If
            If txt_xlim.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "xlim=" & txt_xlim.Text
                Else
                    strReturn = strReturn & ", xlim=" & txt_xlim.Text
                End If
            End If
            If txt_ylim.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "ylim=" & txt_ylim.Text
                Else
                    strReturn = strReturn & ", ylim=" & txt_ylim.Text
                End If
            End If
            ' Index 0 adds nothing, which leaves axes at its default. Index 1 adds axes=FALSE and
            ' index 2 adds axes=TRUE. Any other index also adds nothing.
            If cb_axes.SelectedIndex > 0 Then
                If strReturn.Length = 1 Then
                    If cb_axes.SelectedIndex = 1 Then strReturn += "axes=FALSE"
                    If cb_axes.SelectedIndex = 2 Then strReturn += "axes=TRUE"
                Else
                    If cb_axes.SelectedIndex = 1 Then strReturn += ", axes=FALSE"
                    If cb_axes.SelectedIndex = 2 Then strReturn += ", axes=TRUE"
                End If
            End If

        Else

            ' The formula is added without a name, so it becomes the first, positional argument.
            ' It is the first possible append, so it never needs a comma. For example, "y ~ x"
            ' with data "df" gives "(y ~ x, data=df".
            If txt_formula.Text = "" = False Then strReturn = strReturn & txt_formula.Text
            ' If the formula was left blank, data becomes the first argument and is written
            ' without a comma.
            If txt_data.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "data=" & txt_data.Text
                Else
                    strReturn = strReturn & ", data=" & txt_data.Text
                End If
            End If

            ' The formula panel has its own set of controls with a _2 suffix. Each one produces
            ' the same argument name as its counterpart in the classic panel.
            If txt_breaks_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "breaks=" & txt_breaks_2.Text
                Else
                    strReturn = strReturn & ", breaks=" & txt_breaks_2.Text
                End If
            End If
            If txt_tol_ylab_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "tol.ylab=" & txt_tol_ylab_2.Text
                Else
                    strReturn = strReturn & ", tol.ylab=" & txt_tol_ylab_2.Text
                End If
            End If
            If txt_off_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "off=" & txt_off_2.Text
                Else
                    strReturn = strReturn & ", off=" & txt_off_2.Text
                End If
            End If
            If txt_ylevels_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "ylevels=" & txt_ylevels_2.Text
                Else
                    strReturn = strReturn & ", ylevels=" & txt_ylevels_2.Text
                End If
            End If
            If txt_col_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "col=" & txt_col_2.Text
                Else
                    strReturn = strReturn & ", col=" & txt_col_2.Text
                End If
            End If
            If txt_main_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "main=" & txt_main_2.Text
                Else
                    strReturn = strReturn & ", main=" & txt_main_2.Text
                End If
            End If
            If txt_xlab_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "xlab=" & txt_xlab_2.Text
                Else
                    strReturn = strReturn & ", xlab=" & txt_xlab_2.Text
                End If
            End If
            If txt_ylab_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "ylab=" & txt_ylab_2.Text
                Else
                    strReturn = strReturn & ", ylab=" & txt_ylab_2.Text
                End If
            End If
            If txt_xaxlabels_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "xaxlabels=" & txt_xaxlabels_2.Text
                Else
                    strReturn = strReturn & ", xaxlabels=" & txt_xaxlabels_2.Text
                End If
            End If
            If txt_yaxlabels_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "yaxlabels=" & txt_yaxlabels_2.Text
                Else
                    strReturn = strReturn & ", yaxlabels=" & txt_yaxlabels_2.Text
                End If
            End If
            If txt_xlim_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "xlim=" & txt_xlim_2.Text
                Else
                    strReturn = strReturn & ", xlim=" & txt_xlim_2.Text
                End If
            End If
            If txt_ylim_2.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "ylim=" & txt_ylim_2.Text
                Else
                    strReturn = strReturn & ", ylim=" & txt_ylim_2.Text
                End If
            End If
            ' The mapping is the same as for cb_axes: 0 adds nothing, 1 adds FALSE and 2 adds
            ' TRUE.
            If cb_axes_2.SelectedIndex > 0 Then
                If strReturn.Length = 1 Then
                    If cb_axes_2.SelectedIndex = 1 Then strReturn += "axes=FALSE"
                    If cb_axes_2.SelectedIndex = 2 Then strReturn += "axes=TRUE"
                Else
                    If cb_axes_2.SelectedIndex = 1 Then strReturn += ", axes=FALSE"
                    If cb_axes_2.SelectedIndex = 2 Then strReturn += ", axes=TRUE"
                End If
            End If


            ' subset exists only in formula mode and always comes last in the list, after axes.
            If txt_subset.Text = "" = False Then
                If strReturn.Length = 1 Then
                    strReturn = strReturn & "subset=" & txt_subset.Text
                Else
                    strReturn = strReturn & ", subset=" & txt_subset.Text
                End If
            End If


        End If

        ' The list is closed in every case. With every field blank the result is "()", and a
        ' formula of "y ~ x" alone gives "(y ~ x)".
        ReturnCode = strReturn & ")"

        ' IsApply is set before Close, so code that runs while the window is closing already sees
        ' the dialog as applied.
        IsApply = True
        Me.Close()
    End Sub


#End Region


End Class
