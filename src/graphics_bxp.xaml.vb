' Builds the argument text for a "bxp" graphics call from the controls of this dialog, then
' closes. The user fills text boxes and three-state combo boxes, and Button2_Click, reached by
' clicking or pressing Enter, joins every filled field into one parenthesised, comma-separated
' list in a fixed order. It stores that list in ReturnCode and sets IsApply. Escape or Button1
' closes the dialog without touching either field. F1 asks the main window's help object for the
' "graphics"/"bxp" topic, and the first Loaded event caps a tall window at 500 units.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_bxp
    ''' <summary>
    ''' Only Button2_Click sets this to True, so it stays False when the dialog is closed by Escape
    ''' or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the dialog is applied; after that it holds text such as "(x,
    ''' notch=TRUE)".
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire more than once for a window, so this flag limits the height cap to the first
    ''' time.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Runs the same build-and-close path as the apply button; the handler never reads
            ' sender or e, so Nothing is harmless.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Takes the main window as MainWindow to reach its myRHelp member; this assumes the
            ' application's main window is of that type.
            Dim MainWin As MainWindow = Application.Current.MainWindow
            MainWin.myRHelp.GetFunctionHelpOut("graphics", "bxp")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight here is the height measured from the content, so only a window taller
            ' than 500 is shrunk.
            If Me.ActualHeight > 500 Then
                ' Turns off content sizing first so the fixed height below is used instead of the
                ' content height.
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
        Dim tmp_string As String

        ' The list starts as "(", so a length of 1 means nothing has been added yet and the next
        ' item needs no leading comma.
        tmp_string = "("
        ' This first value is inserted without a name, so it is positional; any non-empty text
        ' makes every later item start with ", ".
        If txt_z.Text <> "" Then tmp_string = tmp_string & txt_z.Text
        ' Every three-state combo follows the same rule: index 0 adds nothing, 1 adds FALSE and 2
        ' adds TRUE. Any other index also adds nothing.
        If cb_notch.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_notch.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "notch=TRUE"
                End If
            Else
                If cb_notch.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", notch=TRUE"
                End If
            End If
        End If

        ' Text box contents are copied verbatim after "name=", with no quoting or checking. For
        ' example, width "0.5" after notch gives "(x, notch=TRUE, width=0.5".
        If txt_width.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string += "width=" & txt_width.Text
            Else
                tmp_string += ", width=" & txt_width.Text
            End If
        End If

        If cb_varwidth.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_varwidth.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "varwidth=TRUE"
                End If
            Else
                If cb_varwidth.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", varwidth=FALSE"
                ElseIf cb_varwidth.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", varwidth=TRUE"
                End If
            End If
        End If

        If cb_outline.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_outline.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "outline=FALSE"
                ElseIf cb_outline.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "outline=TRUE"
                End If
            Else
                If cb_outline.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", outline=FALSE"
                ElseIf cb_outline.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", outline=TRUE"
                End If
            End If
        End If

        If txt_notch_frac.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string += "notch.frac=" & txt_notch_frac.Text
            Else
                tmp_string += ", notch.frac=" & txt_notch_frac.Text
            End If
        End If

        ' Unlike the other combos, this one has three settings: 1 gives "x", 2 gives "y" and 3
        ' gives "xy". The value is quoted and written as log ="x", with a space before the equals
        ' sign.
        If cb_log.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_log.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "log =""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "log =""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    tmp_string = tmp_string & "log =""xy"""
                End If
            Else
                If cb_log.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", log =""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", log =""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    tmp_string = tmp_string & ", log =""xy"""
                End If
            End If
        End If

        If txt_border.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string += "border=" & txt_border.Text
            Else
                tmp_string += ", border=" & txt_border.Text
            End If
        End If

        If cb_frame_plot.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_frame_plot.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "frame.plot=FALSE"
                ElseIf cb_frame_plot.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "frame.plot=TRUE"
                End If
            Else
                If cb_frame_plot.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", frame.plot=FALSE"
                ElseIf cb_frame_plot.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", frame.plot=TRUE"
                End If
            End If
        End If

        If cb_horizontal.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "horizontal=TRUE"
                End If
            Else
                If cb_horizontal.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", horizontal=FALSE"
                ElseIf cb_horizontal.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", horizontal=TRUE"
                End If
            End If
        End If

        If cb_add.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "add=TRUE"
                End If
            Else
                If cb_add.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", add=TRUE"
                End If
            End If
        End If

        ' Like the other text fields, an empty box is skipped entirely instead of writing an empty
        ' value.
        If txt_at.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string += "at=" & txt_at.Text
            Else
                tmp_string += ", at=" & txt_at.Text
            End If
        End If

        If cb_show_names.SelectedIndex > 0 Then
            If tmp_string.Length = 1 Then
                If cb_show_names.SelectedIndex = 1 Then
                    tmp_string = tmp_string & "show.names=FALSE"
                ElseIf cb_show_names.SelectedIndex = 2 Then
                    tmp_string = tmp_string & "show.names=TRUE"
                End If
            Else
                If cb_show_names.SelectedIndex = 1 Then
                    tmp_string = tmp_string & ", show.names=FALSE"
                ElseIf cb_show_names.SelectedIndex = 2 Then
                    tmp_string = tmp_string & ", show.names=TRUE"
                End If
            End If
        End If

        If txt_pars.Text <> "" Then
            If tmp_string.Length = 1 Then
                tmp_string += "pars=" & txt_pars.Text
            Else
                tmp_string += ", pars=" & txt_pars.Text
            End If
        End If

        ' The closing parenthesis is added unconditionally, so a dialog applied with every field
        ' empty returns "()".
        ReturnCode = tmp_string & ")"
        ' Set before Close so the flag is already True while the window closes.
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
