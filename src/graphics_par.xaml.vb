' A modal WPF dialog that turns its text boxes and combo boxes into one R-style argument list for
' the graphics parameter function par, such as "(ann=TRUE, cex=1.5)". Button2_Click (also reached
' by Enter) reads every control in a fixed order and builds the string. It stores the string in
' ReturnCode and raises isApply before closing, so the caller reads both fields after the window
' shuts. Cancel and Escape close without touching either field. F1 asks the main window's help
' object for the par page, and the Loaded handler caps the window height once.
Imports System.Windows

Public Class graphics_par
    ''' <summary>
    ''' Stays False unless Button2_Click ran to its end. A caller should test it before using
    ''' ReturnCode, because Escape, Button1 and the window's close box all leave it False.
    ''' </summary>
    Public isApply As Boolean = False
    ''' <summary>
    ''' Set only by Button2_Click, to the parenthesised argument text. It has no initializer, so it
    ''' stays Nothing if the dialog is cancelled. When nothing is filled in it is "()".
    ''' </summary>
    Public ReturnCode As String
    ''' <summary>
    ''' Guards my_Loaded so the height cap runs only on the first Loaded event. Later Loaded events
    ''' then leave any size the user chose alone.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Handles KeyUp for the whole window, so the keys work whichever control has focus. Acting on
    ''' key release rather than press keeps a held Enter from applying more than once before the
    ''' window closes.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            ' Escape behaves like Button1: it closes without setting isApply, so the caller sees a
            ' cancel.
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter runs the apply path directly. Passing Nothing for sender and e is harmless
            ' because Button2_Click never reads either argument.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Application.Current.MainWindow is typed as Window and is converted to MainWindow
            ' here. The call relies on the application's main window really being a MainWindow,
            ' whose myRHelp shows help for function "par" in package "graphics".
            Dim tmp As MainWindow = Application.Current.MainWindow
            tmp.myRHelp.GetFunctionHelpOut("graphics", "par")
        End If
    End Sub

    ''' <summary>
    ''' Runs after layout, when ActualHeight reflects the size the content asked for. That is why
    ''' the height check happens here and not in the constructor.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Only a window whose content pushed it taller than 500 device-independent units is
            ' trimmed. A window at 420, for example, keeps sizing to its content.
            If Me.ActualHeight > 500 Then
                ' SizeToContent is switched to Manual before Height is set so that the explicit
                ' 500 is kept rather than recomputed from the content.
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            ' Cleared inside the outer If so that the cap is attempted only once, whether or not
            ' it applied.
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Cancel button: it closes and leaves isApply False and ReturnCode unchanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Builds the argument list one parameter at a time, in the order of the blocks below, and that
    ''' order becomes the order of the arguments in ReturnCode. Text boxes are skipped when empty.
    ''' Combo boxes are skipped when SelectedIndex is 0 (the default entry) or -1 (nothing
    ''' selected), since both fail the &gt; 0 test. Text is copied as typed with no validation,
    ''' quoting or trimming.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Starts with the opening parenthesis so that every later block can use graphcode.Length =
        ' 1 to mean "no argument written yet". Every branch appends at least one character after
        ' "(", so the length stays 1 only until the first argument lands.
        Dim graphcode As String = "("

        ' adj is the first block, so graphcode is still "(" here and no comma test is needed. With
        ' "0.5" typed, graphcode becomes "(adj=0.5".
        If txt_adj.Text <> ""
            graphcode &= "adj=" & txt_adj.Text
        End If
        ' Index 1 writes FALSE and index 2 writes TRUE, as R logical literals. Any index above 2
        ' passes the outer test but matches no branch, so nothing is appended.
        If cb_ann.SelectedIndex > 0
            ' This Length = 1 test decides whether a leading ", " is needed. Every later block
            ' repeats the same two-branch pattern, so an argument that comes first is written
            ' without a comma and any other argument gets one.
            If graphcode.Length = 1
                If cb_ann.SelectedIndex = 1
                    graphcode &= "ann=FALSE"
                ElseIf cb_ann.SelectedIndex = 2
                    graphcode &= "ann=TRUE"
                End If
            Else
                If cb_ann.SelectedIndex = 1
                    graphcode &= ", ann=FALSE"
                ElseIf cb_ann.SelectedIndex = 2
                    graphcode &= ", ann=TRUE"
                End If
            End If
        End If
        ' Same FALSE/TRUE mapping as ann. With adj empty and ann at index 2, choosing index 1 here
        ' gives "(ann=TRUE, ask=FALSE".
        If cb_ask.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_ask.SelectedIndex = 1
                    graphcode &= "ask=FALSE"
                ElseIf cb_ask.SelectedIndex = 2
                    graphcode &= "ask=TRUE"
                End If
            Else
                If cb_ask.SelectedIndex = 1
                    graphcode &= ", ask=FALSE"
                ElseIf cb_ask.SelectedIndex = 2
                    graphcode &= ", ask=TRUE"
                End If
            End If
        End If
        ' The colour text goes in unquoted, so a colour name must be typed with its own quotes
        ' (for example "white" in quotes). A number or an R expression can be typed bare.
        If txt_bg.Text <> ""
            If graphcode.Length = 1
                graphcode &= "bg=" & txt_bg.Text
            Else
                graphcode &= ", bg=" & txt_bg.Text
            End If
        End If
        ' Indexes 1 to 7 map to the box-type letters o, l, 7, c, u, ] and n. Chr(34) is the double
        ' quote, so the letter reaches the output as a quoted string such as "o".
        If cb_bty.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_bty.SelectedIndex = 1
                    graphcode &= "bty =" & Chr(34) & "o" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 2
                    graphcode &= "bty =" & Chr(34) & "l" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 3
                    graphcode &= "bty =" & Chr(34) & "7" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 4
                    graphcode &= "bty =" & Chr(34) & "c" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 5
                    graphcode &= "bty =" & Chr(34) & "u" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 6
                    graphcode &= "bty =" & Chr(34) & "]" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 7
                    graphcode &= "bty =" & Chr(34) & "n" & Chr(34)
                End If
            Else
                If cb_bty.SelectedIndex = 1
                    graphcode &= ", bty =" & Chr(34) & "o" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 2
                    graphcode &= ", bty =" & Chr(34) & "l" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 3
                    graphcode &= ", bty =" & Chr(34) & "7" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 4
                    graphcode &= ", bty =" & Chr(34) & "c" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 5
                    graphcode &= ", bty =" & Chr(34) & "u" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 6
                    graphcode &= ", bty =" & Chr(34) & "]" & Chr(34)
                ElseIf cb_bty.SelectedIndex = 7
                    graphcode &= ", bty =" & Chr(34) & "n" & Chr(34)
                End If
            End If
        End If
        ' Numeric text is pasted as typed: "1.5" gives cex=1.5. A value that is not a number is
        ' still accepted here and is only caught when the caller's string is evaluated.
        If txt_cex.Text <> ""
            If graphcode.Length = 1
                graphcode &= "cex=" & txt_cex.Text
            Else
                graphcode &= ", cex=" & txt_cex.Text
            End If
        End If
        ' The four cex.* blocks that follow each check only their own box, so any subset of axis,
        ' label, main and sub scaling can be sent.
        If txt_cex_axis.Text <> ""
            If graphcode.Length = 1
                graphcode &= "cex.axis=" & txt_cex_axis.Text
            Else
                graphcode &= ", cex.axis=" & txt_cex_axis.Text
            End If
        End If
        If txt_cex_lab.Text <> ""
            If graphcode.Length = 1
                graphcode &= "cex.lab=" & txt_cex_lab.Text
            Else
                graphcode &= ", cex.lab=" & txt_cex_lab.Text
            End If
        End If
        If txt_cex_main.Text <> ""
            If graphcode.Length = 1
                graphcode &= "cex.main=" & txt_cex_main.Text
            Else
                graphcode &= ", cex.main=" & txt_cex_main.Text
            End If
        End If
        If txt_cex_sub.Text <> ""
            If graphcode.Length = 1
                graphcode &= "cex.sub=" & txt_cex_sub.Text
            Else
                graphcode &= ", cex.sub=" & txt_cex_sub.Text
            End If
        End If
        ' Like bg, the col text is inserted raw. A vector can also be typed, such as
        ' c("red","blue"), because nothing here splits or escapes commas.
        If txt_col.Text <> ""
            If graphcode.Length = 1
                graphcode &= "col=" & txt_col.Text
            Else
                graphcode &= ", col=" & txt_col.Text
            End If
        End If
        ' The col.* boxes for axis, lab, main and sub follow the same raw-text rule as col.
        If txt_col_axis.Text <> ""
            If graphcode.Length = 1
                graphcode &= "col.axis=" & txt_col_axis.Text
            Else
                graphcode &= ", col.axis=" & txt_col_axis.Text
            End If
        End If
        If txt_col_lab.Text <> ""
            If graphcode.Length = 1
                graphcode &= "col.lab=" & txt_col_lab.Text
            Else
                graphcode &= ", col.lab=" & txt_col_lab.Text
            End If
        End If
        If txt_col_main.Text <> ""
            If graphcode.Length = 1
                graphcode &= "col.main=" & txt_col_main.Text
            Else
                graphcode &= ", col.main=" & txt_col_main.Text
            End If
        End If
        If txt_col_sub.Text <> ""
            If graphcode.Length = 1
                graphcode &= "col.sub=" & txt_col_sub.Text
            Else
                graphcode &= ", col.sub=" & txt_col_sub.Text
            End If
        End If
        ' crt and err are plain numeric text boxes with no range check.
        If txt_crt.Text <> ""
            If graphcode.Length = 1
                graphcode &= "crt=" & txt_crt.Text
            Else
                graphcode &= ", crt=" & txt_crt.Text
            End If
        End If
        If txt_err.Text <> ""
            If graphcode.Length = 1
                graphcode &= "err=" & txt_err.Text
            Else
                graphcode &= ", err=" & txt_err.Text
            End If
        End If
        ' The font family is a string parameter, so the user must include quotes, for example
        ' "serif" in quotes. Without them the text becomes a bare R name.
        If txt_family.Text <> ""
            If graphcode.Length = 1
                graphcode &= "family=" & txt_family.Text
            Else
                graphcode &= ", family=" & txt_family.Text
            End If
        End If
        If txt_fg.Text <> ""
            If graphcode.Length = 1
                graphcode &= "fg=" & txt_fg.Text
            Else
                graphcode &= ", fg=" & txt_fg.Text
            End If
        End If
        ' fig, fin and the margin or layout boxes further down take vectors, so the user is
        ' expected to type a full c(...) expression, for example c(0, 1, 0, 1).
        If txt_fig.Text <> ""
            If graphcode.Length = 1
                graphcode &= "fig=" & txt_fig.Text
            Else
                graphcode &= ", fig=" & txt_fig.Text
            End If
        End If
        If txt_fin.Text <> ""
            If graphcode.Length = 1
                graphcode &= "fin=" & txt_fin.Text
            Else
                graphcode &= ", fin=" & txt_fin.Text
            End If
        End If
        ' For the font combos the selected index is used directly as the font number, so index 3
        ' writes font=3. Indexes 1 to 5 are handled and higher ones append nothing.
        If cb_font.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_font.SelectedIndex = 1
                    graphcode &= "font=" & 1
                ElseIf cb_font.SelectedIndex = 2
                    graphcode &= "font=" & 2
                ElseIf cb_font.SelectedIndex = 3
                    graphcode &= "font=" & 3
                ElseIf cb_font.SelectedIndex = 4
                    graphcode &= "font=" & 4
                ElseIf cb_font.SelectedIndex = 5
                    graphcode &= "font=" & 5
                End If
            Else
                If cb_font.SelectedIndex = 1
                    graphcode &= ", font=" & 1
                ElseIf cb_font.SelectedIndex = 2
                    graphcode &= ", font=" & 2
                ElseIf cb_font.SelectedIndex = 3
                    graphcode &= ", font=" & 3
                ElseIf cb_font.SelectedIndex = 4
                    graphcode &= ", font=" & 4
                ElseIf cb_font.SelectedIndex = 5
                    graphcode &= ", font=" & 5
                End If
            End If
        End If
        ' Same index-equals-value mapping as font, applied to the axis annotation font.
        If cb_font_axis.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_font_axis.SelectedIndex = 1
                    graphcode &= "font.axis=" & 1
                ElseIf cb_font_axis.SelectedIndex = 2
                    graphcode &= "font.axis=" & 2
                ElseIf cb_font_axis.SelectedIndex = 3
                    graphcode &= "font.axis=" & 3
                ElseIf cb_font_axis.SelectedIndex = 4
                    graphcode &= "font.axis=" & 4
                ElseIf cb_font_axis.SelectedIndex = 5
                    graphcode &= "font.axis=" & 5
                End If
            Else
                If cb_font_axis.SelectedIndex = 1
                    graphcode &= ", font.axis=" & 1
                ElseIf cb_font_axis.SelectedIndex = 2
                    graphcode &= ", font.axis=" & 2
                ElseIf cb_font_axis.SelectedIndex = 3
                    graphcode &= ", font.axis=" & 3
                ElseIf cb_font_axis.SelectedIndex = 4
                    graphcode &= ", font.axis=" & 4
                ElseIf cb_font_axis.SelectedIndex = 5
                    graphcode &= ", font.axis=" & 5
                End If
            End If
        End If
        ' Label font, with the same 1 to 5 mapping.
        If cb_font_lab.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_font_lab.SelectedIndex = 1
                    graphcode &= "font.lab=" & 1
                ElseIf cb_font_lab.SelectedIndex = 2
                    graphcode &= "font.lab=" & 2
                ElseIf cb_font_lab.SelectedIndex = 3
                    graphcode &= "font.lab=" & 3
                ElseIf cb_font_lab.SelectedIndex = 4
                    graphcode &= "font.lab=" & 4
                ElseIf cb_font_lab.SelectedIndex = 5
                    graphcode &= "font.lab=" & 5
                End If
            Else
                If cb_font_lab.SelectedIndex = 1
                    graphcode &= ", font.lab=" & 1
                ElseIf cb_font_lab.SelectedIndex = 2
                    graphcode &= ", font.lab=" & 2
                ElseIf cb_font_lab.SelectedIndex = 3
                    graphcode &= ", font.lab=" & 3
                ElseIf cb_font_lab.SelectedIndex = 4
                    graphcode &= ", font.lab=" & 4
                ElseIf cb_font_lab.SelectedIndex = 5
                    graphcode &= ", font.lab=" & 5
                End If
            End If
        End If
        ' Main-title font, with the same 1 to 5 mapping.
        If cb_font_main.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_font_main.SelectedIndex = 1
                    graphcode &= "font.main=" & 1
                ElseIf cb_font_main.SelectedIndex = 2
                    graphcode &= "font.main=" & 2
                ElseIf cb_font_main.SelectedIndex = 3
                    graphcode &= "font.main=" & 3
                ElseIf cb_font_main.SelectedIndex = 4
                    graphcode &= "font.main=" & 4
                ElseIf cb_font_main.SelectedIndex = 5
                    graphcode &= "font.main=" & 5
                End If
            Else
                If cb_font_main.SelectedIndex = 1
                    graphcode &= ", font.main=" & 1
                ElseIf cb_font_main.SelectedIndex = 2
                    graphcode &= ", font.main=" & 2
                ElseIf cb_font_main.SelectedIndex = 3
                    graphcode &= ", font.main=" & 3
                ElseIf cb_font_main.SelectedIndex = 4
                    graphcode &= ", font.main=" & 4
                ElseIf cb_font_main.SelectedIndex = 5
                    graphcode &= ", font.main=" & 5
                End If
            End If
        End If
        ' Sub-title font, with the same 1 to 5 mapping.
        If cb_font_sub.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_font_sub.SelectedIndex = 1
                    graphcode &= "font.sub=" & 1
                ElseIf cb_font_sub.SelectedIndex = 2
                    graphcode &= "font.sub=" & 2
                ElseIf cb_font_sub.SelectedIndex = 3
                    graphcode &= "font.sub=" & 3
                ElseIf cb_font_sub.SelectedIndex = 4
                    graphcode &= "font.sub=" & 4
                ElseIf cb_font_sub.SelectedIndex = 5
                    graphcode &= "font.sub=" & 5
                End If
            Else
                If cb_font_sub.SelectedIndex = 1
                    graphcode &= ", font.sub=" & 1
                ElseIf cb_font_sub.SelectedIndex = 2
                    graphcode &= ", font.sub=" & 2
                ElseIf cb_font_sub.SelectedIndex = 3
                    graphcode &= ", font.sub=" & 3
                ElseIf cb_font_sub.SelectedIndex = 4
                    graphcode &= ", font.sub=" & 4
                ElseIf cb_font_sub.SelectedIndex = 5
                    graphcode &= ", font.sub=" & 5
                End If
            End If
        End If
        ' lab is raw text and normally a three-number c(...) vector.
        If txt_lab.Text <> ""
            If graphcode.Length = 1
                graphcode &= "lab=" & txt_lab.Text
            Else
                graphcode &= ", lab=" & txt_lab.Text
            End If
        End If
        ' Here the written value is the index minus one, because las starts at 0. Index 1 writes
        ' las=0 and index 4 writes las=3.
        If cb_las.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_las.SelectedIndex = 1
                    graphcode &= "las=" & 0
                ElseIf cb_las.SelectedIndex = 2
                    graphcode &= "las=" & 1
                ElseIf cb_las.SelectedIndex = 3
                    graphcode &= "las=" & 2
                ElseIf cb_las.SelectedIndex = 4
                    graphcode &= "las=" & 3
                End If
            Else
                If cb_las.SelectedIndex = 1
                    graphcode &= ", las=" & 0
                ElseIf cb_las.SelectedIndex = 2
                    graphcode &= ", las=" & 1
                ElseIf cb_las.SelectedIndex = 3
                    graphcode &= ", las=" & 2
                ElseIf cb_las.SelectedIndex = 4
                    graphcode &= ", las=" & 3
                End If
            End If
        End If
        ' Also offset by one: indexes 1 to 3 write lend=0, 1 and 2.
        If cb_lend.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_lend.SelectedIndex = 1
                    graphcode &= "lend=" & 0
                ElseIf cb_lend.SelectedIndex = 2
                    graphcode &= "lend=" & 1
                ElseIf cb_lend.SelectedIndex = 3
                    graphcode &= "lend=" & 2
                End If
            Else
                If cb_lend.SelectedIndex = 1
                    graphcode &= ", lend=" & 0
                ElseIf cb_lend.SelectedIndex = 2
                    graphcode &= ", lend=" & 1
                ElseIf cb_lend.SelectedIndex = 3
                    graphcode &= ", lend=" & 2
                End If
            End If
        End If
        ' lheight is a plain numeric text box.
        If txt_lheight.Text <> ""
            If graphcode.Length = 1
                graphcode &= "lheight=" & txt_lheight.Text
            Else
                graphcode &= ", lheight=" & txt_lheight.Text
            End If
        End If
        ' Offset by one like lend: indexes 1 to 3 write ljoin=0, 1 and 2.
        If cb_ljoin.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_ljoin.SelectedIndex = 1
                    graphcode &= "ljoin=" & 0
                ElseIf cb_ljoin.SelectedIndex = 2
                    graphcode &= "ljoin=" & 1
                ElseIf cb_ljoin.SelectedIndex = 3
                    graphcode &= "ljoin=" & 2
                End If
            Else
                If cb_ljoin.SelectedIndex = 1
                    graphcode &= ", ljoin=" & 0
                ElseIf cb_ljoin.SelectedIndex = 2
                    graphcode &= ", ljoin=" & 1
                ElseIf cb_ljoin.SelectedIndex = 3
                    graphcode &= ", ljoin=" & 2
                End If
            End If
        End If
        ' lmitre text is written unchecked.
        If txt_lmitre.Text <> ""
            If graphcode.Length = 1
                graphcode &= "lmitre=" & txt_lmitre.Text
            Else
                graphcode &= ", lmitre=" & txt_lmitre.Text
            End If
        End If
        ' Offset by one across seven entries: index 1 writes lty=0 and index 7 writes lty=6. A
        ' named or hex line type cannot be chosen here, only these integers.
        If cb_lty.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_lty.SelectedIndex = 1
                    graphcode &= "lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2
                    graphcode &= "lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3
                    graphcode &= "lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4
                    graphcode &= "lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5
                    graphcode &= "lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6
                    graphcode &= "lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7
                    graphcode &= "lty=" & 6
                End If
            Else
                If cb_lty.SelectedIndex = 1
                    graphcode &= ", lty=" & 0
                ElseIf cb_lty.SelectedIndex = 2
                    graphcode &= ", lty=" & 1
                ElseIf cb_lty.SelectedIndex = 3
                    graphcode &= ", lty=" & 2
                ElseIf cb_lty.SelectedIndex = 4
                    graphcode &= ", lty=" & 3
                ElseIf cb_lty.SelectedIndex = 5
                    graphcode &= ", lty=" & 4
                ElseIf cb_lty.SelectedIndex = 6
                    graphcode &= ", lty=" & 5
                ElseIf cb_lty.SelectedIndex = 7
                    graphcode &= ", lty=" & 6
                End If
            End If
        End If
        ' lwd is plain numeric text.
        If txt_lwd.Text <> ""
            If graphcode.Length = 1
                graphcode &= "lwd=" & txt_lwd.Text
            Else
                graphcode &= ", lwd=" & txt_lwd.Text
            End If
        End If
        ' mai and mar are separate boxes. If both are filled, both arguments are written, mai
        ' first.
        If txt_mai.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mai=" & txt_mai.Text
            Else
                graphcode &= ", mai=" & txt_mai.Text
            End If
        End If
        If txt_mar.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mar=" & txt_mar.Text
            Else
                graphcode &= ", mar=" & txt_mar.Text
            End If
        End If
        If txt_mex.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mex=" & txt_mex.Text
            Else
                graphcode &= ", mex=" & txt_mex.Text
            End If
        End If
        ' mfcol is written before mfrow, so if both are filled the mfrow argument comes later in
        ' the list.
        If txt_mfcol.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mfcol=" & txt_mfcol.Text
            Else
                graphcode &= ", mfcol=" & txt_mfcol.Text
            End If
        End If
        If txt_mfrow.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mfrow=" & txt_mfrow.Text
            Else
                graphcode &= ", mfrow=" & txt_mfrow.Text
            End If
        End If
        ' mfg, mgp and mkh are raw text boxes like the others.
        If txt_mfg.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mfg=" & txt_mfg.Text
            Else
                graphcode &= ", mfg=" & txt_mfg.Text
            End If
        End If
        If txt_mgp.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mgp=" & txt_mgp.Text
            Else
                graphcode &= ", mgp=" & txt_mgp.Text
            End If
        End If
        If txt_mkh.Text <> ""
            If graphcode.Length = 1
                graphcode &= "mkh=" & txt_mkh.Text
            Else
                graphcode &= ", mkh=" & txt_mkh.Text
            End If
        End If
        ' Same FALSE/TRUE mapping as ann and ask.
        If cb_new.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_new.SelectedIndex = 1
                    graphcode &= "new=FALSE"
                ElseIf cb_new.SelectedIndex = 2
                    graphcode &= "new=TRUE"
                End If
            Else
                If cb_new.SelectedIndex = 1
                    graphcode &= ", new=FALSE"
                ElseIf cb_new.SelectedIndex = 2
                    graphcode &= ", new=TRUE"
                End If
            End If
        End If
        ' The outer-margin boxes oma, omd and omi are each written independently in that order.
        If txt_oma.Text <> ""
            If graphcode.Length = 1
                graphcode &= "oma=" & txt_oma.Text
            Else
                graphcode &= ", oma=" & txt_oma.Text
            End If
        End If
        If txt_omd.Text <> ""
            If graphcode.Length = 1
                graphcode &= "omd=" & txt_omd.Text
            Else
                graphcode &= ", omd=" & txt_omd.Text
            End If
        End If
        If txt_omi.Text <> ""
            If graphcode.Length = 1
                graphcode &= "omi=" & txt_omi.Text
            Else
                graphcode &= ", omi=" & txt_omi.Text
            End If
        End If
        ' pch is raw text, so a symbol number goes in bare and a character symbol needs its own
        ' quotes.
        If txt_pch.Text <> ""
            If graphcode.Length = 1
                graphcode &= "pch=" & txt_pch.Text
            Else
                graphcode &= ", pch=" & txt_pch.Text
            End If
        End If
        ' pin, plt and ps are unchecked text boxes.
        If txt_pin.Text <> ""
            If graphcode.Length = 1
                graphcode &= "pin=" & txt_pin.Text
            Else
                graphcode &= ", pin=" & txt_pin.Text
            End If
        End If
        If txt_plt.Text <> ""
            If graphcode.Length = 1
                graphcode &= "plt=" & txt_plt.Text
            Else
                graphcode &= ", plt=" & txt_plt.Text
            End If
        End If
        If txt_ps.Text <> ""
            If graphcode.Length = 1
                graphcode &= "ps=" & txt_ps.Text
            Else
                graphcode &= ", ps=" & txt_ps.Text
            End If
        End If
        ' Index 1 writes "s" and index 2 writes "m", both wrapped in double quotes through
        ' Chr(34).
        If cb_pty.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_pty.SelectedIndex = 1
                    graphcode &= "pty=" & Chr(34) & "s" & Chr(34)
                ElseIf cb_pty.SelectedIndex = 2
                    graphcode &= "pty=" & Chr(34) & "m" & Chr(34)
                End If
            Else
                If cb_pty.SelectedIndex = 1
                    graphcode &= ", pty=" & Chr(34) & "s" & Chr(34)
                ElseIf cb_pty.SelectedIndex = 2
                    graphcode &= ", pty=" & Chr(34) & "m" & Chr(34)
                End If
            End If
        End If
        ' smo, srt, tck and tcl are plain numeric text.
        If txt_smo.Text <> ""
            If graphcode.Length = 1
                graphcode &= "smo=" & txt_smo.Text
            Else
                graphcode &= ", smo=" & txt_smo.Text
            End If
        End If
        If txt_srt.Text <> ""
            If graphcode.Length = 1
                graphcode &= "srt=" & txt_srt.Text
            Else
                graphcode &= ", srt=" & txt_srt.Text
            End If
        End If
        If txt_tck.Text <> ""
            If graphcode.Length = 1
                graphcode &= "tck=" & txt_tck.Text
            Else
                graphcode &= ", tck=" & txt_tck.Text
            End If
        End If
        If txt_tcl.Text <> ""
            If graphcode.Length = 1
                graphcode &= "tcl=" & txt_tcl.Text
            Else
                graphcode &= ", tcl=" & txt_tcl.Text
            End If
        End If
        ' usr is raw text, normally a four-number c(...) vector.
        If txt_usr.Text <> ""
            If graphcode.Length = 1
                graphcode &= "usr=" & txt_usr.Text
            Else
                graphcode &= ", usr=" & txt_usr.Text
            End If
        End If
        ' xaxp is raw text.
        If txt_xaxp.Text <> ""
            If graphcode.Length = 1
                graphcode &= "xaxp=" & txt_xaxp.Text
            Else
                graphcode &= ", xaxp=" & txt_xaxp.Text
            End If
        End If
        ' Indexes 1 to 5 map to the quoted style letters r, i, s, e and d, for example index 2
        ' gives xaxs="i".
        If cb_xaxs.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_xaxs.SelectedIndex = 1
                    graphcode &= "xaxs=" & Chr(34) & "r" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 2
                    graphcode &= "xaxs=" & Chr(34) & "i" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 3
                    graphcode &= "xaxs=" & Chr(34) & "s" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 4
                    graphcode &= "xaxs=" & Chr(34) & "e" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 5
                    graphcode &= "xaxs=" & Chr(34) & "d" & Chr(34)
                End If
            Else
                If cb_xaxs.SelectedIndex = 1
                    graphcode &= ", xaxs=" & Chr(34) & "r" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 2
                    graphcode &= ", xaxs=" & Chr(34) & "i" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 3
                    graphcode &= ", xaxs=" & Chr(34) & "s" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 4
                    graphcode &= ", xaxs=" & Chr(34) & "e" & Chr(34)
                ElseIf cb_xaxs.SelectedIndex = 5
                    graphcode &= ", xaxs=" & Chr(34) & "d" & Chr(34)
                End If
            End If
        End If
        ' Unlike xaxs, the axis type is a text box, so the user must type the quotes, for example
        ' "n" in quotes.
        If txt_xaxt.Text <> ""
            If graphcode.Length = 1
                graphcode &= "xaxt=" & txt_xaxt.Text
            Else
                graphcode &= ", xaxt=" & txt_xaxt.Text
            End If
        End If
        ' Same FALSE/TRUE mapping as the other logical combos.
        If cb_xlog.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_xlog.SelectedIndex = 1
                    graphcode &= "xlog=FALSE"
                ElseIf cb_xlog.SelectedIndex = 2
                    graphcode &= "xlog=TRUE"
                End If
            Else
                If cb_xlog.SelectedIndex = 1
                    graphcode &= ", xlog=FALSE"
                ElseIf cb_xlog.SelectedIndex = 2
                    graphcode &= ", xlog=TRUE"
                End If
            End If
        End If
        ' This is the only combo with a third logical state: index 3 writes the R missing value NA
        ' rather than TRUE or FALSE.
        If cb_xpd.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_xpd.SelectedIndex = 1
                    graphcode &= "xpd=FALSE"
                ElseIf cb_xpd.SelectedIndex = 2
                    graphcode &= "xpd=TRUE"
                ElseIf cb_xpd.SelectedIndex = 3
                    graphcode &= "xpd=NA"
                End If
            Else
                If cb_xpd.SelectedIndex = 1
                    graphcode &= ", xpd=FALSE"
                ElseIf cb_xpd.SelectedIndex = 2
                    graphcode &= ", xpd=TRUE"
                ElseIf cb_xpd.SelectedIndex = 3
                    graphcode &= ", xpd=NA"
                End If
            End If
        End If
        ' yaxp is raw text.
        If txt_yaxp.Text <> ""
            If graphcode.Length = 1
                graphcode &= "yaxp=" & txt_yaxp.Text
            Else
                graphcode &= ", yaxp=" & txt_yaxp.Text
            End If
        End If
        ' Same r, i, s, e, d mapping as xaxs.
        If cb_yaxs.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_yaxs.SelectedIndex = 1
                    graphcode &= "yaxs=" & Chr(34) & "r" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 2
                    graphcode &= "yaxs=" & Chr(34) & "i" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 3
                    graphcode &= "yaxs=" & Chr(34) & "s" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 4
                    graphcode &= "yaxs=" & Chr(34) & "e" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 5
                    graphcode &= "yaxs=" & Chr(34) & "d" & Chr(34)
                End If
            Else
                If cb_yaxs.SelectedIndex = 1
                    graphcode &= ", yaxs=" & Chr(34) & "r" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 2
                    graphcode &= ", yaxs=" & Chr(34) & "i" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 3
                    graphcode &= ", yaxs=" & Chr(34) & "s" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 4
                    graphcode &= ", yaxs=" & Chr(34) & "e" & Chr(34)
                ElseIf cb_yaxs.SelectedIndex = 5
                    graphcode &= ", yaxs=" & Chr(34) & "d" & Chr(34)
                End If
            End If
        End If
        ' Text box like xaxt, so quotes must be typed by the user.
        If txt_yaxt.Text <> ""
            If graphcode.Length = 1
                graphcode &= "yaxt=" & txt_yaxt.Text
            Else
                graphcode &= ", yaxt=" & txt_yaxt.Text
            End If
        End If
        ' ylbias is plain numeric text.
        If txt_ylbias.Text <> ""
            If graphcode.Length = 1
                graphcode &= "ylbias=" & txt_ylbias.Text
            Else
                graphcode &= ", ylbias=" & txt_ylbias.Text
            End If
        End If
        ' Last block, using the same FALSE/TRUE mapping as xlog.
        If cb_ylog.SelectedIndex > 0
            If graphcode.Length = 1
                If cb_ylog.SelectedIndex = 1
                    graphcode &= "ylog=FALSE"
                ElseIf cb_ylog.SelectedIndex = 2
                    graphcode &= "ylog=TRUE"
                End If
            Else
                If cb_ylog.SelectedIndex = 1
                    graphcode &= ", ylog=FALSE"
                ElseIf cb_ylog.SelectedIndex = 2
                    graphcode &= ", ylog=TRUE"
                End If
            End If
        End If

        ' Closes the parenthesis. With every control empty the result is "()". With only ann=TRUE
        ' and cex=1.5 set, the result is "(ann=TRUE, cex=1.5)".
        ReturnCode = graphcode & ")"
        ' Set before Close so that the value is already visible to the code that opened the dialog
        ' when the window returns.
        isApply = True
        ' Closing ends the apply path. The same Close is used by Cancel and Escape, so isApply is
        ' the only signal that tells the two outcomes apart.
        Close()
    End Sub

End Class
