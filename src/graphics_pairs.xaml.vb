' Builds a parenthesized, comma-separated argument list for the "pairs" function of the "graphics"
' help topic from a dialog's text boxes and a combo box, in one of two modes chosen by radio
' buttons. The two radio handlers show one input grid and collapse the other, and only the
' selected mode's fields are read when the list is built. Button2 or the Enter key assembles the
' text, stores it in ReturnCode, sets IsApply and closes the window. Button1 or Escape closes
' without touching either field, and F1 asks the main window's help object for that function's
' help.
Imports System.Windows

Public Class graphics_pairs

    ''' <summary>
    ''' IsApply stays False unless Button2_Click finishes, so it tells whether ReturnCode holds a
    ''' built list or its empty initial value.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only once, even if Loaded fires again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Passing Nothing for both arguments works because Button2_Click does not read them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Application.Current.MainWindow is assigned to a MainWindow variable here, so F1
            ' relies on the main window being that type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "pairs")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' A window taller than 500 on first load is capped at 500, and manual sizing is set
            ' first so the window keeps that height instead of following its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub rb_Classic_Checked(sender As Object, e As RoutedEventArgs) Handles rb_Classic.Checked
        ' Checked can be raised before the grids exist, for example while the XAML is loading, so
        ' this guard skips the switch while grd_Default is still Nothing.
        If Not IsNothing(grd_Default) Then
            If rb_Classic.IsChecked Then
                grd_Default.Visibility = Visibility.Visible
                grd_Formula.Visibility = Visibility.Collapsed
            Else
                grd_Default.Visibility = Visibility.Collapsed
                grd_Formula.Visibility = Visibility.Visible
            End If
        End If
    End Sub

    Private Sub rb_Formula_Checked(sender As Object, e As RoutedEventArgs) Handles rb_Formula.Checked
        ' Both radio handlers apply the same rule: the state of rb_Classic alone decides which
        ' grid shows.
        If rb_Classic.IsChecked Then
            grd_Default.Visibility = Visibility.Visible
            grd_Formula.Visibility = Visibility.Collapsed
        Else
            grd_Default.Visibility = Visibility.Collapsed
            grd_Formula.Visibility = Visibility.Visible
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' s starts as "(", so a length of 1 means no argument has been added yet, and each later
        ' block uses this to decide whether to prefix ", ". For example, formula "y ~ x", empty
        ' data and subset "1:10" give "(formula=y ~ x, subset=1:10)", and all fields empty give
        ' "()".
        Dim s As String = "("

        'Classic
        If rb_Classic.IsChecked Then
            If txt_formula.Text <> "" Then
                ' Field text is inserted exactly as typed, with no quoting or escaping, so the
                ' user writes each value as it should appear in the call.
                s &= "formula=" & txt_formula.Text
            End If

            If txt_data.Text <> "" Then
                If s.Length = 1 Then
                    s &= "data=" & txt_data.Text
                Else
                    s &= ", data=" & txt_data.Text
                End If
            End If

            If txt_subset.Text <> "" Then
                If s.Length = 1 Then
                    s &= "subset=" & txt_subset.Text
                Else
                    s &= ", subset=" & txt_subset.Text
                End If
            End If

            ' txt_na_action is read in both branches, so the same box supplies na.action in either
            ' mode.
            If txt_na_action.Text <> "" Then
                If s.Length = 1 Then
                    s &= "na.action=" & txt_na_action.Text
                Else
                    s &= ", na.action=" & txt_na_action.Text
                End If
            End If

        Else
            ' Arguments are appended in this fixed order, whatever order the user filled the boxes
            ' in.
            If txt_x.Text <> "" Then
                s &= "x=" & txt_x.Text
            End If

            If txt_labels.Text <> "" Then
                If s.Length = 1 Then
                    s &= "labels=" & txt_labels.Text
                Else
                    s &= ", labels=" & txt_labels.Text
                End If
            End If

            If txt_panel.Text <> "" Then
                If s.Length = 1 Then
                    s &= "panel=" & txt_panel.Text
                Else
                    s &= ", panel=" & txt_panel.Text
                End If
            End If

            If txt_na_action.Text <> "" Then
                If s.Length = 1 Then
                    s &= "na.action=" & txt_na_action.Text
                Else
                    s &= ", na.action=" & txt_na_action.Text
                End If
            End If

            If txt_lower_panel.Text <> "" Then
                If s.Length = 1 Then
                    s &= "lower.panel=" & txt_lower_panel.Text
                Else
                    s &= ", lower.panel=" & txt_lower_panel.Text
                End If
            End If

            If txt_upper_panel.Text <> "" Then
                If s.Length = 1 Then
                    s &= "upper.panel=" & txt_upper_panel.Text
                Else
                    s &= ", upper.panel=" & txt_upper_panel.Text
                End If
            End If

            If txt_diag_panel.Text <> "" Then
                If s.Length = 1 Then
                    s &= "diag.panel=" & txt_diag_panel.Text
                Else
                    s &= ", diag.panel=" & txt_diag_panel.Text
                End If
            End If

            If txt_text_panel.Text <> "" Then
                If s.Length = 1 Then
                    s &= "text.panel=" & txt_text_panel.Text
                Else
                    s &= ", text.panel=" & txt_text_panel.Text
                End If
            End If

            If txt_label_pos.Text <> "" Then
                If s.Length = 1 Then
                    s &= "label.pos=" & txt_label_pos.Text
                Else
                    s &= ", label.pos=" & txt_label_pos.Text
                End If
            End If

            If txt_cex_labels.Text <> "" Then
                If s.Length = 1 Then
                    s &= "cex.labels=" & txt_cex_labels.Text
                Else
                    s &= ", cex.labels=" & txt_cex_labels.Text
                End If
            End If

            If txt_font_labels.Text <> "" Then
                If s.Length = 1 Then
                    s &= "font.labels=" & txt_font_labels.Text
                Else
                    s &= ", font.labels=" & txt_font_labels.Text
                End If
            End If

            ' Index 0 leaves row1attop out, 1 writes FALSE and 2 writes TRUE, and any higher index
            ' adds nothing.
            If cb_row1attop.SelectedIndex > 0 Then
                If s.Length = 1 Then
                    If cb_row1attop.SelectedIndex = 1 Then
                        s &= "row1attop=FALSE"
                    ElseIf cb_row1attop.SelectedIndex = 2 Then
                        s &= "row1attop=TRUE"
                    End If
                Else
                    If cb_row1attop.SelectedIndex = 1 Then
                        s &= ", row1attop=FALSE"
                    ElseIf cb_row1attop.SelectedIndex = 2 Then
                        s &= ", row1attop=TRUE"
                    End If
                End If
            End If

            If txt_gap.Text <> "" Then
                If s.Length = 1 Then
                    s &= "gap=" & txt_gap.Text
                Else
                    s &= ", gap=" & txt_gap.Text
                End If
            End If

        End If

        ' Both result fields are set before Close, so they are already filled when the window
        ' closes.
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
