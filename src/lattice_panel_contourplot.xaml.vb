' A dialog that collects argument values for the lattice function panel.contourplot and turns them
' into one argument-list string. Button2_Click runs from the button or the Enter key. It reads
' each filled text box and each combo box set past its first item, joins them as name=value pairs
' in a fixed order, stores the result in ReturnCode and sets IsApply before closing. Escape and
' Button1 close the window without touching either field, so IsApply stays False.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_contourplot

    ''' <summary>
    ''' Only Button2_Click sets this to True, so it tells an applied dialog apart from one dismissed
    ''' by Escape or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised list built by Button2_Click and stays empty if the window closes any
    ''' other way. With every input blank it becomes "()".
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Guards my_Loaded so the height cap is applied on the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing is harmless here because Button2_Click never reads its sender or
            ' event arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' F1 asks the main window's help object for the lattice help page of
            ' panel.contourplot.
            Dim mainWin As MainWindow = Application.Current.MainWindow
            mainWin.myRHelp.GetFunctionHelpOut("lattice", "panel.contourplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' A window whose content makes it taller than 500 units is switched from content
            ' sizing to a fixed height of 500. Turning off SizeToContent first keeps the window
            ' from sizing itself back to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            ' Clearing the flag here, whatever the height was, means a later Loaded event cannot
            ' reset a height the user has since changed.
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' The string starts as "(", so Length = 1 means no argument has been added yet. Each block
        ' uses that test to decide whether it needs a leading ", ". For example, x = a, y blank
        ' and z = b give "(x=a, z=b)".
        Dim final_string As String = "("

        ' Text box values are copied verbatim with no quoting or checking, so each must already be
        ' a valid argument expression; a string value needs its own quotes typed in.
        If txt_x.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "x=" & txt_x.Text
            Else
                final_string = final_string & ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "y=" & txt_y.Text
            Else
                final_string = final_string & ", y=" & txt_y.Text
            End If
        End If
        If txt_z.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "z=" & txt_z.Text
            Else
                final_string = final_string & ", z=" & txt_z.Text
            End If
        End If
        If txt_at.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "at=" & txt_at.Text
            Else
                final_string = final_string & ", at=" & txt_at.Text
            End If
        End If
        If txt_shrink.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "shrink=" & txt_shrink.Text
            Else
                final_string = final_string & ", shrink=" & txt_shrink.Text
            End If
        End If
        If txt_labels.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "labels=" & txt_labels.Text
            Else
                final_string = final_string & ", labels=" & txt_labels.Text
            End If
        End If
        ' Index 0 of every combo box leaves its argument out entirely. For label.style, indexes 1
        ' to 3 add the quoted words mixed, flat and align, so index 2 yields label.style="flat".
        If cb_label_style.SelectedIndex > 0 Then
            If final_string.Length = 1 Then
                If cb_label_style.SelectedIndex = 1 Then
                    final_string = final_string & "label.style=" & """" & "mixed" & """"
                ElseIf cb_label_style.SelectedIndex = 2 Then
                    final_string = final_string & "label.style=" & """" & "flat" & """"
                ElseIf cb_label_style.SelectedIndex = 3 Then
                    final_string = final_string & "label.style=" & """" & "align" & """"
                End If
            Else
                If cb_label_style.SelectedIndex = 1 Then
                    final_string = final_string & ", label.style=" & """" & "mixed" & """"
                ElseIf cb_label_style.SelectedIndex = 2 Then
                    final_string = final_string & ", label.style=" & """" & "flat" & """"
                ElseIf cb_label_style.SelectedIndex = 3 Then
                    final_string = final_string & ", label.style=" & """" & "align" & """"
                End If
            End If
        End If
        ' Index 1 writes contour=FALSE and index 2 writes contour=TRUE; the region combo below
        ' uses the same index mapping.
        If cb_contour.SelectedIndex > 0 Then
            If final_string.Length = 1 Then
                If cb_contour.SelectedIndex = 1 Then
                    final_string = final_string & "contour=FALSE"
                ElseIf cb_contour.SelectedIndex = 2 Then
                    final_string = final_string & "contour=TRUE"
                End If
            Else
                If cb_contour.SelectedIndex = 1 Then
                    final_string = final_string & ", contour=FALSE"
                ElseIf cb_contour.SelectedIndex = 2 Then
                    final_string = final_string & ", contour=TRUE"
                End If
            End If
        End If
        If cb_region.SelectedIndex > 0 Then
            If final_string.Length = 1 Then
                If cb_region.SelectedIndex = 1 Then
                    final_string = final_string & "region=FALSE"
                ElseIf cb_region.SelectedIndex = 2 Then
                    final_string = final_string & "region=TRUE"
                End If
            Else
                If cb_region.SelectedIndex = 1 Then
                    final_string = final_string & ", region=FALSE"
                ElseIf cb_region.SelectedIndex = 2 Then
                    final_string = final_string & ", region=TRUE"
                End If
            End If
        End If
        ' The remaining boxes follow the same pattern. The order of these blocks, not the layout
        ' of the form, fixes the order of arguments in the result, with identifier always last
        ' when present.
        If txt_col.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "col=" & txt_col.Text
            Else
                final_string = final_string & ", col=" & txt_col.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "lty=" & txt_lty.Text
            Else
                final_string = final_string & ", lty=" & txt_lty.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "lwd=" & txt_lwd.Text
            Else
                final_string = final_string & ", lwd=" & txt_lwd.Text
            End If
        End If
        If txt_border.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "border=" & txt_border.Text
            Else
                final_string = final_string & ", border=" & txt_border.Text
            End If
        End If
        If txt_border_lty.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "border.lty=" & txt_border_lty.Text
            Else
                final_string = final_string & ", border.lty=" & txt_border_lty.Text
            End If
        End If
        If txt_border_lwd.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "border.lwd=" & txt_border_lwd.Text
            Else
                final_string = final_string & ", border.lwd=" & txt_border_lwd.Text
            End If
        End If
        If txt_col_regions.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "col.regions=" & txt_col_regions.Text
            Else
                final_string = final_string & ", col.regions=" & txt_col_regions.Text
            End If
        End If
        If txt_alpha_regions.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "alpha.regions=" & txt_alpha_regions.Text
            Else
                final_string = final_string & ", alpha.regions=" & txt_alpha_regions.Text
            End If
        End If
        If txt_identifier.Text <> "" Then
            If final_string.Length = 1 Then
                final_string = final_string & "identifier=" & txt_identifier.Text
            Else
                final_string = final_string & ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The closing parenthesis is added only here, after all optional parts, so the result is
        ' balanced even when nothing was filled in.
        ReturnCode = final_string & ")"

        ' IsApply is set before Close so that it already reads True by the time the window has
        ' closed.
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
