' Collects argument values for the graphics image function and turns them into one argument list
' in parentheses. Button2_Click reads each text box and combo box in a fixed order and appends a
' name=value pair for each one that is set. It stores the result in ReturnCode and sets IsApply
' before it closes the window. The Return key runs the same method. Escape and Button1 close the
' window and leave both fields as they are. my_Loaded limits the first shown height to 500, and F1
' opens this function's help through the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_image

    ''' <summary>
    ''' Set to True only by Button2_Click, so after the window closes False means the user
    ''' cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Keeps the height cap to the first Loaded event, because Loaded can be raised again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Sender and event args are unused, so this acts exactly like a click on Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "image")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' Switching to Manual first stops content sizing from overriding the fixed 500
                ' height. Windows 500 or shorter keep the height that fits their content.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' While r is only "(", its length is 1 and the next argument needs no leading comma. Every
        ' later block checks this. Arguments always appear in this code order, whatever the layout
        ' of the controls. With every field blank, the result is "()".
        Dim r As String = "("

        ' x is the first argument checked, so it never needs a comma.
        If txt_x.Text <> "" Then
            r &= "x=" & txt_x.Text
        End If

        If txt_y.Text <> "" Then
            If r.Length = 1 Then
                r &= "y=" & txt_y.Text
            Else
                r &= ", y=" & txt_y.Text
            End If
        End If

        ' Text box values go in exactly as typed, with no quoting or checks. A value such as a
        ' colour name or an axis label must include its own quotes in the box.
        If txt_z.Text <> "" Then
            If r.Length = 1 Then
                r &= "z=" & txt_z.Text
            Else
                r &= ", z=" & txt_z.Text
            End If
        End If

        If txt_zlim.Text <> "" Then
            If r.Length = 1 Then
                r &= "zlim=" & txt_zlim.Text
            Else
                r &= ", zlim=" & txt_zlim.Text
            End If
        End If

        If txt_xlim.Text <> "" Then
            If r.Length = 1 Then
                r &= "xlim=" & txt_xlim.Text
            Else
                r &= ", xlim=" & txt_xlim.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If r.Length = 1 Then
                r &= "ylim=" & txt_ylim.Text
            Else
                r &= ", ylim=" & txt_ylim.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If r.Length = 1 Then
                r &= "col=" & txt_col.Text
            Else
                r &= ", col=" & txt_col.Text
            End If
        End If

        ' Index 0 leaves add out, 1 writes FALSE and 2 writes TRUE. Any higher index adds nothing.
        If cb_add.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then
                    r &= "add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    r &= "add=TRUE"
                End If
            Else
                If cb_add.SelectedIndex = 1 Then
                    r &= ", add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    r &= ", add=TRUE"
                End If
            End If
        End If

        ' Indices 1 to 5 map to the axis style letters r, i, e, s and d. The doubled quotes in the
        ' literals put real quote marks around each letter. Example: with x already added and
        ' index 2 chosen, the text appended is , xaxs="i". Index 0 leaves the argument out.
        If cb_xaxs.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_xaxs.SelectedIndex = 1 Then
                    r &= "xaxs=""r"""
                ElseIf cb_xaxs.SelectedIndex = 2 Then
                    r &= "xaxs=""i"""
                ElseIf cb_xaxs.SelectedIndex = 3 Then
                    r &= "xaxs=""e"""
                ElseIf cb_xaxs.SelectedIndex = 4 Then
                    r &= "xaxs=""s"""
                ElseIf cb_xaxs.SelectedIndex = 5 Then
                    r &= "xaxs=""d"""
                End If
            Else
                If cb_xaxs.SelectedIndex = 1 Then
                    r &= ", xaxs=""r"""
                ElseIf cb_xaxs.SelectedIndex = 2 Then
                    r &= ", xaxs=""i"""
                ElseIf cb_xaxs.SelectedIndex = 3 Then
                    r &= ", xaxs=""e"""
                ElseIf cb_xaxs.SelectedIndex = 4 Then
                    r &= ", xaxs=""s"""
                ElseIf cb_xaxs.SelectedIndex = 5 Then
                    r &= ", xaxs=""d"""
                End If
            End If
        End If

        ' Same index-to-letter mapping as cb_xaxs, applied to yaxs.
        If cb_yaxs.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_yaxs.SelectedIndex = 1 Then
                    r &= "yaxs=""r"""
                ElseIf cb_yaxs.SelectedIndex = 2 Then
                    r &= "yaxs=""i"""
                ElseIf cb_yaxs.SelectedIndex = 3 Then
                    r &= "yaxs=""e"""
                ElseIf cb_yaxs.SelectedIndex = 4 Then
                    r &= "yaxs=""s"""
                ElseIf cb_yaxs.SelectedIndex = 5 Then
                    r &= "yaxs=""d"""
                End If
            Else
                If cb_yaxs.SelectedIndex = 1 Then
                    r &= ", yaxs=""r"""
                ElseIf cb_yaxs.SelectedIndex = 2 Then
                    r &= ", yaxs=""i"""
                ElseIf cb_yaxs.SelectedIndex = 3 Then
                    r &= ", yaxs=""e"""
                ElseIf cb_yaxs.SelectedIndex = 4 Then
                    r &= ", yaxs=""s"""
                ElseIf cb_yaxs.SelectedIndex = 5 Then
                    r &= ", yaxs=""d"""
                End If
            End If
        End If

        If txt_xlab.Text <> "" Then
            If r.Length = 1 Then
                r &= "xlab=" & txt_xlab.Text
            Else
                r &= ", xlab=" & txt_xlab.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If r.Length = 1 Then
                r &= "ylab=" & txt_ylab.Text
            Else
                r &= ", ylab=" & txt_ylab.Text
            End If
        End If

        If txt_breaks.Text <> "" Then
            If r.Length = 1 Then
                r &= "breaks=" & txt_breaks.Text
            Else
                r &= ", breaks=" & txt_breaks.Text
            End If
        End If

        ' Same 0/1/2 mapping as cb_add; cb_useRaster below works the same way.
        If cb_oldstyle.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_oldstyle.SelectedIndex = 1 Then
                    r &= "oldstyle=FALSE"
                ElseIf cb_oldstyle.SelectedIndex = 2 Then
                    r &= "oldstyle=TRUE"
                End If
            Else
                If cb_oldstyle.SelectedIndex = 1 Then
                    r &= ", oldstyle=FALSE"
                ElseIf cb_oldstyle.SelectedIndex = 2 Then
                    r &= ", oldstyle=TRUE"
                End If
            End If
        End If

        If cb_useRaster.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_useRaster.SelectedIndex = 1 Then
                    r &= "useRaster=FALSE"
                ElseIf cb_useRaster.SelectedIndex = 2 Then
                    r &= "useRaster=TRUE"
                End If
            Else
                If cb_useRaster.SelectedIndex = 1 Then
                    r &= ", useRaster=FALSE"
                ElseIf cb_useRaster.SelectedIndex = 2 Then
                    r &= ", useRaster=TRUE"
                End If
            End If
        End If

        ' The closing bracket is added only here. ReturnCode and IsApply are both set before
        ' Close, so they already hold the applied values once the window is closed.
        ReturnCode = r & ")"
        IsApply = True
        Me.Close()

    End Sub

End Class
