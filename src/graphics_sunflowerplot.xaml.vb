' Collects arguments for an R sunflowerplot call in a WPF dialog and turns them into one
' argument-list string. Two radio buttons switch between a classic layout (x, y and plotting
' options) and a formula layout (formula, data, subset, na.action) by showing one grid and
' collapsing the other. Apply, via Button2 or the Return key, joins the non-empty fields into
' "(...)", stores it in ReturnCode, sets IsApply and closes the window. Cancel or Escape closes
' without touching either field, so the caller reads both public fields after the window has
' closed.
Imports System.Windows.Forms.Integration
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Windows
Imports foodweb
Imports System

Public Class graphics_sunflowerplot

    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, which lets the caller tell an apply from a
    ''' cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text, for example "(a, y=b)", and stays empty until apply.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Lets the height limit in my_Loaded run on the first Loaded event only, so later Loaded
    ''' events leave a resized window alone.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

        ' Escape cancels and Return applies. The apply handler is called with Nothing for sender
        ' and e because it reads neither.
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' F1 asks the main window's help object for the help page of the graphics package's
            ' sunflowerplot.
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "sunflowerplot")
        End If

    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        If FirstLoad Then
            ' A content-sized window taller than 500 is switched to manual sizing before its
            ' height is fixed, so the 500 height takes effect instead of the content-driven size.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub

    Private Sub rb_Classic_Checked(sender As Object, e As RoutedEventArgs) Handles rb_Classic.Checked

        ' The grid may not exist yet when Checked fires during initialisation, so the handler
        ' returns early in that case.
        If IsNothing(grd_Default) Then Exit Sub

        ' The layout is chosen from rb_Classic's state rather than from the sender, so this
        ' handler and rb_Formula_Checked give the same result for the same selection.
        If rb_Classic.IsChecked Then
            grd_Default.Visibility = Windows.Visibility.Visible
            grd_Formula.Visibility = Windows.Visibility.Collapsed
        Else
            grd_Default.Visibility = Windows.Visibility.Collapsed
            grd_Formula.Visibility = Windows.Visibility.Visible
        End If

    End Sub

    Private Sub rb_Formula_Checked(sender As Object, e As RoutedEventArgs) Handles rb_Formula.Checked

        ' Repeats the classic handler's visibility logic so that checking either button leaves the
        ' grids consistent.
        If rb_Classic.IsChecked Then
            grd_Default.Visibility = Windows.Visibility.Visible
            grd_Formula.Visibility = Windows.Visibility.Collapsed
        Else
            grd_Default.Visibility = Windows.Visibility.Collapsed
            grd_Formula.Visibility = Windows.Visibility.Visible
        End If

    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' str starts as "(", so Length = 1 means no argument has been added yet. Each later field
        ' uses that test to decide whether it needs a ", " prefix.
        Dim str As String = "("

        If rb_Classic.IsChecked Then

            ' x goes first and is positional, without "x=". With x "a", y "b" and the rest empty
            ' the result is "(a, y=b)". With only y "b" it is "(y=b)".
            If txt_x.Text <> "" Then str = str & txt_x.Text
            ' Field text is inserted verbatim, so it must already be valid R, including quotes
            ' around strings such as labels or colours.
            If txt_y.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "y=" & txt_y.Text
                Else
                    str = str & ", " & "y=" & txt_y.Text
                End If
            End If
            If txt_number.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "number=" & txt_number.Text
                Else
                    str = str & ", " & "number=" & txt_number.Text
                End If
            End If
            If txt_log.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "log=" & txt_log.Text
                Else
                    str = str & ", " & "log=" & txt_log.Text
                End If
            End If
            If txt_digits.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "digits=" & txt_digits.Text
                Else
                    str = str & ", " & "digits=" & txt_digits.Text
                End If
            End If
            If txt_xlab.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "xlab=" & txt_xlab.Text
                Else
                    str = str & ", " & "xlab=" & txt_xlab.Text
                End If
            End If
            If txt_ylab.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "ylab=" & txt_ylab.Text
                Else
                    str = str & ", " & "ylab=" & txt_ylab.Text
                End If
            End If
            If txt_xlim.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "xlim=" & txt_xlim.Text
                Else
                    str = str & ", " & "xlim=" & txt_xlim.Text
                End If
            End If
            If txt_ylim.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "ylim=" & txt_ylim.Text
                Else
                    str = str & ", " & "ylim=" & txt_ylim.Text
                End If
            End If
            ' Combo index 0 means leave R's default and add nothing. Index 1 writes FALSE and
            ' index 2 writes TRUE. Any other index adds nothing.
            If cb_add.SelectedIndex > 0 Then
                If str.Length = 1 Then
                    If cb_add.SelectedIndex = 1 Then str = str & "add=FALSE"
                    If cb_add.SelectedIndex = 2 Then str = str & "add=TRUE"
                Else
                    If cb_add.SelectedIndex = 1 Then str = str & ", " & "add=FALSE"
                    If cb_add.SelectedIndex = 2 Then str = str & ", " & "add=TRUE"
                End If
            End If
            ' Follows the same index rule as cb_add: 0 omits the argument, 1 gives rotate=FALSE
            ' and 2 gives rotate=TRUE.
            If cb_rotate.SelectedIndex > 0 Then
                If str.Length = 1 Then
                    If cb_rotate.SelectedIndex = 1 Then str = str & "rotate=FALSE"
                    If cb_rotate.SelectedIndex = 2 Then str = str & "rotate=TRUE"
                Else
                    If cb_rotate.SelectedIndex = 1 Then str = str & ", " & "rotate=FALSE"
                    If cb_rotate.SelectedIndex = 2 Then str = str & ", " & "rotate=TRUE"
                End If
            End If
            If txt_pch.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "pch=" & txt_pch.Text
                Else
                    str = str & ", " & "pch=" & txt_pch.Text
                End If
            End If
            If txt_cex.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "cex=" & txt_cex.Text
                Else
                    str = str & ", " & "cex=" & txt_cex.Text
                End If
            End If
            ' The text box name uses an underscore, but the R argument written is cex.fact.
            If txt_cex_fact.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "cex.fact=" & txt_cex_fact.Text
                Else
                    str = str & ", " & "cex.fact=" & txt_cex_fact.Text
                End If
            End If
            If txt_col.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "col=" & txt_col.Text
                Else
                    str = str & ", " & "col=" & txt_col.Text
                End If
            End If
            If txt_bg.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "bg=" & txt_bg.Text
                Else
                    str = str & ", " & "bg=" & txt_bg.Text
                End If
            End If
            If txt_size.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "size=" & txt_size.Text
                Else
                    str = str & ", " & "size=" & txt_size.Text
                End If
            End If
            If txt_seg_col.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "seg.col=" & txt_seg_col.Text
                Else
                    str = str & ", " & "seg.col=" & txt_seg_col.Text
                End If
            End If
            ' This box fills the R argument seg.lwd.
            If txt_seg_wd.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "seg.lwd=" & txt_seg_wd.Text
                Else
                    str = str & ", " & "seg.lwd=" & txt_seg_wd.Text
                End If
            End If

        Else

            ' In formula mode the formula is the first, positional argument. A formula of "y ~ x"
            ' with data "df" gives "(y ~ x, data=df)".
            If txt_formula.Text <> "" Then str = str & txt_formula.Text
            If txt_data.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "data=" & txt_data.Text
                Else
                    str = str & ", " & "data=" & txt_data.Text
                End If
            End If
            If txt_xlab_2.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "xlab=" & txt_xlab_2.Text
                Else
                    str = str & ", " & "xlab=" & txt_xlab_2.Text
                End If
            End If
            If txt_ylab_2.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "ylab=" & txt_ylab_2.Text
                Else
                    str = str & ", " & "ylab=" & txt_ylab_2.Text
                End If
            End If
            If txt_subset.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "subset=" & txt_subset.Text
                Else
                    str = str & ", " & "subset=" & txt_subset.Text
                End If
            End If
            ' Written as na.action, so the text should be an R function or function name.
            If txt_na_action.Text <> "" Then
                If str.Length = 1 Then
                    str = str & "na.action=" & txt_na_action.Text
                Else
                    str = str & ", " & "na.action=" & txt_na_action.Text
                End If
            End If

        End If

        ' The closing parenthesis is always added. If every field is empty, ReturnCode becomes
        ' "()".
        ReturnCode = str & ")"
        ' IsApply is set before Close, so it is already True when the caller regains control after
        ' the dialog closes.
        IsApply = True
        Me.Close()

    End Sub

End Class
