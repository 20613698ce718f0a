' A WPF dialog that gathers optional settings for the lattice function panel.3dwire and turns them
' into an R-style argument list such as "(x=1:10, shade=TRUE)". Each filled text box adds its text
' as-is after its argument name, and each tri-state combo box adds FALSE, TRUE or nothing. Enter
' or the second button builds the string, stores it in ReturnCode, sets IsApply and closes the
' window. Escape or the first button closes it without touching either field, so IsApply tells an
' applied close from a cancelled one. F1 opens help for the function through the main window.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Data.OleDb
Imports Microsoft.Win32

Public Class lattice_panel_3dwire
    ''' <summary>
    ''' Only the end of Button2_Click sets this to True, so any other way of closing the window
    ''' leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Assigned only when the dialog is applied; if every box is empty and every combo is at index
    ''' 0, it becomes "()".
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height clamp in my_Loaded run only once, even if Loaded is raised again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
            Exit Sub
        End If

        If e.Key = Key.Enter Then
            ' Button2_Click never reads sender or e, so passing Nothing acts the same as a real
            ' click.
            Button2_Click(Nothing, Nothing) 'I WANNA CLICK BUTTON2
            Exit Sub
        End If

        If e.Key = Key.F1 Then
            ' The help request is routed through the application's main window, cast to MainWindow
            ' to reach its myRHelp member.
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.3dwire")
            Exit Sub
        End If

    End Sub
    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' ActualHeight here is the height after sizing to content. For example, content
            ' measuring 720 is cut to a fixed 500 with manual sizing, while content measuring 480
            ' keeps its natural height.
            If Me.ActualHeight > 500 Then
                'taller than 500, switch to a fixed height
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(" so that Length = 1 means no argument has been added yet, and
        ' each block below uses this to decide whether a ", " separator comes first. For example,
        ' x="1:10" and z="v" with y empty give "(x=1:10, z=v)".
        Dim code As String = "("

        ' Values are copied without quoting, trimming or checks, so a box must hold a valid R
        ' expression. Text values need their own quotes, and a box holding only spaces still
        ' counts as filled.
        If txt_x.Text <> "" Then
            If code.Length = 1 Then
                code = code + "x=" + txt_x.Text
            Else
                code = code + ", x=" + txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If code.Length = 1 Then
                code = code + "y=" + txt_y.Text
            Else
                code = code + ", y=" + txt_y.Text
            End If
        End If

        If txt_z.Text <> "" Then
            If code.Length = 1 Then
                code = code + "z=" + txt_z.Text
            Else
                code = code + ", z=" + txt_z.Text
            End If
        End If

        If txt_rot_mat.Text <> "" Then
            If code.Length = 1 Then
                code = code + "rot.mat=" + txt_rot_mat.Text
            Else
                code = code + ", rot.mat=" + txt_rot_mat.Text
            End If
        End If

        If txt_distance.Text <> "" Then
            If code.Length = 1 Then
                code = code + "distance=" + txt_distance.Text
            Else
                code = code + ", distance=" + txt_distance.Text
            End If
        End If

        ' Index 0 leaves the argument out, 1 writes FALSE and 2 writes TRUE. An index above 2
        ' passes this test but adds nothing.
        If cb_shade.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_shade.SelectedIndex = 1 Then
                    code += "shade=FALSE"
                ElseIf cb_shade.SelectedIndex = 2 Then
                    code += "shade=TRUE"
                End If
            Else
                If cb_shade.SelectedIndex = 1 Then
                    code += ", shade=FALSE"
                ElseIf cb_shade.SelectedIndex = 2 Then
                    code += ", shade=TRUE"
                End If
            End If
        End If

        If txt_shade_colors_palette.Text <> "" Then
            If code.Length = 1 Then
                code = code + "shade.colors.palette=" + txt_shade_colors_palette.Text
            Else
                code = code + ", shade.colors.palette=" + txt_shade_colors_palette.Text
            End If
        End If


        ' Like every text argument, this is skipped only when the box is exactly empty.
        If txt_light_source.Text <> "" Then
            If code.Length = 1 Then
                code = code + "light.source=" + txt_light_source.Text
            Else
                code = code + ", light.source=" + txt_light_source.Text
            End If
        End If

        If txt_xlim.Text <> "" Then
            If code.Length = 1 Then
                code = code + "xlim=" + txt_xlim.Text
            Else
                code = code + ", xlim=" + txt_xlim.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If code.Length = 1 Then
                code = code + "ylim=" + txt_ylim.Text
            Else
                code = code + ", ylim=" + txt_ylim.Text
            End If
        End If

        If txt_zlim.Text <> "" Then
            If code.Length = 1 Then
                code = code + "zlim=" + txt_zlim.Text
            Else
                code = code + ", zlim=" + txt_zlim.Text
            End If
        End If

        ' The *.scaled arguments follow the same rule as xlim, ylim and zlim. Both kinds are
        ' written if both boxes are filled.
        If txt_xlim_scaled.Text <> "" Then
            If code.Length = 1 Then
                code = code + "xlim.scaled=" + txt_xlim_scaled.Text
            Else
                code = code + ", xlim.scaled=" + txt_xlim_scaled.Text
            End If
        End If

        If txt_ylim_scaled.Text <> "" Then
            If code.Length = 1 Then
                code = code + "ylim.scaled=" + txt_ylim_scaled.Text
            Else
                code = code + ", ylim.scaled=" + txt_ylim_scaled.Text
            End If
        End If

        If txt_zlim_scaled.Text <> "" Then
            If code.Length = 1 Then
                code = code + "zlim.scaled=" + txt_zlim_scaled.Text
            Else
                code = code + ", zlim.scaled=" + txt_zlim_scaled.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If code.Length = 1 Then
                code = code + "col=" + txt_col.Text
            Else
                code = code + ", col=" + txt_col.Text
            End If
        End If

        If txt_lty.Text <> "" Then
            If code.Length = 1 Then
                code = code + "lty=" + txt_lty.Text
            Else
                code = code + ", lty=" + txt_lty.Text
            End If
        End If

        If txt_lwd.Text <> "" Then
            If code.Length = 1 Then
                code = code + "lwd=" + txt_lwd.Text
            Else
                code = code + ", lwd=" + txt_lwd.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If code.Length = 1 Then
                code = code + "alpha=" + txt_alpha.Text
            Else
                code = code + ", alpha=" + txt_alpha.Text
            End If
        End If

        If txt_col_groups.Text <> "" Then
            If code.Length = 1 Then
                code = code + "col.groups=" + txt_col_groups.Text
            Else
                code = code + ", col.groups=" + txt_col_groups.Text
            End If
        End If

        If txt_polynum.Text <> "" Then
            If code.Length = 1 Then
                code = code + "polynum=" + txt_polynum.Text
            Else
                code = code + ", polynum=" + txt_polynum.Text
            End If
        End If

        ' The argument is written with a leading dot, as ".scale", in both branches below.
        If cb_scale.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_scale.SelectedIndex = 1 Then
                    code += ".scale=FALSE"
                ElseIf cb_scale.SelectedIndex = 2 Then
                    code += ".scale=TRUE"
                End If
            Else
                If cb_scale.SelectedIndex = 1 Then
                    code += ", .scale=FALSE"
                ElseIf cb_scale.SelectedIndex = 2 Then
                    code += ", .scale=TRUE"
                End If
            End If
        End If

        ' Uses the same mapping as shade: index 1 gives drape=FALSE and index 2 gives drape=TRUE.
        If cb_drape.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_drape.SelectedIndex = 1 Then
                    code += "drape=FALSE"
                ElseIf cb_drape.SelectedIndex = 2 Then
                    code += "drape=TRUE"
                End If
            Else
                If cb_drape.SelectedIndex = 1 Then
                    code += ", drape=FALSE"
                ElseIf cb_drape.SelectedIndex = 2 Then
                    code += ", drape=TRUE"
                End If
            End If
        End If

        If txt_at.Text <> "" Then
            If code.Length = 1 Then
                code = code + "at=" + txt_at.Text
            Else
                code = code + ", at=" + txt_at.Text
            End If
        End If


        If txt_col_regions.Text <> "" Then
            If code.Length = 1 Then
                code = code + "col.regions=" + txt_col_regions.Text
            Else
                code = code + ", col.regions=" + txt_col_regions.Text
            End If
        End If

        If txt_alpha_regions.Text <> "" Then
            If code.Length = 1 Then
                code = code + "alpha.regions=" + txt_alpha_regions.Text
            Else
                code = code + ", alpha.regions=" + txt_alpha_regions.Text
            End If
        End If

        ' This is the last optional argument. The order of the blocks, not the order of input,
        ' decides where each argument appears in the string.
        If txt_identifier.Text <> "" Then
            If code.Length = 1 Then
                code = code + "identifier=" + txt_identifier.Text
            Else
                code = code + ", identifier=" + txt_identifier.Text
            End If
        End If

        ' The closing parenthesis is added unconditionally. IsApply is set before Close so that it
        ' is already True when the window finishes closing.
        ReturnCode = code + ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
