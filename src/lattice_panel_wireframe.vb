' Gathers values from text boxes and two drop-downs and joins them into one parenthesised,
' comma-separated argument list of name=value pairs, with argument names such as x, subscripts,
' panel.3d.cloud and R.mat. Only Button2_Click, or the Return key that calls it, writes
' ReturnCode, sets IsApply and closes the window. Escape and Button1 close the window without
' changing either field. A caller can read IsApply after the window closes to tell an apply from a
' cancel, then take the text from ReturnCode. F1 passes "lattice" and "panel.wireframe" to the
' main window's help object.
Imports System.Windows
Imports System.Windows.Controls

Public Class lattice_panel_wireframe

    ''' <summary>
    ''' Set to True only by Button2_Click just before it closes the window, so it stays False after
    ''' Escape or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the built list, for example "(x=a, z=b)", once applied; it stays empty until then, and
    ''' becomes "()" if every input is left blank.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Return passes Nothing for sender and e, which works because Button2_Click reads neither.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Help goes through the main window's myRHelp object, so that window must be the
            ' application's MainWindow of type MainWindow.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.wireframe")
        End If
    End Sub

    ''' <summary>
    ''' Makes the height limit below run on the first Loaded event only, so a later reload does not
    ''' reset a height the user has chosen.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Content sizing can make the window taller than 500. Switching SizeToContent to
            ' Manual before setting Height keeps the content from resizing the window again.
            ' Windows at or under 500 keep their content-based size.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching IsApply or ReturnCode, so the caller sees a cancel.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' The string starts as "(", so Length = 1 means no argument has been added yet, and that
        ' test decides whether ", " goes before the next pair. For example, with x = a, y blank
        ' and z = b, text goes "(" then "(x=a" then "(x=a, z=b". Arguments always come out in the
        ' order of the checks below, whatever order the user filled them in.
        Dim text As String = "("

        ' Each value is inserted exactly as typed, with no quoting or checks, so a string argument
        ' must carry its own quotes. An empty box is skipped, but a box holding only spaces is not
        ' empty, so it still adds a pair.
        If txt_x.Text <> "" Then
            If text.Length = 1 Then
                text = text & "x=" & txt_x.Text
            Else
                text = text & ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If text.Length = 1 Then
                text = text & "y=" & txt_y.Text
            Else
                text = text & ", y=" & txt_y.Text
            End If
        End If

        If txt_subscripts.Text <> "" Then
            If text.Length = 1 Then
                text = text & "subscripts=" & txt_subscripts.Text
            Else
                text = text & ", subscripts=" & txt_subscripts.Text
            End If
        End If

        If txt_z.Text <> "" Then
            If text.Length = 1 Then
                text = text & "z=" & txt_z.Text
            Else
                text = text & ", z=" & txt_z.Text
            End If
        End If

        If txt_groups.Text <> "" Then
            If text.Length = 1 Then
                text = text & "groups=" & txt_groups.Text
            Else
                text = text & ", groups=" & txt_groups.Text
            End If
        End If

        'combo 
        If cb_perspective.SelectedIndex > 0 Then
            ' Index 0 leaves the argument out, 1 writes FALSE and 2 writes TRUE. An index above 2
            ' passes the outer test but adds nothing, and it adds no separator either.
            If text.Length = 1 Then
                If cb_perspective.SelectedIndex = 1 Then
                    text = text & "perspective=FALSE"
                ElseIf cb_perspective.SelectedIndex = 2 Then
                    text = text & "perspective=TRUE"
                End If
            Else
                If cb_perspective.SelectedIndex = 1 Then
                    text = text & ", perspective=FALSE"
                ElseIf cb_perspective.SelectedIndex = 2 Then
                    text = text & ", perspective=TRUE"
                End If
            End If
        End If

        If txt_distance.Text <> "" Then
            If text.Length = 1 Then
                text = text & "distance=" & txt_distance.Text
            Else
                text = text & ", distance=" & txt_distance.Text
            End If
        End If

        If txt_xlim.Text <> "" Then
            If text.Length = 1 Then
                text = text & "xlim=" & txt_xlim.Text
            Else
                text = text & ", xlim=" & txt_xlim.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If text.Length = 1 Then
                text = text & "ylim=" & txt_ylim.Text
            Else
                text = text & ", ylim=" & txt_ylim.Text
            End If
        End If

        If txt_zlim.Text <> "" Then
            If text.Length = 1 Then
                text = text & "zlim=" & txt_zlim.Text
            Else
                text = text & ", zlim=" & txt_zlim.Text
            End If
        End If

        ' The argument name uses dots even though the box name uses underscores.
        If txt_panel_3d_cloud.Text <> "" Then
            If text.Length = 1 Then
                text = text & "panel.3d.cloud=" & txt_panel_3d_cloud.Text
            Else
                text = text & ", panel.3d.cloud=" & txt_panel_3d_cloud.Text
            End If
        End If

        If txt_panel_3d_wireframe.Text <> "" Then
            If text.Length = 1 Then
                text = text & "panel.3d.wireframe=" & txt_panel_3d_wireframe.Text
            Else
                text = text & ", panel.3d.wireframe=" & txt_panel_3d_wireframe.Text
            End If
        End If

        If txt_screen.Text <> "" Then
            If text.Length = 1 Then
                text = text & "screen=" & txt_screen.Text
            Else
                text = text & ", screen=" & txt_screen.Text
            End If
        End If

        ' Written as R.mat, with a capital R.
        If txt_R_mat.Text <> "" Then
            If text.Length = 1 Then
                text = text & "R.mat=" & txt_R_mat.Text
            Else
                text = text & ", R.mat=" & txt_R_mat.Text
            End If
        End If

        If txt_xlab.Text <> "" Then
            If text.Length = 1 Then
                text = text & "xlab=" & txt_xlab.Text
            Else
                text = text & ", xlab=" & txt_xlab.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If text.Length = 1 Then
                text = text & "ylab=" & txt_ylab.Text
            Else
                text = text & ", ylab=" & txt_ylab.Text
            End If
        End If

        If txt_zlab.Text <> "" Then
            If text.Length = 1 Then
                text = text & "zlab=" & txt_zlab.Text
            Else
                text = text & ", zlab=" & txt_zlab.Text
            End If
        End If

        If txt_xlab_default.Text <> "" Then
            If text.Length = 1 Then
                text = text & "xlab.default=" & txt_xlab_default.Text
            Else
                text = text & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If

        If txt_ylab_default.Text <> "" Then
            If text.Length = 1 Then
                text = text & "ylab.default=" & txt_ylab_default.Text
            Else
                text = text & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If

        If txt_zlab_default.Text <> "" Then
            If text.Length = 1 Then
                text = text & "zlab.default=" & txt_zlab_default.Text
            Else
                text = text & ", zlab.default=" & txt_zlab_default.Text
            End If
        End If

        If txt_scales_3d.Text <> "" Then
            If text.Length = 1 Then
                text = text & "scales.3d=" & txt_scales_3d.Text
            Else
                text = text & ", scales.3d=" & txt_scales_3d.Text
            End If
        End If

        If txt_proportion.Text <> "" Then
            If text.Length = 1 Then
                text = text & "proportion=" & txt_proportion.Text
            Else
                text = text & ", proportion=" & txt_proportion.Text
            End If
        End If

        'combo 
        If cb_wireframe.SelectedIndex > 0 Then
            ' Uses the same mapping as the perspective drop-down: 0 omits the argument, 1 gives
            ' FALSE, 2 gives TRUE.
            If text.Length = 1 Then
                If cb_wireframe.SelectedIndex = 1 Then
                    text = text & "wireframe=FALSE"
                ElseIf cb_wireframe.SelectedIndex = 2 Then
                    text = text & "wireframe=TRUE"
                End If
            Else
                If cb_wireframe.SelectedIndex = 1 Then
                    text = text & ", wireframe=FALSE"
                ElseIf cb_wireframe.SelectedIndex = 2 Then
                    text = text & ", wireframe=TRUE"
                End If
            End If
        End If

        If txt_scpos.Text <> "" Then
            If text.Length = 1 Then
                text = text & "scpos=" & txt_scpos.Text
            Else
                text = text & ", scpos=" & txt_scpos.Text
            End If
        End If

        If txt_at.Text <> "" Then
            If text.Length = 1 Then
                text = text & "at=" & txt_at.Text
            Else
                text = text & ", at=" & txt_at.Text
            End If
        End If

        ' identifier is the last argument checked, so a value here always comes last in the list.
        If txt_identifier.Text <> "" Then
            If text.Length = 1 Then
                text = text & "identifier=" & txt_identifier.Text
            Else
                text = text & ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The closing parenthesis is added only here. IsApply is set before Close, so the flag is
        ' already True when the caller resumes after the window closes.
        ReturnCode = text + ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
