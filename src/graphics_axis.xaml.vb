''' <summary>
''' Dialog that builds the argument list for an R axis call from text boxes and three combo boxes
''' and returns it through ReturnCode and IsApply. OK (Button2) or Enter appends one name=value pair
''' per filled control, in a fixed order, then closes. Cancel (Button1) and Escape close with both
''' fields left at their defaults. Combo index 0 means the argument is left out; text boxes are left
''' out when empty. F1 asks the main window's help object for the graphics/axis help page.
''' </summary>
Public Class graphics_axis
    ''' <summary>
    ''' Is the function return code applied?
    ''' </summary>
    ''' <remarks></remarks>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' The function return code is stored in this string.
    ''' </summary>
    ''' <remarks></remarks>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Shrinks the height of the window to 500 if the window height is higher than 500.
    ''' </summary>
    ''' <remarks></remarks>
    Private FirstLoad As Boolean = True
    '####################################################################################################

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter reuses the OK handler, so pressing Enter anywhere in the dialog generates and
            ' returns the code.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "axis")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The height cap applies only on the first Loaded event; FirstLoad is cleared either way.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' Manual sizing must be set before Height, or the window would keep following its
                ' content height.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        'Generates code and closes the window.
        Dim s As String = "("
        ' side is always the first possible argument, so it is appended without the comma check.
        ' Indexes 1 to 4 map directly to side=1 to side=4, and index 0 adds nothing.
        If cb_side.SelectedIndex > 0 Then
            If cb_side.SelectedIndex = 1 Then
                s &= "side=1"
            ElseIf cb_side.SelectedIndex = 2 Then
                s &= "side=2"
            ElseIf cb_side.SelectedIndex = 3 Then
                s &= "side=3"
            ElseIf cb_side.SelectedIndex = 4 Then
                s &= "side=4"
            End If
        End If
        If txt_at.Text <> "" Then
            ' s is still "(" only when no earlier argument was added, so length 1 chooses between
            ' a bare pair and one prefixed by ", ".
            If s.Length = 1 Then
                s &= "at=" & txt_at.Text
            Else
                s &= ", at=" & txt_at.Text
            End If
        End If
        '###################
        If txt_labels.Text <> "" Then
            If s.Length = 1 Then
                s &= "labels=" & txt_labels.Text
            Else
                s &= ", labels=" & txt_labels.Text
            End If
        End If
        '###################
        If cb_tick.SelectedIndex > 0 Then
            ' tick maps index 1 to FALSE and index 2 to TRUE; any index above 2 adds nothing.
            If s.Length = 1 Then
                If cb_tick.SelectedIndex = 1 Then
                    s &= "tick=FALSE"
                ElseIf cb_tick.SelectedIndex = 2 Then
                    s &= "tick=TRUE"
                End If
            Else
                If cb_tick.SelectedIndex = 1 Then
                    s &= ", tick=FALSE"
                ElseIf cb_tick.SelectedIndex = 2 Then
                    s &= ", tick=TRUE"
                End If
            End If
        End If
        '###################
        If txt_line.Text <> "" Then
            If s.Length = 1 Then
                s &= "line=" & txt_line.Text
            Else
                s &= ", line=" & txt_line.Text
            End If
        End If
        '###################
        If txt_pos.Text <> "" Then
            If s.Length = 1 Then
                s &= "pos=" & txt_pos.Text
            Else
                s &= ", pos=" & txt_pos.Text
            End If
        End If
        '###################
        If cb_outer.SelectedIndex > 0 Then
            ' outer uses the same index mapping as tick: 1 gives FALSE, 2 gives TRUE, and 0 leaves
            ' the argument out.
            If s.Length = 1 Then
                If cb_outer.SelectedIndex = 1 Then
                    s &= "outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s &= "outer=TRUE"
                End If
            Else
                If cb_outer.SelectedIndex = 1 Then
                    s &= ", outer=FALSE"
                ElseIf cb_outer.SelectedIndex = 2 Then
                    s &= ", outer=TRUE"
                End If
            End If
        End If
        '###################
        If txt_font.Text <> "" Then
            If s.Length = 1 Then
                s &= "font=" & txt_font.Text
            Else
                s &= ", font=" & txt_font.Text
            End If
        End If
        '###################
        If txt_lty.Text <> "" Then
            If s.Length = 1 Then
                s &= "lty=" & txt_lty.Text
            Else
                s &= ", lty=" & txt_lty.Text
            End If
        End If
        '###################
        If txt_lwd.Text <> "" Then
            If s.Length = 1 Then
                s &= "lwd=" & txt_lwd.Text
            Else
                s &= ", lwd=" & txt_lwd.Text
            End If
        End If
        '###################
        If txt_lwd_ticks.Text <> "" Then
            ' The box name uses an underscore, but the emitted R argument name keeps the dot, as
            ' in lwd.ticks.
            If s.Length = 1 Then
                s &= "lwd.ticks=" & txt_lwd_ticks.Text
            Else
                s &= ", lwd.ticks=" & txt_lwd_ticks.Text
            End If
        End If
        '###################
        If txt_col.Text <> "" Then
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If
        '###################
        If txt_col_ticks.Text <> "" Then
            ' col.ticks follows the same underscore-to-dot naming as lwd.ticks.
            If s.Length = 1 Then
                s &= "col.ticks=" & txt_col_ticks.Text
            Else
                s &= ", col.ticks=" & txt_col_ticks.Text
            End If
        End If
        '###################
        If txt_hadj.Text <> "" Then
            If s.Length = 1 Then
                s &= "hadj=" & txt_hadj.Text
            Else
                s &= ", hadj=" & txt_hadj.Text
            End If
        End If
        '###################
        If txt_padj.Text <> "" Then
            If s.Length = 1 Then
                s &= "padj=" & txt_padj.Text
            Else
                s &= ", padj=" & txt_padj.Text
            End If
        End If
        '############################################################
        ReturnCode = s & ")"
        ' IsApply is set only after ReturnCode is complete; Cancel and Escape never reach this
        ' line.
        IsApply = True

        Close()
    End Sub
End Class
