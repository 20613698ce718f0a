' Collects argument values for the lattice panel.3dscatter function and assembles them into a
' parenthesized, comma-separated argument list. Button2_Click reads each text box and three-way
' combo box in a fixed order. It appends a name=value pair only for fields that hold a value,
' stores the text in ReturnCode and sets IsApply before closing. Escape and Button1 close without
' touching either field, so IsApply stays False. Enter runs the same path as Button2, and F1
' requests help for the function through the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_3dscatter
    ''' <summary>
    ''' Set True only in Button2_Click, just before closing, so after the window closes it tells an
    ''' applied dialog from a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Receives the built argument list, such as "(x=a, distance=0.2)"; when nothing is filled in
    ''' it becomes "()", and it stays empty if the dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run once, because WPF can raise Loaded more than once for
    ''' the same window.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Enter passes Nothing for sender and event arguments, which Button2_Click never reads, so
    ''' both keyboard and button go through the same apply path.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Help is looked up through the main window's myRHelp member, using the package name
            ' and the function name.
            Dim ParentWin As MainWindow = Application.Current.MainWindow
            ParentWin.myRHelp.GetFunctionHelpOut("lattice", "panel.3dscatter")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' If sizing to content makes the window taller than 500, switching to manual sizing
            ' before setting Height keeps it at 500 rather than letting it regrow to fit; shorter
            ' windows keep sizing to content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' cmd starts as "(", so a length of 1 means no argument has been added yet; the first filled
    ''' field is written as "name=value" and every later one as ", name=value". For example, x "a"
    ''' and distance "0.2" with all else empty give "(x=a, distance=0.2)". Text is copied verbatim
    ''' with no quoting, so string values must carry their own quotes.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim cmd As String = "("
        If Me.txt_x.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "x=" & txt_x.Text
            Else
                cmd &= ", x=" & txt_x.Text
            End If
        End If
        If Me.txt_y.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "y=" & txt_y.Text
            Else
                cmd &= ", y=" & txt_y.Text
            End If
        End If
        If Me.txt_z.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "z=" & txt_z.Text
            Else
                cmd &= ", z=" & txt_z.Text
            End If
        End If
        If Me.txt_rot_mat.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "rot.mat=" & txt_rot_mat.Text
            Else
                cmd &= ", rot.mat=" & txt_rot_mat.Text
            End If
        End If
        If Me.txt_distance.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "distance=" & txt_distance.Text
            Else
                cmd &= ", distance=" & txt_distance.Text
            End If
        End If
        ' Combo box index 0, or -1 when nothing is selected, leaves the argument out; index 1
        ' writes FALSE and index 2 writes TRUE.
        If Me.cb_shade.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If Me.cb_shade.SelectedIndex = 1 Then
                    cmd &= "shade=FALSE"
                ElseIf Me.cb_shade.SelectedIndex = 2 Then
                    cmd &= "shade=TRUE"
                End If
            Else
                If Me.cb_shade.SelectedIndex = 1 Then
                    cmd &= ", shade=FALSE"
                ElseIf Me.cb_shade.SelectedIndex = 2 Then
                    cmd &= ", shade=TRUE"
                End If
            End If
        End If
        If Me.txt_shade_colors_palette.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "shade.colors.palette=" & txt_shade_colors_palette.Text
            Else
                cmd &= ", shade.colors.palette=" & txt_shade_colors_palette.Text
            End If
        End If
        If Me.txt_light_source.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "light.source=" & txt_light_source.Text
            Else
                cmd &= ", light.source=" & txt_light_source.Text
            End If
        End If
        If Me.txt_xlim.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "xlim=" & txt_xlim.Text
            Else
                cmd &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If Me.txt_ylim.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "ylim=" & txt_ylim.Text
            Else
                cmd &= ", ylim=" & txt_ylim.Text
            End If
        End If
        If Me.txt_zlim.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "zlim=" & txt_zlim.Text
            Else
                cmd &= ", zlim=" & txt_zlim.Text
            End If
        End If
        If Me.txt_xlim_scaled.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "xlim.scaled=" & txt_xlim_scaled.Text
            Else
                cmd &= ", xlim.scaled=" & txt_xlim_scaled.Text
            End If
        End If
        If Me.txt_ylim_scaled.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "ylim.scaled=" & txt_ylim_scaled.Text
            Else
                cmd &= ", ylim.scaled=" & txt_ylim_scaled.Text
            End If
        End If
        If Me.txt_zlim_scaled.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "zlim.scaled=" & txt_zlim_scaled.Text
            Else
                cmd &= ", zlim.scaled=" & txt_zlim_scaled.Text
            End If
        End If
        If Me.txt_col.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "col=" & txt_col.Text
            Else
                cmd &= ", col=" & txt_col.Text
            End If
        End If
        If Me.txt_lty.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "lty=" & txt_lty.Text
            Else
                cmd &= ", lty=" & txt_lty.Text
            End If
        End If
        If Me.txt_lwd.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "lwd=" & txt_lwd.Text
            Else
                cmd &= ", lwd=" & txt_lwd.Text
            End If
        End If
        If Me.txt_alpha.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "alpha=" & txt_alpha.Text
            Else
                cmd &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If Me.txt_col_groups.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "col.groups=" & txt_col_groups.Text
            Else
                cmd &= ", col.groups=" & txt_col_groups.Text
            End If
        End If
        If Me.txt_polynum.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "polynum=" & txt_polynum.Text
            Else
                cmd &= ", polynum=" & txt_polynum.Text
            End If
        End If
        ' The argument is written as ".scale", with the leading dot included.
        If Me.cb_scale.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If Me.cb_scale.SelectedIndex = 1 Then
                    cmd &= ".scale=FALSE"
                ElseIf Me.cb_scale.SelectedIndex = 2 Then
                    cmd &= ".scale=TRUE"
                End If
            Else
                If Me.cb_scale.SelectedIndex = 1 Then
                    cmd &= ", .scale=FALSE"
                ElseIf Me.cb_scale.SelectedIndex = 2 Then
                    cmd &= ", .scale=TRUE"
                End If
            End If
        End If
        If Me.cb_drape.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If Me.cb_drape.SelectedIndex = 1 Then
                    cmd &= "drape=FALSE"
                ElseIf Me.cb_drape.SelectedIndex = 2 Then
                    cmd &= "drape=TRUE"
                End If
            Else
                If Me.cb_drape.SelectedIndex = 1 Then
                    cmd &= ", drape=FALSE"
                ElseIf Me.cb_drape.SelectedIndex = 2 Then
                    cmd &= ", drape=TRUE"
                End If
            End If
        End If
        ' The block order fixes the order of arguments in the result, independent of the order in
        ' which the user filled the fields.
        If Me.txt_at.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "at=" & txt_at.Text
            Else
                cmd &= ", at=" & txt_at.Text
            End If
        End If
        If Me.txt_col_regions.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "col.regions=" & txt_col_regions.Text
            Else
                cmd &= ", col.regions=" & txt_col_regions.Text
            End If
        End If
        If Me.txt_alpha_regions.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "alpha.regions=" & txt_alpha_regions.Text
            Else
                cmd &= ", alpha.regions=" & txt_alpha_regions.Text
            End If
        End If
        If Me.txt_identifier.Text <> "" Then
            If cmd.Length = 1 Then
                cmd &= "identifier=" & txt_identifier.Text
            Else
                cmd &= ", identifier=" & txt_identifier.Text
            End If
        End If
        ' The closing parenthesis is added only here, so an empty form still yields the valid list
        ' "()".
        ReturnCode = cmd & ")"
        ' Set after ReturnCode so both results are in place before Close runs.
        IsApply = True
        Me.Close()
    End Sub
End Class
