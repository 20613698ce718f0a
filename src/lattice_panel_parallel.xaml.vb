Imports System.Windows
Imports System.Windows.Controls

Partial Public Class lattice_panel_parallel
    ''' <summary>
    ''' Starts False and is set True only in Button2_Click just before closing, so a caller can tell
    ''' an applied dialog from one closed with Escape, Button1 or the window frame.
    ''' </summary>
    Public IsApply As Boolean
    ''' <summary>
    ''' Holds the finished argument list, such as (x=a, col=2), and stays empty unless Button2_Click
    ''' ran.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' The height cap in my_Loaded runs only once, even if Loaded is raised again later.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Escape cancels, Enter applies the same way as Button2, and F1 opens help for panel.parallel
    ''' in the lattice package.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' Passing Nothing works because Button2_Click never reads its sender or event
            ' arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            ' The application main window is converted to MainWindow here, so help is reachable
            ' only when that window is of this type.
            Dim w As MainWindow = Application.Current.MainWindow
            w.myRHelp.GetFunctionHelpOut("lattice", "panel.parallel")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' The window first grows to fit its content, and a content height above 500 is cut to
            ' 500.
            If Me.ActualHeight > 500 Then
                ' Sizing to content is switched off first; otherwise it would override the
                ' explicit height set next.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes without touching IsApply or ReturnCode, so the caller sees the dialog as cancelled.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a parenthesised argument list from every non-empty field, in the fixed order of the
    ''' blocks below, and inserts each text exactly as typed, so quoted strings or vectors must be
    ''' typed in their R form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

        Dim ReturnValue As String = "("

        If txt_x.Text <> "" Then
            ' A length of 1 means only the opening parenthesis is present, so the first argument
            ' gets no leading comma. For example, x=a with col=2 and all other fields empty gives
            ' (x=a, col=2), and all fields empty gives ().
            If ReturnValue.Length = 1 Then
                ReturnValue += "x=" & txt_x.Text
            Else
                ReturnValue += ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "y=" & txt_y.Text
            Else
                ReturnValue += ", y=" & txt_y.Text
            End If
        End If

        If txt_z.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "z=" & txt_z.Text
            Else
                ReturnValue += ", z=" & txt_z.Text
            End If
        End If

        If txt_subscripts.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "subscripts=" & txt_subscripts.Text
            Else
                ReturnValue += ", subscripts=" & txt_subscripts.Text
            End If
        End If

        If txt_groups.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "groups=" & txt_groups.Text
            Else
                ReturnValue += ", groups=" & txt_groups.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "col=" & txt_col.Text
            Else
                ReturnValue += ", col=" & txt_col.Text
            End If
        End If

        If txt_lwd.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "lwd=" & txt_lwd.Text
            Else
                ReturnValue += ", lwd=" & txt_lwd.Text
            End If
        End If

        If txt_lty.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "lty=" & txt_lty.Text
            Else
                ReturnValue += ", lty=" & txt_lty.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "alpha=" & txt_alpha.Text
            Else
                ReturnValue += ", alpha=" & txt_alpha.Text
            End If
        End If

        ' Index 0 leaves common.scale out of the list, index 1 writes FALSE and index 2 writes
        ' TRUE.
        If cb_common_scale.SelectedIndex > 0 Then
            If ReturnValue.Length = 1 Then
                If cb_common_scale.SelectedIndex = 1 Then ReturnValue += "common.scale=FALSE"
                If cb_common_scale.SelectedIndex = 2 Then ReturnValue += "common.scale=TRUE"
            Else
                If cb_common_scale.SelectedIndex = 1 Then ReturnValue += ", common.scale=FALSE"
                If cb_common_scale.SelectedIndex = 2 Then ReturnValue += ", common.scale=TRUE"
            End If
        End If

        If txt_lower.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "lower=" & txt_lower.Text
            Else
                ReturnValue += ", lower=" & txt_lower.Text
            End If
        End If

        If txt_upper.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "upper=" & txt_upper.Text
            Else
                ReturnValue += ", upper=" & txt_upper.Text
            End If
        End If

        ' Same three-way mapping as common.scale: no argument, FALSE or TRUE.
        If cb_horizontal_axis.SelectedIndex > 0 Then
            If ReturnValue.Length = 1 Then
                If cb_horizontal_axis.SelectedIndex = 1 Then ReturnValue += "horizontal.axis=FALSE"
                If cb_horizontal_axis.SelectedIndex = 2 Then ReturnValue += "horizontal.axis=TRUE"
            Else
                If cb_horizontal_axis.SelectedIndex = 1 Then ReturnValue += ", horizontal.axis=FALSE"
                If cb_horizontal_axis.SelectedIndex = 2 Then ReturnValue += ", horizontal.axis=TRUE"
            End If
        End If

        If txt_identifier.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "identifier=" & txt_identifier.Text
            Else
                ReturnValue += ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The closing parenthesis is added even when no field was filled, so the result is never
        ' empty after this point.
        ReturnValue += ")"
        ' ReturnCode and IsApply are both set before Close, so they are ready once the dialog
        ' closes.
        ReturnCode = ReturnValue
        IsApply = True
        Me.Close()

    End Sub
End Class


#Region " lattice_panel_points "

Partial Public Class lattice_panel_points
    ''' <summary>
    ''' True only after Button2_Click has run; every other close path leaves it False.
    ''' </summary>
    Public IsApply As Boolean
    ''' <summary>
    ''' Receives the argument list for panel.points, such as (x=a, pch=19), once Button2_Click has
    ''' run.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards my_Loaded so the height limit is applied only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Same key handling as lattice_panel_parallel, but F1 asks for help on panel.points.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' Enter reuses the Apply handler directly, so pressing Enter and clicking Button2
            ' produce the same ReturnCode.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            Dim w As MainWindow = Application.Current.MainWindow
            w.myRHelp.GetFunctionHelpOut("lattice", "panel.points")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Limits a tall first layout to 500 pixels, turning off content sizing so the new
            ' height takes effect.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel path: IsApply keeps its default False.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the argument list in the same way as the parallel dialog, with no combo boxes here,
    ''' so every argument comes verbatim from a text field.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

        Dim ReturnValue As String = "("

        If txt_x.Text <> "" Then
            ' Only "(" so far means no earlier argument, so no comma is needed; every later field
            ' checks the same length and then adds ", name=value".
            If ReturnValue.Length = 1 Then
                ReturnValue += "x=" & txt_x.Text
            Else
                ReturnValue += ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "y=" & txt_y.Text
            Else
                ReturnValue += ", y=" & txt_y.Text
            End If
        End If

        ' Field order sets argument order: with y=b, type="p" and cex=2 filled, the result is
        ' (y=b, type="p", cex=2).
        If txt_type.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "type=" & txt_type.Text
            Else
                ReturnValue += ", type=" & txt_type.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "col=" & txt_col.Text
            Else
                ReturnValue += ", col=" & txt_col.Text
            End If
        End If

        If txt_pch.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "pch=" & txt_pch.Text
            Else
                ReturnValue += ", pch=" & txt_pch.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "alpha=" & txt_alpha.Text
            Else
                ReturnValue += ", alpha=" & txt_alpha.Text
            End If
        End If

        If txt_fill.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "fill=" & txt_fill.Text
            Else
                ReturnValue += ", fill=" & txt_fill.Text
            End If
        End If

        If txt_font.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "font=" & txt_font.Text
            Else
                ReturnValue += ", font=" & txt_font.Text
            End If
        End If

        If txt_fontfamily.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "fontfamily=" & txt_fontfamily.Text
            Else
                ReturnValue += ", fontfamily=" & txt_fontfamily.Text
            End If
        End If

        If txt_fontface.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "fontface=" & txt_fontface.Text
            Else
                ReturnValue += ", fontface=" & txt_fontface.Text
            End If
        End If

        If txt_cex.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "cex=" & txt_cex.Text
            Else
                ReturnValue += ", cex=" & txt_cex.Text
            End If
        End If

        If txt_identifier.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "identifier=" & txt_identifier.Text
            Else
                ReturnValue += ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The text field's name has an underscore, but the argument written is name.type with a
        ' dot.
        If txt_name_type.Text <> "" Then
            If ReturnValue.Length = 1 Then
                ReturnValue += "name.type=" & txt_name_type.Text
            Else
                ReturnValue += ", name.type=" & txt_name_type.Text
            End If
        End If

        ' Closes the list, so with no fields filled the result is ().
        ReturnValue += ")"
        ' Both results are stored before Close, so the code that opened the dialog can read them
        ' afterwards.
        ReturnCode = ReturnValue
        IsApply = True
        Me.Close()

    End Sub

End Class

#End Region
