' Collects optional arguments for the lattice panel.levelplot function and turns them into an R
' argument list. Button2, or the Enter key, reads each text box and combo box in a fixed order and
' builds one string such as "(x=a, at=1:5)". It stores that string in ReturnCode, sets IsApply and
' closes the window. Escape and Button1 close the window without touching either field. F1 asks
' the main window's help object for the function's documentation.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_levelplot
    ''' <summary>
    ''' Becomes True only in Button2_Click, so it stays False when the window is closed any other
    ''' way; this is how a cancel is told apart from an apply.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays "" until Button2_Click runs. After that it always starts with "(" and ends with ")",
    ''' even when no option was given.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Stops the height cap in my_Loaded from running again if Loaded fires more than once.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Escape cancels, Enter applies and F1 opens help. Keys the window does not handle here fall
    ''' through unhandled.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' The sender and event arguments are passed as Nothing, which is harmless because
            ' Button2_Click never reads them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MainWindow As MainWindow = Application.Current.MainWindow
            ' Assumes the application's main window is of type MainWindow; the cast fails at run
            ' time otherwise.
            MainWindow.myRHelp.GetFunctionHelpOut("lattice", "panel.levelplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' On the first load, a window taller than 500 pixels is cut down to 500 and its height
            ' then stays fixed.
            If Me.ActualHeight > 500 Then
                ' Switches off size-to-content before setting Height, so the fixed height is kept
                ' rather than recomputed from the content.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each block adds "name=value" only when its control is set. For example, x="a", at="1:5" and
    ''' contour index 2, with everything else empty, give "(x=a, at=1:5, contour=TRUE)".
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim ReturnString As String
        ReturnString = "("
        If Me.txt_x.Text <> "" Then
            ' A length of 1 means only "(" has been written so far, so no comma is needed yet.
            ' Every later block repeats this check.
            If ReturnString.Length = 1 Then
                ' Text is copied verbatim with no quoting or escaping, so each box must hold a
                ' valid R expression; a string value needs its own quotes.
                ReturnString += "x=" + Me.txt_x.Text
            Else
                ReturnString += ", x=" + Me.txt_x.Text
            End If
        End If
        If Me.txt_y.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "y=" + Me.txt_y.Text
            Else
                ReturnString += ", y=" + Me.txt_y.Text
            End If
        End If
        If Me.txt_z.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "z=" + Me.txt_z.Text
            Else
                ReturnString += ", z=" + Me.txt_z.Text
            End If
        End If
        If Me.txt_at.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "at=" + Me.txt_at.Text
            Else
                ReturnString += ", at=" + Me.txt_at.Text
            End If
        End If
        If Me.txt_shrink.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "shrink=" + Me.txt_shrink.Text
            Else
                ReturnString += ", shrink=" + Me.txt_shrink.Text
            End If
        End If
        If Me.txt_labels.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "labels=" + Me.txt_labels.Text
            Else
                ReturnString += ", labels=" + Me.txt_labels.Text
            End If
        End If
        ' Index 0 leaves the argument out so R uses its default. Indices 1 to 3 map to "mixed",
        ' "flat" and "align".
        If Me.cb_label_style.SelectedIndex > 0 Then
            If ReturnString.Length = 1 Then
                If Me.cb_label_style.SelectedIndex = 1 Then
                    ' Chr(34) wraps the style in double quotes because label.style takes a
                    ' character value, unlike the text boxes, which are inserted raw.
                    ReturnString += "label.style=" + Chr(34) + "mixed" + Chr(34)
                ElseIf Me.cb_label_style.SelectedIndex = 2 Then
                    ReturnString += "label.style=" + Chr(34) + "flat" + Chr(34)
                ElseIf Me.cb_label_style.SelectedIndex = 3 Then
                    ReturnString += "label.style=" + Chr(34) + "align" + Chr(34)
                End If
            Else
                If Me.cb_label_style.SelectedIndex = 1 Then
                    ReturnString += ", label.style=" + Chr(34) + "mixed" + Chr(34)
                ElseIf Me.cb_label_style.SelectedIndex = 2 Then
                    ReturnString += ", label.style=" + Chr(34) + "flat" + Chr(34)
                ElseIf Me.cb_label_style.SelectedIndex = 3 Then
                    ReturnString += ", label.style=" + Chr(34) + "align" + Chr(34)
                End If
            End If
        End If
        ' Index 1 gives contour=FALSE and index 2 gives contour=TRUE; index 0 omits the argument.
        If Me.cb_contour.SelectedIndex > 0 Then
            If ReturnString.Length = 1 Then
                If Me.cb_contour.SelectedIndex = 1 Then
                    ReturnString += "contour=FALSE"
                ElseIf Me.cb_contour.SelectedIndex = 2 Then
                    ReturnString += "contour=TRUE"
                End If
            Else
                If Me.cb_contour.SelectedIndex = 1 Then
                    ReturnString += ", contour=FALSE"
                ElseIf Me.cb_contour.SelectedIndex = 2 Then
                    ReturnString += ", contour=TRUE"
                End If
            End If
        End If
        ' Uses the same mapping as contour: 1 gives FALSE, 2 gives TRUE and 0 omits it.
        If Me.cb_region.SelectedIndex > 0 Then
            If ReturnString.Length = 1 Then
                If Me.cb_region.SelectedIndex = 1 Then
                    ReturnString += "region=FALSE"
                ElseIf Me.cb_region.SelectedIndex = 2 Then
                    ReturnString += "region=TRUE"
                End If
            Else
                If Me.cb_region.SelectedIndex = 1 Then
                    ReturnString += ", region=FALSE"
                ElseIf Me.cb_region.SelectedIndex = 2 Then
                    ReturnString += ", region=TRUE"
                End If
            End If
        End If
        If Me.txt_col.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "col=" + Me.txt_col.Text
            Else
                ReturnString += ", col=" + Me.txt_col.Text
            End If
        End If
        If Me.txt_lty.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "lty=" + Me.txt_lty.Text
            Else
                ReturnString += ", lty=" + Me.txt_lty.Text
            End If

        End If
        If Me.txt_lwd.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "lwd=" + Me.txt_lwd.Text
            Else
                ReturnString += ", lwd=" + Me.txt_lwd.Text
            End If
        End If
        If Me.txt_border.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "border=" + Me.txt_border.Text
            Else
                ReturnString += ", border=" + Me.txt_border.Text
            End If

        End If
        If Me.txt_border_lty.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "border.lty=" + Me.txt_border_lty.Text
            Else
                ReturnString += ", border.lty=" + Me.txt_border_lty.Text
            End If
        End If
        If Me.txt_border_lwd.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "border.lwd=" + Me.txt_border_lwd.Text
            Else
                ReturnString += ", border.lwd=" + Me.txt_border_lwd.Text
            End If

        End If
        If Me.txt_col_regions.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "col.regions=" + Me.txt_col_regions.Text
            Else
                ReturnString += ", col.regions=" + Me.txt_col_regions.Text
            End If
        End If
        If Me.txt_alpha_regions.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "alpha.regions=" + Me.txt_alpha_regions.Text
            Else
                ReturnString += ", alpha.regions=" + Me.txt_alpha_regions.Text
            End If

        End If
        If Me.txt_identifier.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "identifier=" + Me.txt_identifier.Text
            Else
                ReturnString += ", identifier=" + Me.txt_identifier.Text
            End If
        End If
        ' When no field is set, the result is just "()".
        ReturnString += ")"
        ' ReturnCode and IsApply are set before Close, so both already hold their final values
        ' when the window closes.
        Me.ReturnCode = ReturnString
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
