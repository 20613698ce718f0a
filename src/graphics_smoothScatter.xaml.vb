' Builds an argument list for the R graphics function smoothScatter from the dialog's text boxes
' and returns it through IsApply and ReturnCode. Button2_Click checks each box in a fixed order.
' The x box is written by position, and every other non-empty box is written as name=value, joined
' with ", ". The Return key runs the same build. Escape and Button1 close the window and leave
' ReturnCode empty. F1 opens the graphics/smoothScatter help through the main window. On its first
' load, a window taller than 500 is cut down to 500.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_smoothScatter
    ''' <summary>
    ''' Set to True only by Button2_Click, just before it closes the window.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Cleared after the first Loaded event, so the height cap does not run again on later loads.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Sends the null sender and args to the Apply handler, which ignores both.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("graphics", "smoothScatter")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Manual sizing has to be turned on before Height is set, or the window would keep
            ' sizing to its content.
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

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Each later branch checks s.Length = 1, meaning only "(" is present, to decide whether a
        ' leading ", " is needed.
        Dim s As String = "("

        ' Only x goes in by position; if x is empty, y becomes the first argument and is written
        ' as "y=...", so its meaning stays the same.
        If txt_x.Text <> "" Then s &= txt_x.Text
        If txt_y.Text <> "" Then
            If s.Length = 1 Then
                s &= "y=" & txt_y.Text
            Else
                s &= ", y=" & txt_y.Text
            End If
        End If
        If txt_nbin.Text <> "" Then
            If s.Length = 1 Then
                s &= "nbin=" & txt_nbin.Text
            Else
                s &= ", nbin=" & txt_nbin.Text
            End If
        End If
        If txt_bandwidth.Text <> "" Then
            If s.Length = 1 Then
                s &= "bandwidth=" & txt_bandwidth.Text
            Else
                s &= ", bandwidth=" & txt_bandwidth.Text
            End If
        End If
        ' Box text is pasted in as raw R code, so colramp, transformation and postPlotHook can
        ' hold function expressions, and labels like xlab need their own quotes.
        If txt_colramp.Text <> "" Then
            If s.Length = 1 Then
                s &= "colramp=" & txt_colramp.Text
            Else
                s &= ", colramp=" & txt_colramp.Text
            End If
        End If
        If txt_nrpoints.Text <> "" Then
            If s.Length = 1 Then
                s &= "nrpoints=" & txt_nrpoints.Text
            Else
                s &= ", nrpoints=" & txt_nrpoints.Text
            End If
        End If
        If txt_pch.Text <> "" Then
            If s.Length = 1 Then
                s &= "pch=" & txt_pch.Text
            Else
                s &= ", pch=" & txt_pch.Text
            End If
        End If
        If txt_cex.Text <> "" Then
            If s.Length = 1 Then
                s &= "cex=" & txt_cex.Text
            Else
                s &= ", cex=" & txt_cex.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If
        If txt_transformation.Text <> "" Then
            If s.Length = 1 Then
                s &= "transformation=" & txt_transformation.Text
            Else
                s &= ", transformation=" & txt_transformation.Text
            End If
        End If
        If txt_postPlotHook.Text <> "" Then
            If s.Length = 1 Then
                s &= "postPlotHook=" & txt_postPlotHook.Text
            Else
                s &= ", postPlotHook=" & txt_postPlotHook.Text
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
        ' xlim and ylim are also copied verbatim, so a range must be typed as a full R expression
        ' such as c(0, 10).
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
        If txt_xaxs.Text <> "" Then
            If s.Length = 1 Then
                s &= "xaxs=" & txt_xaxs.Text
            Else
                s &= ", xaxs=" & txt_xaxs.Text
            End If
        End If
        If txt_yaxs.Text <> "" Then
            If s.Length = 1 Then
                s &= "yaxs=" & txt_yaxs.Text
            Else
                s &= ", yaxs=" & txt_yaxs.Text
            End If
        End If

        ' With x "a", nbin "64" and pch "20", the result is "(a, nbin=64, pch=20)"; if every box
        ' is empty, it is "()".
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
