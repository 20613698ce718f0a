' Dialog that collects arguments for the R cdplot function and turns them into a parenthesised
' argument string. The caller shows the window, then reads IsApply and ReturnCode after it closes.
' Button2 or Enter builds the string, sets both fields and closes; Button1 or Escape closes with
' IsApply left False. F1 asks the main window's R help object for the cdplot page, and the Loaded
' handler only limits the window's first height.
Imports FasterR.MainWindow

Public Class graphics_cdplot

    ''' <summary>
    ''' Set True only by Button2_Click, so a caller can tell an applied dialog from a cancelled one;
    ''' ReturnCode stays empty unless this is True.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire more than once, and this flag keeps the height cap to the first time.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing works because Button2_Click never reads sender or e.
            Call Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim mainForm As MainWindow = Application.Current.MainWindow
            mainForm.myRHelp.GetFunctionHelpOut("graphics", "cdplot")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles MyBase.Loaded
        If FirstLoad = True Then
            ' SizeToContent is switched to Manual before Height is set, or content sizing would
            ' replace the fixed 500-pixel height; windows at or under 500 keep sizing to their
            ' content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button2.Click
        ' tmp starts as "(", so Length = 1 anywhere below means no argument has been added yet and
        ' the next one goes in without a leading comma.
        Dim tmp As String = "("
        If txt_x.Text <> "" Then
            ' x is passed by position, so it gets no name= prefix.
            tmp += txt_x.Text 'Vector/Factors
        End If

        If txt_y.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += txt_y.Text
            Else
                tmp += ", " & txt_y.Text
            End If
        End If

        ' A non-empty formula resets tmp, discarding any x and y already added, and becomes the
        ' first positional argument; for example x "a" with formula "y ~ x" leaves "(y ~ x".
        If txt_formula.Text <> "" Then
            tmp = "(" & txt_formula.Text 'Vector/Factors
        End If

        If txt_data.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "data=" & txt_data.Text
            Else
                tmp += ", data=" & txt_data.Text
            End If
        End If

        ' Index 0 leaves plot out so R's default applies; index 1 gives FALSE and index 2 gives
        ' TRUE.
        If cb_plot.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_plot.SelectedIndex = 1 Then
                    tmp += "plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    tmp += "plot=TRUE"
                End If
            Else
                If cb_plot.SelectedIndex = 1 Then
                    tmp += ", plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    tmp += ", plot=TRUE"
                End If
            End If
        End If

        ' Each remaining field follows the same pattern: skipped when empty, otherwise appended as
        ' name=text with the text copied verbatim, so quotes around strings such as main or col
        ' must be typed by the user.
        If txt_tol_ylab.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "tol.ylab=" & txt_tol_ylab.Text
            Else
                tmp += ", tol.ylab=" & txt_tol_ylab.Text
            End If
        End If

        If txt_ylevels.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "ylevels=" & txt_ylevels.Text
            Else
                tmp += ", ylevels=" & txt_ylevels.Text
            End If
        End If

        If txt_bw.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "bw=" & txt_bw.Text
            Else
                tmp += ", bw=" & txt_bw.Text
            End If
        End If

        If txt_n.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "n=" & txt_n.Text
            Else
                tmp += ", n=" & txt_n.Text
            End If
        End If

        If txt_from.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "from=" & txt_from.Text
            Else
                tmp += ", from=" & txt_from.Text
            End If
        End If

        If txt_to.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "to=" & txt_to.Text
            Else
                tmp += ", to=" & txt_to.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "col=" & txt_col.Text
            Else
                tmp += ", col=" & txt_col.Text
            End If
        End If

        If txt_border.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "border=" & txt_border.Text
            Else
                tmp += ", border=" & txt_border.Text
            End If
        End If

        If txt_main.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "main=" & txt_main.Text
            Else
                tmp += ", main=" & txt_main.Text
            End If
        End If

        If txt_xlab.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "xlab=" & txt_xlab.Text
            Else
                tmp += ", xlab=" & txt_xlab.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "ylab=" & txt_ylab.Text
            Else
                tmp += ", ylab=" & txt_ylab.Text
            End If
        End If

        If txt_yaxlabels.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "yaxlabels=" & txt_yaxlabels.Text
            Else
                tmp += ", yaxlabels=" & txt_yaxlabels.Text
            End If
        End If

        If txt_xlim.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "xlim=" & txt_xlim.Text
            Else
                tmp += ", xlim=" & txt_xlim.Text
            End If
        End If

        If txt_ylim.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "ylim=" & txt_ylim.Text
            Else
                tmp += ", ylim=" & txt_ylim.Text
            End If
        End If

        If txt_subset.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "subset=" & txt_subset.Text
            Else
                tmp += ", subset=" & txt_subset.Text
            End If
        End If

        ' Worked example: x "a", y "b" and bw "0.5" give "(a, b, bw=0.5)"; with every field empty
        ' and plot at index 0 the result is "()".
        Me.ReturnCode = tmp & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
