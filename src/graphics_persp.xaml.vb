' Builds the argument list for a persp plotting call from a dialog of text boxes and three combo
' boxes. Button2, or the Return key, assembles the arguments into ReturnCode, sets IsApply and
' closes the window. Escape or Button1 closes the window without touching either field, so a
' caller should check IsApply before reading ReturnCode. F1 opens the main window's help for the
' graphics/persp topic. On first load, the window's height is capped at 500.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class graphics_persp
    ''' <summary>
    ''' Becomes True only when Button2_Click finishes; any other way of closing leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False

    ''' <summary>
    ''' Stays empty unless the dialog is applied; after that it is at least "()", even when every
    ''' field is blank.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap run only on the first Loaded event, even if Loaded fires again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

        If e.Key = Input.Key.Escape Then
            Me.Close()

        ElseIf e.Key = Input.Key.Return Then
            ' Return goes through the same path as the apply button; Button2_Click never reads
            ' sender or e, so passing Nothing for both has no effect on the result.
            Button2_Click(Nothing, Nothing)

        ElseIf e.Key = Input.Key.F1 Then
            ' Assumes the application's main window is a MainWindow with a myRHelp member; the
            ' assignment depends on that runtime type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "persp")

        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight is the size after the window has grown to fit its content; if that
            ' passes 500, sizing switches to manual so the window stays at the fixed height
            ' instead of resizing to its content.
            If Me.ActualHeight > 500.0 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500.0
            End If
            FirstLoad = False
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        'Set the return code and close

        Dim s As String = "("

        ' Text is inserted exactly as typed, with no quoting or checks, so a text value such as a
        ' title must include its own quotes to be a valid argument.
        If txt_x.Text <> "" Then s &= "x=" & txt_x.Text
        If txt_y.Text <> "" Then
            If s.Length = 1 Then
                s &= "y=" & txt_y.Text
            Else
                s &= ", y=" & txt_y.Text
            End If
        End If

        If txt_z.Text <> "" Then
            If s.Length = 1 Then
                s &= "z=" & txt_z.Text
            Else
                s &= ", z=" & txt_z.Text
            End If
        End If

        If txt_xlim.Text <> "" Then
            If s.Length = 1 Then
                s &= "xlim=" & txt_xlim.Text
            Else
                s &= ", xlim=" & txt_xlim.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If s.Length = 1 Then
                s &= "ylim=" & txt_ylim.Text
            Else
                s &= ", ylim=" & txt_ylim.Text
            End If
        End If

        If txt_zlim.Text <> "" Then
            If s.Length = 1 Then
                s &= "zlim=" & txt_zlim.Text
            Else
                s &= ", zlim=" & txt_zlim.Text
            End If
        End If

        If txt_xlab.Text <> "" Then
            If s.Length = 1 Then
                s &= "xlab=" & txt_xlab.Text
            Else
                s &= ", xlab=" & txt_xlab.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If s.Length = 1 Then
                s &= "ylab=" & txt_ylab.Text
            Else
                s &= ", ylab=" & txt_ylab.Text
            End If
        End If

        If txt_zlab.Text <> "" Then
            If s.Length = 1 Then
                s &= "zlab=" & txt_zlab.Text
            Else
                s &= ", zlab=" & txt_zlab.Text
            End If
        End If

        If txt_main.Text <> "" Then
            If s.Length = 1 Then
                s &= "main=" & txt_main.Text
            Else
                s &= ", main=" & txt_main.Text
            End If
        End If

        If txt_sub.Text <> "" Then
            If s.Length = 1 Then
                s &= "sub=" & txt_sub.Text
            Else
                s &= ", sub=" & txt_sub.Text
            End If
        End If

        If txt_theta.Text <> "" Then
            If s.Length = 1 Then
                s &= "theta=" & txt_theta.Text
            Else
                s &= ", theta=" & txt_theta.Text
            End If
        End If

        If txt_phi.Text <> "" Then
            If s.Length = 1 Then
                s &= "phi=" & txt_phi.Text
            Else
                s &= ", phi=" & txt_phi.Text
            End If
        End If

        If txt_r.Text <> "" Then
            If s.Length = 1 Then
                s &= "r=" & txt_r.Text
            Else
                s &= ", r=" & txt_r.Text
            End If
        End If

        ' Arguments appear in this fixed order, whatever order the user filled the fields in.
        If txt_d.Text <> "" Then
            If s.Length = 1 Then
                s &= "d=" & txt_d.Text
            Else
                s &= ", d=" & txt_d.Text
            End If
        End If

        If txt_scale.Text <> "" Then
            If s.Length = 1 Then
                s &= "scale=" & txt_scale.Text
            Else
                s &= ", scale=" & txt_scale.Text
            End If
        End If

        If txt_expand.Text <> "" Then
            If s.Length = 1 Then
                s &= "expand=" & txt_expand.Text
            Else
                s &= ", expand=" & txt_expand.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If

        If txt_border.Text <> "" Then
            If s.Length = 1 Then
                s &= "border=" & txt_border.Text
            Else
                s &= ", border=" & txt_border.Text
            End If
        End If

        If txt_ltheta.Text <> "" Then
            If s.Length = 1 Then
                s &= "ltheta=" & txt_ltheta.Text
            Else
                s &= ", ltheta=" & txt_ltheta.Text
            End If
        End If

        If txt_lphi.Text <> "" Then
            If s.Length = 1 Then
                s &= "lphi=" & txt_lphi.Text
            Else
                s &= ", lphi=" & txt_lphi.Text
            End If
        End If

        If txt_shade.Text <> "" Then
            If s.Length = 1 Then
                s &= "shade=" & txt_shade.Text
            Else
                s &= ", shade=" & txt_shade.Text
            End If
        End If

        ' Index 0 leaves box out so the default applies; index 1 adds FALSE and index 2 adds TRUE.
        ' Any higher index passes the outer test but adds nothing.
        If cb_box.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_box.SelectedIndex = 1 Then
                    s &= "box=FALSE"
                ElseIf cb_box.SelectedIndex = 2 Then
                    s &= "box=TRUE"
                End If
            Else
                If cb_box.SelectedIndex = 1 Then
                    s &= ", box=FALSE"
                ElseIf cb_box.SelectedIndex = 2 Then
                    s &= ", box=TRUE"
                End If
            End If
        End If

        ' Follows the same index mapping as cb_box: 0 omits the argument, 1 gives FALSE, 2 gives
        ' TRUE.
        If cb_axes.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_axes.SelectedIndex = 1 Then
                    s &= "axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then
                    s &= "axes=TRUE"
                End If
            Else
                If cb_axes.SelectedIndex = 1 Then
                    s &= ", axes=FALSE"
                ElseIf cb_axes.SelectedIndex = 2 Then
                    s &= ", axes=TRUE"
                End If
            End If
        End If

        ' Unlike the text boxes, the ticktype value is written with quotes around it, because the
        ' combo supplies a fixed string rather than user text.
        If cb_ticktype.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_ticktype.SelectedIndex = 1 Then
                    s &= "ticktype=""simple"""
                ElseIf cb_ticktype.SelectedIndex = 2 Then
                    s &= "ticktype=""detailed"""
                End If
            Else
                If cb_ticktype.SelectedIndex = 1 Then
                    s &= ", ticktype=""simple"""
                ElseIf cb_ticktype.SelectedIndex = 2 Then
                    s &= ", ticktype=""detailed"""
                End If
            End If
        End If

        ' nticks is checked after the combo boxes, so when it is set it is always the last
        ' argument in the list.
        If txt_nticks.Text <> "" Then
            If s.Length = 1 Then
                s &= "nticks=" & txt_nticks.Text
            Else
                s &= ", nticks=" & txt_nticks.Text
            End If
        End If

        ' Closes the list; if no field was filled, the result is "()".
        ReturnCode = s & ")"
        ' ReturnCode is set before IsApply, so a caller that sees IsApply True also gets the
        ' finished argument list.
        IsApply = True

        Me.Close()
    End Sub
End Class
