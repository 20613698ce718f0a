' Dialog window that gathers arguments for an R filled.contour call and hands them back as an
' argument-list string. Button2_Click reads every text box and the two three-state combo boxes in
' a fixed order. It appends "name=value" pieces to a string that starts as "(", stores the closed
' string in ReturnCode, sets IsApply, then closes. Enter runs the same handler, while Escape and
' Button1 close the window without setting IsApply. F1 asks the main window's help object for the
' filled.contour topic.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Media

Public Class graphics_filled_contour
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so a closed window still showing False was
    ''' dismissed without building an argument string.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text, for example "(x=a, z=m)", and stays empty unless
    ''' Button2_Click runs.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Limits the height cap in my_Loaded to the first Loaded event of this instance, so a later
    ''' Loaded event does not resize the window again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Passes Nothing for sender and event args, which Button2_Click never reads, so Enter
            ' acts like clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Casts the application's main window to MainWindow to reach its myRHelp member; the
            ' package and function name pair picks the help topic.
            Dim parent As MainWindow = System.Windows.Application.Current.MainWindow
            parent.myRHelp.GetFunctionHelpOut("graphics", "filled.contour")
        End If

    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad Then
            ' Content taller than 500 is capped by turning off content sizing and fixing the
            ' height at 500; shorter content keeps its natural size.
            If Me.ActualHeight > 500 Then Me.SizeToContent = Windows.SizeToContent.Manual : Me.Height = 500
            FirstLoad = False
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' A length of 1 means only "(" is present, and each later field uses that test to decide
        ' whether it needs a leading comma. With txt_x "a", txt_z "m" and every other field empty,
        ' the result is "(x=a, z=m)". With every field empty it is "()". Text is inserted exactly
        ' as typed, with no quoting added.
        Dim myAns As String = "("
        If txt_x.Text <> "" Then myAns += "x=" + txt_x.Text
        If txt_y.Text <> "" Then If myAns.Length = 1 Then myAns += "y=" + txt_y.Text Else myAns += ", y=" + txt_y.Text
        If txt_z.Text <> "" Then If myAns.Length = 1 Then myAns += "z=" + txt_z.Text Else myAns += ", z=" + txt_z.Text
        If txt_xlim.Text <> "" Then If myAns.Length = 1 Then myAns += "xlim=" + txt_xlim.Text Else myAns += ", xlim=" + txt_xlim.Text
        If txt_ylim.Text <> "" Then If myAns.Length = 1 Then myAns += "ylim=" + txt_ylim.Text Else myAns += ", ylim=" + txt_ylim.Text
        If txt_zlim.Text <> "" Then If myAns.Length = 1 Then myAns += "zlim=" + txt_zlim.Text Else myAns += ", zlim=" + txt_zlim.Text
        If txt_levels.Text <> "" Then If myAns.Length = 1 Then myAns += "levels=" + txt_levels.Text Else myAns += ", levels=" + txt_levels.Text
        If txt_nlevels.Text <> "" Then If myAns.Length = 1 Then myAns += "nlevels=" + txt_nlevels.Text Else myAns += ", nlevels=" + txt_nlevels.Text
        If txt_color_palette.Text <> "" Then If myAns.Length = 1 Then myAns += "color.palette=" + txt_color_palette.Text Else myAns += ", color.palette=" + txt_color_palette.Text
        If txt_col.Text <> "" Then If myAns.Length = 1 Then myAns += "col=" + txt_col.Text Else myAns += ", col=" + txt_col.Text
        If txt_plot_title.Text <> "" Then If myAns.Length = 1 Then myAns += "plot.title=" + txt_plot_title.Text Else myAns += ", plot.title=" + txt_plot_title.Text
        If txt_plot_axes.Text <> "" Then If myAns.Length = 1 Then myAns += "plot.axes=" + txt_plot_axes.Text Else myAns += ", plot.axes=" + txt_plot_axes.Text
        If txt_key_title.Text <> "" Then If myAns.Length = 1 Then myAns += "key.title=" + txt_key_title.Text Else myAns += ", key.title=" + txt_key_title.Text
        If txt_key_axes.Text <> "" Then If myAns.Length = 1 Then myAns += "key.axes=" + txt_key_axes.Text Else myAns += ", key.axes=" + txt_key_axes.Text
        If txt_asp.Text <> "" Then If myAns.Length = 1 Then myAns += "asp=" + txt_asp.Text Else myAns += ", asp=" + txt_asp.Text
        If txt_xaxs.Text <> "" Then If myAns.Length = 1 Then myAns += "xaxs=" + txt_xaxs.Text Else myAns += ", xaxs=" + txt_xaxs.Text
        If txt_yaxs.Text <> "" Then If myAns.Length = 1 Then myAns += "yaxs=" + txt_yaxs.Text Else myAns += ", yaxs=" + txt_yaxs.Text
        If txt_las.Text <> "" Then If myAns.Length = 1 Then myAns += "las=" + txt_las.Text Else myAns += ", las=" + txt_las.Text

        ' Index 0 leaves axes out, index 1 writes FALSE and index 2 writes TRUE; any other index
        ' adds nothing.
        If cb_axes.SelectedIndex > 0 Then
            If myAns.Length = 1 Then
                If cb_axes.SelectedIndex = 1 Then myAns += "axes=FALSE" : Else If cb_axes.SelectedIndex = 2 Then myAns += "axes=TRUE"
            Else
                If cb_axes.SelectedIndex = 1 Then
                    myAns += ", axes=FALSE"
                Else
                    If cb_axes.SelectedIndex = 2 Then
                        myAns += ", axes=TRUE"
                    End If
                End If
            End If
        End If

        ' Uses the same index mapping as cb_axes, this time for frame.plot.
        If cb_frame_plot.SelectedIndex > 0 Then
            If myAns.Length = 1 Then
                If cb_frame_plot.SelectedIndex = 1 Then myAns += "frame.plot=FALSE" : Else If cb_frame_plot.SelectedIndex = 2 Then myAns += "frame.plot=TRUE"
            Else
                If cb_frame_plot.SelectedIndex = 1 Then
                    myAns += ", frame.plot=FALSE"
                Else
                    If cb_frame_plot.SelectedIndex = 2 Then
                        myAns += ", frame.plot=TRUE"
                    End If
                End If
            End If
        End If

        ' ReturnCode and IsApply are both set before Close, so they already hold their final
        ' values when the window shuts.
        ReturnCode = myAns + ")"
        Me.IsApply = True
        Me.Close()

    End Sub
End Class
