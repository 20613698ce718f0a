' Collects argument values for panel.cloud from the lattice package and turns them into one
' argument-list string. When the user applies, from Button2 or the Enter key, Button2_Click reads
' each text box and combo box in a fixed order. It stores the result as "(name=value, ...)" in
' ReturnCode, sets IsApply and closes the window. Escape and Button1 close without touching either
' field, so the caller reads IsApply after the window closes to tell apply from cancel. F1 asks
' the main window's help object for the function's help page, and Loaded limits the starting
' height once.
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' Interaction logic for lattice_panel_cloud.xaml
''' </summary>
Partial Public Class lattice_panel_cloud
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so a closed dialog with IsApply False
    ''' means the user cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument list, for example "(x=a, perspective=TRUE)". It stays empty
    ''' unless applied, and becomes "()" when every field is left blank.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keeps the height limit in my_Loaded to the first Loaded event, so later Loaded events do not
    ''' undo a height the user has changed.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Escape closes with IsApply still False, which the caller treats as a cancel.
        If e.Key = System.Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = System.Windows.Input.Key.Enter Then
            ' Passing Nothing works because Button2_Click never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = System.Windows.Input.Key.F1 Then
            ' Casts the application's main window to MainWindow to reach its myRHelp member; the
            ' module and function names passed here pick the help topic.
            Dim myMain As MainWindow = Application.Current.MainWindow
            myMain.myRHelp.GetFunctionHelpOut("lattice", "panel.cloud")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Checks only windows that grew taller than 500 while sizing to their content; shorter
            ' windows keep automatic sizing.
            If Me.ActualHeight > 500 Then
                ' SizeToContent must be turned off first, or the window would keep resizing to its
                ' content and ignore the fixed Height.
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
        ' Starting with "(" lets a Length of 1 mean nothing has been added yet, so the first
        ' argument gets no leading comma. For example, with x = a and z = b the string becomes
        ' "(x=a", then "(x=a, z=b". Each text is inserted as typed, without quoting, so the user
        ' must enter valid expressions, including quotes around strings.
        Dim code As String = "("

        ' An empty box leaves its argument out entirely. A box holding only spaces is not empty
        ' and is still added.
        If txt_x.Text <> "" Then
            If code.Length = 1 Then
                code &= "x=" & txt_x.Text
            Else
                code &= ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If code.Length = 1 Then
                code &= "y=" & txt_y.Text
            Else
                code &= ", y=" & txt_y.Text
            End If
        End If
        If txt_subscripts.Text <> "" Then
            If code.Length = 1 Then
                code &= "subscripts=" & txt_subscripts.Text
            Else
                code &= ", subscripts=" & txt_subscripts.Text
            End If
        End If
        If txt_z.Text <> "" Then
            If code.Length = 1 Then
                code &= "z=" & txt_z.Text
            Else
                code &= ", z=" & txt_z.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If code.Length = 1 Then
                code &= "groups=" & txt_groups.Text
            Else
                code &= ", groups=" & txt_groups.Text
            End If
        End If
        ' Index 0 means the argument is left out, index 1 writes FALSE and index 2 writes TRUE.
        ' Any higher index passes the outer check but adds nothing.
        If cb_perspective.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_perspective.SelectedIndex = 1 Then
                    code &= "perspective=FALSE"
                ElseIf cb_perspective.SelectedIndex = 2 Then
                    code &= "perspective=TRUE"
                End If
            Else
                If cb_perspective.SelectedIndex = 1 Then
                    code &= ", perspective=FALSE"
                ElseIf cb_perspective.SelectedIndex = 2 Then
                    code &= ", perspective=TRUE"
                End If
            End If
        End If
        If txt_distance.Text <> "" Then
            If code.Length = 1 Then
                code &= "distance=" & txt_distance.Text
            Else
                code &= ", distance=" & txt_distance.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If code.Length = 1 Then
                code &= "xlim=" & txt_xlim.Text
            Else
                code &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If code.Length = 1 Then
                code &= "ylim=" & txt_ylim.Text
            Else
                code &= ", ylim=" & txt_ylim.Text
            End If
        End If
        If txt_zlim.Text <> "" Then
            If code.Length = 1 Then
                code &= "zlim=" & txt_zlim.Text
            Else
                code &= ", zlim=" & txt_zlim.Text
            End If
        End If
        ' The argument name keeps its dots, as in panel.3d.cloud, while the control name uses
        ' underscores instead.
        If txt_panel_3d_cloud.Text <> "" Then
            If code.Length = 1 Then
                code &= "panel.3d.cloud=" & txt_panel_3d_cloud.Text
            Else
                code &= ", panel.3d.cloud=" & txt_panel_3d_cloud.Text
            End If
        End If
        If txt_panel_3d_wireframe.Text <> "" Then
            If code.Length = 1 Then
                code &= "panel.3d.wireframe=" & txt_panel_3d_wireframe.Text
            Else
                code &= ", panel.3d.wireframe=" & txt_panel_3d_wireframe.Text
            End If
        End If
        If txt_screen.Text <> "" Then
            If code.Length = 1 Then
                code &= "screen=" & txt_screen.Text
            Else
                code &= ", screen=" & txt_screen.Text
            End If
        End If
        ' Written as R.mat, case included, because the name is copied into the output string
        ' exactly as it appears here.
        If txt_R_mat.Text <> "" Then
            If code.Length = 1 Then
                code &= "R.mat=" & txt_R_mat.Text
            Else
                code &= ", R.mat=" & txt_R_mat.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If code.Length = 1 Then
                code &= "xlab=" & txt_xlab.Text
            Else
                code &= ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If code.Length = 1 Then
                code &= "ylab=" & txt_ylab.Text
            Else
                code &= ", ylab=" & txt_ylab.Text
            End If
        End If
        If txt_zlab.Text <> "" Then
            If code.Length = 1 Then
                code &= "zlab=" & txt_zlab.Text
            Else
                code &= ", zlab=" & txt_zlab.Text
            End If
        End If
        If txt_xlab_default.Text <> "" Then
            If code.Length = 1 Then
                code &= "xlab.default=" & txt_xlab_default.Text
            Else
                code &= ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        If txt_ylab_default.Text <> "" Then
            If code.Length = 1 Then
                code &= "ylab.default=" & txt_ylab_default.Text
            Else
                code &= ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        If txt_zlab_default.Text <> "" Then
            If code.Length = 1 Then
                code &= "zlab.default=" & txt_zlab_default.Text
            Else
                code &= ", zlab.default=" & txt_zlab_default.Text
            End If
        End If
        If txt_scales_3d.Text <> "" Then
            If code.Length = 1 Then
                code &= "scales.3d=" & txt_scales_3d.Text
            Else
                code &= ", scales.3d=" & txt_scales_3d.Text
            End If
        End If
        If txt_proportion.Text <> "" Then
            If code.Length = 1 Then
                code &= "proportion=" & txt_proportion.Text
            Else
                code &= ", proportion=" & txt_proportion.Text
            End If
        End If
        ' Uses the same index mapping as the perspective combo box: 0 leaves the argument out, 1
        ' is FALSE, 2 is TRUE.
        If cb_wireframe.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_wireframe.SelectedIndex = 1 Then
                    code &= "wireframe=FALSE"
                ElseIf cb_wireframe.SelectedIndex = 2 Then
                    code &= "wireframe=TRUE"
                End If
            Else
                If cb_wireframe.SelectedIndex = 1 Then
                    code &= ", wireframe=FALSE"
                ElseIf cb_wireframe.SelectedIndex = 2 Then
                    code &= ", wireframe=TRUE"
                End If
            End If
        End If
        If txt_scpos.Text <> "" Then
            If code.Length = 1 Then
                code &= "scpos=" & txt_scpos.Text
            Else
                code &= ", scpos=" & txt_scpos.Text
            End If
        End If
        If txt_at.Text <> "" Then
            If code.Length = 1 Then
                code &= "at=" & txt_at.Text
            Else
                code &= ", at=" & txt_at.Text
            End If
        End If
        If txt_identifier.Text <> "" Then
            If code.Length = 1 Then
                code &= "identifier=" & txt_identifier.Text
            Else
                code &= ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The arguments appear in the order of the checks above, whatever the window's layout.
        ' IsApply is set before Close so the caller sees it once the dialog returns.
        ReturnCode = code & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
