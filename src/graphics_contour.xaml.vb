' A modal option form that builds the argument list for an R contour call from the values in its
' text boxes and combo boxes. Button2_Click, or the Enter key, joins the filled-in options into a
' parenthesised, comma-separated string. It stores that string in ReturnCode, sets IsApply and
' closes the window. Escape and Button1 close the window without touching either field, so these
' two public fields are the form's only result. F1 opens R help for the function, and the first
' Loaded event limits the window's height.
Imports System.Windows
Imports System.Windows.Input
Imports FasterR.WPFMessageBoxTest
Imports Microsoft.Win32

Class graphics_contour

    ' ############## '
    ' # Attributes # '
    ' ############## '
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ' ########## '
    ' # Loaded # '
    ' ########## '
    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Enter calls Button2_Click directly with Nothing for both arguments, which is harmless
    ''' because that handler never reads them. F1 asks the main window's myRHelp for the contour
    ''' topic of the graphics package.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "contour")
        End If
    End Sub
    ''' <summary>
    ''' This turns off content sizing and fixes the height only when the laid-out window is taller
    ''' than 500. For example, an ActualHeight of 620 becomes 500, while 480 is left as it is.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ' ########################## '
    ' # Bottom Ribbon Controls # '
    ' ########################## '
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Cancel path: ReturnCode keeps its empty initial value and IsApply stays False.
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' cmd starts as "(", so a length of 1 means no argument has been added yet. Every later
        ' block uses this test to decide whether to prefix ", ". For example, x "a" plus nlevels
        ' "5" gives "(x=a, nlevels=5)", and an empty form gives "()".
        Dim cmd As String = "("
        ' Text box contents are inserted exactly as typed, as R expressions with no quoting or
        ' checking. A character value must therefore be typed with its own quotes.
        If txt_x.Text <> "" Then : cmd &= "x=" & txt_x.Text : End If
        If txt_y.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "y=" & txt_y.Text
            Else : cmd &= ", y=" & txt_y.Text : End If
        End If
        If txt_z.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "z=" & txt_z.Text
            Else : cmd &= ", z=" & txt_z.Text : End If
        End If
        If txt_nlevels.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "nlevels=" & txt_nlevels.Text
            Else : cmd &= ", nlevels=" & txt_nlevels.Text : End If
        End If
        If txt_levels.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "levels=" & txt_levels.Text
            Else : cmd &= ", levels=" & txt_levels.Text : End If
        End If
        If txt_labels.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "labels=" & txt_labels.Text
            Else : cmd &= ", labels=" & txt_labels.Text : End If
        End If
        If txt_labcex.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "labcex=" & txt_labcex.Text
            Else : cmd &= ", labcex=" & txt_labcex.Text : End If
        End If
        ' For every True/False combo box here and below, index 0 (or -1 with no selection) leaves
        ' the argument out, so R's default applies. Index 1 writes FALSE and index 2 writes TRUE.
        If cb_drawlabels.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_drawlabels.SelectedIndex = 1 Then : cmd &= "drawlabels=" & "FALSE"
                ElseIf cb_drawlabels.SelectedIndex = 2 Then : cmd &= "drawlabels=" & "TRUE" : End If
            Else
                If cb_drawlabels.SelectedIndex = 1 Then : cmd &= ", drawlabels=" & "FALSE"
                ElseIf cb_drawlabels.SelectedIndex = 2 Then : cmd &= ", drawlabels=" & "TRUE" : End If
            End If
        End If
        ' Method names are written as quoted R strings, so index 2 gives method="edge". Index 0 or
        ' any index above 3 adds nothing.
        If cb_method.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_method.SelectedIndex = 1 Then : cmd &= "method=" & """simple"""
                ElseIf cb_method.SelectedIndex = 2 Then : cmd &= "method=" & """edge"""
                ElseIf cb_method.SelectedIndex = 3 Then : cmd &= "method=" & """flattest""" : End If
            Else
                If cb_method.SelectedIndex = 1 Then : cmd &= ", method=" & """simple"""
                ElseIf cb_method.SelectedIndex = 2 Then : cmd &= ", method=" & """edge"""
                ElseIf cb_method.SelectedIndex = 3 Then : cmd &= ", method=" & """flattest""" : End If
            End If
        End If
        If txt_vfont.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "vfont=" & txt_vfont.Text
            Else : cmd &= ", vfont=" & txt_vfont.Text : End If
        End If
        If txt_xlim.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "xlim=" & txt_xlim.Text
            Else : cmd &= ", xlim=" & txt_xlim.Text : End If
        End If
        If txt_ylim.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "ylim=" & txt_ylim.Text
            Else : cmd &= ", ylim=" & txt_ylim.Text : End If
        End If
        If txt_zlim.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "zlim=" & txt_zlim.Text
            Else : cmd &= ", zlim=" & txt_zlim.Text : End If
        End If
        If cb_axes.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_axes.SelectedIndex = 1 Then : cmd &= "axes=" & "FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then : cmd &= "axes=" & "TRUE" : End If
            Else
                If cb_axes.SelectedIndex = 1 Then : cmd &= ", axes=" & "FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then : cmd &= ", axes=" & "TRUE" : End If
            End If
        End If
        If cb_frame_plot.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_frame_plot.SelectedIndex = 1 Then : cmd &= "frame.plot=" & "FALSE"
                ElseIf cb_frame_plot.SelectedIndex = 2 Then : cmd &= "frame.plot=" & "TRUE" : End If
            Else
                If cb_frame_plot.SelectedIndex = 1 Then : cmd &= ", frame.plot=" & "FALSE"
                ElseIf cb_frame_plot.SelectedIndex = 2 Then : cmd &= ", frame.plot=" & "TRUE" : End If
            End If
        End If
        If txt_col.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "col=" & txt_col.Text
            Else : cmd &= ", col=" & txt_col.Text : End If
        End If
        If txt_lty.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "lty=" & txt_lty.Text
            Else : cmd &= ", lty=" & txt_lty.Text : End If
        End If
        If txt_lwd.Text <> "" Then
            If cmd.Length = 1 Then : cmd &= "lwd=" & txt_lwd.Text
            Else : cmd &= ", lwd=" & txt_lwd.Text : End If
        End If
        If cb_add.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then : cmd &= "add=" & "FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then : cmd &= "add=" & "TRUE" : End If
            Else
                If cb_add.SelectedIndex = 1 Then : cmd &= ", add=" & "FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then : cmd &= ", add=" & "TRUE" : End If
            End If
        End If
        ' The closing parenthesis is appended only here, so ReturnCode always starts with "(" and
        ' ends with ")". IsApply is set before Close, so it is already True when the window
        ' closes.
        Me.ReturnCode = cmd & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
