''' <summary>
''' Dialog that builds the argument list for an R assocplot call from six text boxes and hands it
''' back through the public fields ReturnCode and IsApply. OK (Button2) or the Enter key turns each
''' non-empty box into a name=value pair, stores the result and closes. Cancel (Button1) and Escape
''' close without touching either field, so they keep their empty and False defaults. F1 asks the
''' main window's help object for the graphics/assocplot help page.
''' </summary>
Public Class graphics_assocplot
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
            ' Enter runs the same code generation as the OK button; Nothing is passed for sender
            ' and args because Button2_Click never reads them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "assocplot")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' FirstLoad makes the 500-pixel height cap run only on the first Loaded event, so a later
        ' Loaded does not shrink the window again.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' Switching SizeToContent to Manual first stops the window from sizing itself back
                ' to its content height, which would override the explicit Height.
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
        ' Box text is inserted verbatim with no quoting, so it must already be valid R. For
        ' example, x "tab" with col "c(2,4)" gives "(x=tab, col=c(2,4)".
        If txt_x.Text <> "" Then
            s &= "x=" & txt_x.Text
        End If
        ''#############################
        If txt_col.Text <> "" Then
            ' s still being exactly "(" means no argument has been written yet, so no leading
            ' comma is needed; the same test guards every later argument.
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If
        ''############################################################
        If txt_space.Text <> "" Then
            If s.Length = 1 Then
                s &= "space=" & txt_space.Text
            Else
                s &= ", space=" & txt_space.Text
            End If
        End If
        ''############################################################
        If txt_main.Text <> "" Then
            If s.Length = 1 Then
                s &= "main=" & txt_main.Text
            Else
                s &= ", main=" & txt_main.Text
            End If
        End If
        ''############################################################
        If txt_xlab.Text <> "" Then
            If s.Length = 1 Then
                s &= "xlab=" & txt_xlab.Text
            Else
                s &= ", xlab=" & txt_xlab.Text
            End If
        End If
        ''############################################################
        If txt_ylab.Text <> "" Then
            If s.Length = 1 Then
                s &= "ylab=" & txt_ylab.Text
            Else
                s &= ", ylab=" & txt_ylab.Text
            End If
        End If

        ''############################################################
        ReturnCode = s & ")"
        ' IsApply becomes True only on this path, after ReturnCode has been fully built and closed
        ' with ")".
        IsApply = True

        Close()
    End Sub
End Class
