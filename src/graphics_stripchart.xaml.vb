' Builds an R-style argument list from the dialog's text boxes and combo boxes and hands it back
' through two public fields. Two radio buttons switch between a classic panel, whose arguments
' start with x=, and a formula panel, whose arguments start with an unnamed formula. Pressing
' Button2 or Enter assembles the string, stores it in ReturnCode, sets IsApply and closes the
' window. Escape or Button1 close the window without touching either field, and F1 asks the main
' window for help on "graphics", "stripchart".
Imports System
Imports System.Text.RegularExpressions
Imports System.Windows.Controls.Primitives
Imports System.Windows.Forms.Integration
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports FasterR.fasterR_Variables
Imports FasterR.myShortcuts
Imports Microsoft.Win32

''' <summary>
''' Interaction logic for graphics_stripchart.xaml
''' </summary>
Partial Public Class graphics_stripchart

    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, so closing by Escape, Button1 or the title
    ''' bar leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text, such as "(x=v, jitter=0.2)", and stays empty unless
    ''' the dialog was applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height clamp in my_Loaded run only once, since Loaded can fire again when the
    ''' window is reloaded.
    ''' </summary>
    Private FirstLoad As Boolean = True

    ''' <summary>
    ''' Enter and Return call Button2_Click with Nothing for both arguments, which works because
    ''' that handler reads neither sender nor e.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then Me.Close()
        If e.Key = Input.Key.Enter Or e.Key = Input.Key.Return Then Button2_Click(Nothing, Nothing)
        If e.Key = Input.Key.F1 Then

            ' Casts the application's main window to MainWindow to reach its help object, so this
            ' needs the main window to be of that type.
            Dim myWindow As MainWindow = Application.Current.MainWindow
            myWindow.myRHelp.GetFunctionHelpOut("graphics", "stripchart")

        End If
    End Sub
    ''' <summary>
    ''' The window starts sized to its content. If that is taller than 500, sizing switches to
    ''' manual and the height is fixed at 500 so the content can no longer grow the window.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Both Checked handlers pick the visible panel from rb_Classic alone. The null test covers
    ''' Checked firing while the XAML is still loading, before grd_Default exists.
    ''' </summary>
    Private Sub rb_Classic_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles rb_Classic.Checked
        If Not IsNothing(grd_Default) Then
            If rb_Classic.IsChecked = True Then
                grd_Default.Visibility = Windows.Visibility.Visible
                grd_Formula.Visibility = Windows.Visibility.Collapsed
            Else
                grd_Default.Visibility = Windows.Visibility.Collapsed
                grd_Formula.Visibility = Windows.Visibility.Visible
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same panel switch as rb_Classic_Checked, driven by rb_Classic's state rather than this
    ''' button's.
    ''' </summary>
    Private Sub rb_Formula_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles rb_Formula.Checked
        If rb_Classic.IsChecked = True Then
            grd_Default.Visibility = Windows.Visibility.Visible
            grd_Formula.Visibility = Windows.Visibility.Collapsed
        Else
            grd_Default.Visibility = Windows.Visibility.Collapsed
            grd_Formula.Visibility = Windows.Visibility.Visible
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' str starts as "(", so a length of 1 means no argument has been added yet. Each later option
    ''' uses that test to decide whether it needs a leading ", ". Text-box values are inserted
    ''' verbatim, so strings must already carry their own R quotes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim str As String = "("
        If rb_Classic.IsChecked = True Then

            ' x is the first candidate, so it never needs a comma prefix.
            If Not txt_x.Text = "" Then str += "x=" & txt_x.Text
            ' Index 0 leaves method out, and indexes 1 to 3 emit quoted names. For example, x "v",
            ' method index 2 and jitter "0.2" give "(x=v, method="jitter", jitter=0.2)".
            If cb_method.SelectedIndex > 0 Then
                If str.Length = 1 Then
                    If cb_method.SelectedIndex = 1 Then
                        str += "method=""overplot"""
                    ElseIf cb_method.SelectedIndex = 2 Then
                        str += "method=""jitter"""
                    ElseIf cb_method.SelectedIndex = 3 Then
                        str += "method=""stack"""
                    End If
                Else
                    If cb_method.SelectedIndex = 1 Then
                        str += ", method=""overplot"""
                    ElseIf cb_method.SelectedIndex = 2 Then
                        str += ", method=""jitter"""
                    ElseIf cb_method.SelectedIndex = 3 Then
                        str += ", method=""stack"""
                    End If
                End If
            End If
            If Not txt_jitter.Text = "" Then
                If str.Length = 1 Then
                    str += "jitter=" & txt_jitter.Text
                Else
                    str += ", jitter=" & txt_jitter.Text
                End If
            End If
            If Not txt_offset.Text = "" Then
                If str.Length = 1 Then
                    str += "offset=" & txt_offset.Text
                Else
                    str += ", offset=" & txt_offset.Text
                End If
            End If
            ' The combo boxes for vertical, add and log share one mapping: index 1 emits FALSE,
            ' index 2 emits TRUE, and index 0 omits the argument.
            If cb_vertical.SelectedIndex > 0 Then
                If str.Length = 1 Then
                    If cb_vertical.SelectedIndex = 1 Then
                        str += "vertical=FALSE"
                    ElseIf cb_vertical.SelectedIndex = 2 Then
                        str += "vertical=TRUE"
                    End If
                Else
                    If cb_vertical.SelectedIndex = 1 Then
                        str += ", vertical=FALSE"
                    ElseIf cb_vertical.SelectedIndex = 2 Then
                        str += ", vertical=TRUE"
                    End If
                End If
            End If
            ' If x and every earlier option are empty, group.names becomes the first argument and
            ' gets no comma.
            If Not txt_group_names.Text = "" Then
                If str.Length = 1 Then
                    str += "group.names=" & txt_group_names.Text
                Else
                    str += ", group.names=" & txt_group_names.Text
                End If
            End If
            If cb_add.SelectedIndex > 0 Then
                If str.Length = 1 Then
                    If cb_add.SelectedIndex = 1 Then
                        str += "add=FALSE"
                    ElseIf cb_add.SelectedIndex = 2 Then
                        str += "add=TRUE"
                    End If
                Else
                    If cb_add.SelectedIndex = 1 Then
                        str += ", add=FALSE"
                    ElseIf cb_add.SelectedIndex = 2 Then
                        str += ", add=TRUE"
                    End If
                End If
            End If
            ' at, xlab, ylab, dlab, glab, xlim and ylim follow the same pattern: non-empty text is
            ' appended as name=text, with a comma only if something came before.
            If Not txt_at.Text = "" Then
                If str.Length = 1 Then
                    str += "at=" & txt_at.Text
                Else
                    str += ", at=" & txt_at.Text
                End If
            End If
            If Not txt_xlab.Text = "" Then
                If str.Length = 1 Then
                    str += "xlab=" & txt_xlab.Text
                Else
                    str += ", xlab=" & txt_xlab.Text
                End If
            End If
            If Not txt_ylab.Text = "" Then
                If str.Length = 1 Then
                    str += "ylab=" & txt_ylab.Text
                Else
                    str += ", ylab=" & txt_ylab.Text
                End If
            End If
            If Not txt_dlab.Text = "" Then
                If str.Length = 1 Then
                    str += "dlab=" & txt_dlab.Text
                Else
                    str += ", dlab=" & txt_dlab.Text
                End If
            End If
            If Not txt_glab.Text = "" Then
                If str.Length = 1 Then
                    str += "glab=" & txt_glab.Text
                Else
                    str += ", glab=" & txt_glab.Text
                End If
            End If
            If Not txt_xlim.Text = "" Then
                If str.Length = 1 Then
                    str += "xlim=" & txt_xlim.Text
                Else
                    str += ", xlim=" & txt_xlim.Text
                End If
            End If
            If Not txt_ylim.Text = "" Then
                If str.Length = 1 Then
                    str += "ylim=" & txt_ylim.Text
                Else
                    str += ", ylim=" & txt_ylim.Text
                End If
            End If
            ' Unlike the free-text fields, log can only be emitted as the logical values FALSE or
            ' TRUE.
            If cb_log.SelectedIndex > 0 Then
                If str.Length = 1 Then
                    If cb_log.SelectedIndex = 1 Then
                        str += "log=FALSE"
                    ElseIf cb_log.SelectedIndex = 2 Then
                        str += "log=TRUE"
                    End If
                Else
                    If cb_log.SelectedIndex = 1 Then
                        str += ", log=FALSE"
                    ElseIf cb_log.SelectedIndex = 2 Then
                        str += ", log=TRUE"
                    End If
                End If
            End If
            If Not txt_pch.Text = "" Then
                If str.Length = 1 Then
                    str += "pch=" & txt_pch.Text
                Else
                    str += ", pch=" & txt_pch.Text
                End If
            End If
            If Not txt_col.Text = "" Then
                If str.Length = 1 Then
                    str += "col=" & txt_col.Text
                Else
                    str += ", col=" & txt_col.Text
                End If
            End If
            If Not txt_cex.Text = "" Then
                If str.Length = 1 Then
                    str += "cex=" & txt_cex.Text
                Else
                    str += ", cex=" & txt_cex.Text
                End If
            End If
            ' axes and frame.plot are free text rather than combo boxes, so any expression typed
            ' there is passed through unchanged.
            If Not txt_axes.Text = "" Then
                If str.Length = 1 Then
                    str += "axes=" & txt_axes.Text
                Else
                    str += ", axes=" & txt_axes.Text
                End If
            End If
            If Not txt_frame_plot.Text = "" Then
                If str.Length = 1 Then
                    str += "frame.plot=" & txt_frame_plot.Text
                Else
                    str += ", frame.plot=" & txt_frame_plot.Text
                End If
            End If

        Else

            ' In formula mode, the formula text is inserted without a name, so it is the
            ' positional first argument, such as "(len ~ dose, data=df)".
            If Not txt_x2.Text = "" Then str += txt_x2.Text
            ' When the formula box is empty, data becomes the first argument and is written
            ' without a comma.
            If Not txt_data.Text = "" Then
                If str.Length = 1 Then
                    str += "data=" & txt_data.Text
                Else
                    str += ", data=" & txt_data.Text
                End If
            End If
            If Not txt_dlab_2.Text = "" Then
                If str.Length = 1 Then
                    str += "dlab=" & txt_dlab_2.Text
                Else
                    str += ", dlab=" & txt_dlab_2.Text
                End If
            End If
            If Not txt_subset.Text = "" Then
                If str.Length = 1 Then
                    str += "subset=" & txt_subset.Text
                Else
                    str += ", subset=" & txt_subset.Text
                End If
            End If
            ' na.action is the last optional argument in formula mode, and its text is appended
            ' verbatim like the others.
            If Not txt_na_action.Text = "" Then
                If str.Length = 1 Then
                    str += "na.action=" & txt_na_action.Text
                Else
                    str += ", na.action=" & txt_na_action.Text
                End If
            End If

        End If
        ' The closing parenthesis is always added, so a dialog with nothing filled in returns
        ' "()".
        ReturnCode = str & ")"
        ' IsApply is set before Close so its value can be read once the window has closed.
        IsApply = True
        Me.Close()
    End Sub

End Class
