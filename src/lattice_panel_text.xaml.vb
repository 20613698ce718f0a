' Builds the argument list for a call to lattice's panel.text from the text boxes of a dialog and
' returns it through public fields. The OK button or the Enter key runs Button2_Click, which
' checks each box in a fixed order from x to offset. Each non-empty box is appended as name=value,
' and the result is stored in ReturnCode before IsApply is set and the window closes. Escape and
' Button1 close without setting either field, so the caller checks IsApply after the window closes
' before using ReturnCode.
Imports System.Windows

Public Class lattice_panel_text
    ''' <summary>
    ''' Becomes True only when Button2_Click finishes; any other way of closing leaves it False and
    ''' ReturnCode empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap in my_Loaded to the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True


    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then Me.Close()
        If e.Key = Windows.Input.Key.Enter Then
            ' Enter takes the same path as the OK button; passing Nothing works because
            ' Button2_Click does not read its arguments.
            Me.Button2_Click(Nothing, Nothing)
        End If
        If e.Key = Windows.Input.Key.F1 Then
            ' F1 asks the help object held by the application's MainWindow for the lattice
            ' panel.text topic.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.text")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' The window must stop sizing to its content before Height is set, or the cap of
                ' 500 would be overridden by the content size.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

        End If
        FirstLoad = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' s starts as "(", so a length of 1 means nothing has been added yet and the next argument
        ' needs no leading ", ".
        Dim s As String = "("

        If Me.txt_x.Text <> "" Then
            If s.Length = 1 Then
                s &= "x=" & txt_x.Text
            Else
                s &= ", x=" & txt_x.Text
            End If
        End If

        If Me.txt_y.Text <> "" Then
            If s.Length = 1 Then
                s &= "y=" & txt_y.Text
            Else
                s &= ", y=" & txt_y.Text
            End If
        End If

        ' Each box's text is pasted in exactly as typed, with no quoting or checks, so a literal
        ' label has to carry its own R quotes in the box.
        If Me.txt_labels.Text <> "" Then
            If s.Length = 1 Then
                s &= "labels=" & txt_labels.Text
            Else
                s &= ", labels=" & txt_labels.Text
            End If
        End If

        If Me.txt_col.Text <> "" Then
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If

        If Me.txt_alpha.Text <> "" Then
            If s.Length = 1 Then
                s &= "alpha=" & txt_alpha.Text
            Else
                s &= ", alpha=" & txt_alpha.Text
            End If
        End If

        If Me.txt_cex.Text <> "" Then
            If s.Length = 1 Then
                s &= "cex=" & txt_cex.Text
            Else
                s &= ", cex=" & txt_cex.Text
            End If
        End If

        If Me.txt_srt.Text <> "" Then
            If s.Length = 1 Then
                s &= "srt=" & txt_srt.Text
            Else
                s &= ", srt=" & txt_srt.Text
            End If
        End If

        If Me.txt_lineheight.Text <> "" Then
            If s.Length = 1 Then
                s &= "lineheight=" & txt_lineheight.Text
            Else
                s &= ", lineheight=" & txt_lineheight.Text
            End If
        End If

        If Me.txt_font.Text <> "" Then
            If s.Length = 1 Then
                s &= "font=" & txt_font.Text
            Else
                s &= ", font=" & txt_font.Text
            End If
        End If

        If Me.txt_fontfamily.Text <> "" Then
            If s.Length = 1 Then
                s &= "fontfamily=" & txt_fontfamily.Text
            Else
                s &= ", fontfamily=" & txt_fontfamily.Text
            End If
        End If

        If Me.txt_fontface.Text <> "" Then
            If s.Length = 1 Then
                s &= "fontface=" & txt_fontface.Text
            Else
                s &= ", fontface=" & txt_fontface.Text
            End If
        End If

        If Me.txt_adj.Text <> "" Then
            If s.Length = 1 Then
                s &= "adj=" & txt_adj.Text
            Else
                s &= ", adj=" & txt_adj.Text
            End If
        End If

        If Me.txt_pos.Text <> "" Then
            If s.Length = 1 Then
                s &= "pos=" & txt_pos.Text
            Else
                s &= ", pos=" & txt_pos.Text
            End If
        End If

        If Me.txt_offset.Text <> "" Then
            If s.Length = 1 Then
                s &= "offset=" & txt_offset.Text
            Else
                s &= ", offset=" & txt_offset.Text
            End If
        End If

        ' With labels "\"A\"", col "red" and cex "0.8" this gives "(labels=\"A\", col=red,
        ' cex=0.8)"; with every box empty it gives "()".
        ReturnCode = s & ")"
        IsApply = True

        Me.Close()
    End Sub
End Class
