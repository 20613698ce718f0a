Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Shapes
''' <summary>
''' Dialog that turns the filled boxes into trellis.par.set R lines. The caller reads IsApply and
''' ReturnCode after the window closes; no R code is run from this class.
''' </summary>
Public Class lattice_trellis_par_set
    ''' <summary>
    ''' Stays False unless the OK path runs. Escape, Cancel and the window's own close button all
    ''' leave it False and leave ReturnCode unchanged.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the generated R lines only after OK. It is "" until then, and also "" after OK when no
    ''' box was filled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Read and changed only in my_Loaded. It starts True for each new dialog object, and once
    ''' my_Loaded has made its height check it stays False for the rest of that object's life.
    ''' </summary>
    Private FirstLoad As Boolean = True

    ''' <summary>
    ''' Handled on the window, so keys released inside any text box bubble up here too. Enter in a
    ''' box therefore applies the whole dialog at once. Because this is KeyUp, the action follows
    ''' the key's release, not its press.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' The three keys are tested in this order and only one branch runs per release. Any other
        ' key, such as Tab or a letter, falls through with nothing done. e.Handled is never set
        ' here, so this method does not mark the event as handled.
        If e.Key = Key.Escape Then
            ' Closing here skips Button2_Click entirely, so text typed in the boxes is dropped
            ' rather than turned into R code.
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Button2_Click never reads sender or e, which is why it can be called with Nothing
            ' for both.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' DirectCast throws InvalidCastException if the application's main window is not a
            ' MainWindow, so F1 works only inside that host.
            Dim f = DirectCast(Application.Current.MainWindow, MainWindow)
            ' Only the two fixed strings "lattice" and "trellis.par.set" are passed. The help path
            ' reads no box and changes neither public field, and the dialog stays open afterwards.
            f.myRHelp.GetFunctionHelpOut("lattice", "trellis.par.set")
        End If
    End Sub

    ''' <summary>
    ''' Caps the first height. The XAML sets SizeToContent to Height, which would make the window as
    ''' tall as all its groups. Past 500, the window is fixed at 500 and the ScrollViewer scrolls
    ''' the rest.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Loaded can be raised more than once for the same window. The flag limits the cap to the
        ' first time, so a later Loaded does not reset a height the user has changed since.
        If FirstLoad Then
            ' At Loaded, ActualHeight is the height SizeToContent produced. Groups needing 820
            ' units give 820, which is capped to 500. A 430-unit layout keeps its own height, and
            ' exactly 500 is left alone because the test is strictly greater than.
            If Me.ActualHeight > 500 Then
                ' Switched to Manual before Height is set, so the fixed value is used instead of
                ' the content height.
                Me.SizeToContent = Windows.SizeToContent.Manual
                ' Height is in WPF device-independent units, so the cap is 500 of those units
                ' whatever the display scaling is.
                Me.Height = 500
            End If

            ' Cleared outside the inner If, so the check runs only once even when the first height
            ' was 500 or less. If the content grows later, a second Loaded does not cap it.
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Only closes, so IsApply and ReturnCode keep the values they already had.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Neither button assigns DialogResult, so the outcome reaches the caller only through
        ' IsApply and ReturnCode.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds one trellis.par.set call for each non-empty box, in the fixed order of the checks
    ''' below, and returns the lines through ReturnCode. Box text goes into the R code exactly as
    ''' typed, so a colour must carry its own R quotes. Typing "grey90" with the quotes in the
    ''' background col box gives trellis.par.set("background", list(col="grey90")). Typing grey90
    ''' without quotes makes R read it as a variable name.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Starts from "" on every call, so the output never carries lines from an earlier run. The
        ' public ReturnCode is written once, at the end, and never line by line while the checks
        ' run.
        Dim R_Code As String = ""

        ' Only an exactly empty box is skipped; a box holding only spaces still emits its line,
        ' with nothing after the equals sign. Each box gets its own call even when several boxes
        ' belong to the same setting. Filling background alpha and col therefore gives two
        ' separate trellis.par.set lines, not one list with both entries.
        If Not txt_fontsize_text.Text = "" Then
            ' The separator is added only when R_Code already holds something, so the result never
            ' starts or ends with a line break. With text 12 and points 8, the result is two lines
            ' with the text line first. With every box empty, it stays "".
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The literal doubles each quote mark because that is how VB writes a quote inside a
            ' string. With 12 typed, the emitted text is trellis.par.set("fontsize",
            ' list(text=12)).
            R_Code &= "trellis.par.set(""fontsize"", list(text=" & txt_fontsize_text.Text & "))"
        End If

        If Not txt_fontsize_points.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' With only this box filled, for example with 8, R_Code is still "" at the length
            ' check. No line break is added, and ReturnCode is exactly trellis.par.set("fontsize",
            ' list(points=8)).
            R_Code &= "trellis.par.set(""fontsize"", list(points=" & txt_fontsize_points.Text & "))"
        End If

        If Not txt_background_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Alpha text such as 0.5 is copied character for character. Nothing checks that it is
            ' a number or in any range, so list(alpha=0.5) and list(alpha=abc) are emitted alike.
            R_Code &= "trellis.par.set(""background"", list(alpha=" & txt_background_alpha.Text & "))"
        End If

        If Not txt_background_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' vbNewLine is a carriage return followed by a line feed. When two boxes are filled,
            ' that two-character pair separates their lines, so a caller that splits the result
            ' must split on both characters.
            R_Code &= "trellis.par.set(""background"", list(col=" & txt_background_col.Text & "))"
        End If

        If Not txt_panel__background_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The box txt_panel__background_col feeds the panel.background setting. The double
            ' underscore marks where the dot falls in that setting name.
            R_Code &= "trellis.par.set(""panel.background"", list(col=" & txt_panel__background_col.Text & "))"
        End If

        If Not txt_clip_panel.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A quoted "off" typed here becomes trellis.par.set("clip", list(panel="off")). Typed
            ' without quotes, off reaches R as a bare name.
            R_Code &= "trellis.par.set(""clip"", list(panel=" & txt_clip_panel.Text & "))"
        End If

        If Not txt_clip_strip.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' When both clip boxes are filled, the result holds two clip lines, panel first and
            ' then strip, with exactly one line break between them.
            R_Code &= "trellis.par.set(""clip"", list(strip=" & txt_clip_strip.Text & "))"
        End If

        ' Box names write the dot of a setting as a double underscore, as in txt_add__line_col for
        ' add.line col. The emitted R name comes from the string literal on each line, not from
        ' the box name, so renaming a box changes nothing in the output.
        If Not txt_add__line_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The add.line group is checked as alpha, col, lty, lwd. This order in the code, and
            ' not the order the boxes were typed in, decides the order of the output lines.
            R_Code &= "trellis.par.set(""add.line"", list(alpha=" & txt_add__line_alpha.Text & "))"
        End If

        If Not txt_add__line_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Any R expression is accepted here, for example rgb(1, 0, 0), which gives
            ' list(col=rgb(1, 0, 0)). The dialog neither evaluates nor checks it.
            R_Code &= "trellis.par.set(""add.line"", list(col=" & txt_add__line_col.Text & "))"
        End If

        If Not txt_add__line_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The lty text is inserted raw. Typing 2 gives list(lty=2), while "dashed" needs its
            ' own quotes to arrive as an R string.
            R_Code &= "trellis.par.set(""add.line"", list(lty=" & txt_add__line_lty.Text & "))"
        End If

        If Not txt_add__line_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The text is never parsed as a number, so no culture's decimal separator is applied.
            ' Both 1.5 and 1,5 are emitted exactly as typed.
            R_Code &= "trellis.par.set(""add.line"", list(lwd=" & txt_add__line_lwd.Text & "))"
        End If

        If Not txt_add__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Like every alpha box, an empty add.text alpha adds nothing. The next check then sees
            ' R_Code unchanged, with no stray line break.
            R_Code &= "trellis.par.set(""add.text"", list(alpha=" & txt_add__text_alpha.Text & "))"
        End If

        If Not txt_add__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A cex of 0.8 yields trellis.par.set("add.text", list(cex=0.8)). Leading or trailing
            ' spaces typed in a non-empty box are kept inside the parentheses.
            R_Code &= "trellis.par.set(""add.text"", list(cex=" & txt_add__text_cex.Text & "))"
        End If

        If Not txt_add__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""add.text"", list(col=" & txt_add__text_col.Text & "))"
        End If

        If Not txt_add__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The font value is copied raw. Typing 2 gives trellis.par.set("add.text",
            ' list(font=2)).
            R_Code &= "trellis.par.set(""add.text"", list(font=" & txt_add__text_font.Text & "))"
        End If

        If Not txt_add__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Lineheight is the last add.text check. With cex and lineheight both filled, the cex
            ' line comes first and lineheight follows on the next line.
            R_Code &= "trellis.par.set(""add.text"", list(lineheight=" & txt_add__text_lineheight.Text & "))"
        End If

        If Not txt_plot__polygon_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This begins the plot.polygon group. Its lines follow in alpha, col, border, lty, lwd
            ' order whenever the boxes are filled.
            R_Code &= "trellis.par.set(""plot.polygon"", list(alpha=" & txt_plot__polygon_alpha.Text & "))"
        End If

        If Not txt_plot__polygon_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.polygon"", list(col=" & txt_plot__polygon_col.Text & "))"
        End If

        If Not txt_plot__polygon_border.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Border text can be any R value. A bare TRUE or FALSE, or a quoted colour, is copied
            ' in unchanged after border=.
            R_Code &= "trellis.par.set(""plot.polygon"", list(border=" & txt_plot__polygon_border.Text & "))"
        End If

        If Not txt_plot__polygon_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.polygon"", list(lty=" & txt_plot__polygon_lty.Text & "))"
        End If

        If Not txt_plot__polygon_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last plot.polygon check. Any box.dot lines come directly after it.
            R_Code &= "trellis.par.set(""plot.polygon"", list(lwd=" & txt_plot__polygon_lwd.Text & "))"
        End If

        If Not txt_box__dot_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.dot"", list(alpha=" & txt_box__dot_alpha.Text & "))"
        End If

        If Not txt_box__dot_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A quoted colour such as "black" arrives as trellis.par.set("box.dot",
            ' list(col="black")) with its quotes intact.
            R_Code &= "trellis.par.set(""box.dot"", list(col=" & txt_box__dot_col.Text & "))"
        End If

        If Not txt_box__dot_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.dot"", list(cex=" & txt_box__dot_cex.Text & "))"
        End If

        If Not txt_box__dot_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.dot"", list(font=" & txt_box__dot_font.Text & "))"
        End If

        If Not txt_box__dot_pch.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A pch of 19 gives list(pch=19). A quoted single character such as "+" passes through
            ' with its quotes as well.
            R_Code &= "trellis.par.set(""box.dot"", list(pch=" & txt_box__dot_pch.Text & "))"
        End If

        If Not txt_box__rectangle_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The box.rectangle group is checked as alpha, col, fill, lty, lwd.
            R_Code &= "trellis.par.set(""box.rectangle"", list(alpha=" & txt_box__rectangle_alpha.Text & "))"
        End If

        If Not txt_box__rectangle_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.rectangle"", list(col=" & txt_box__rectangle_col.Text & "))"
        End If

        If Not txt_box__rectangle_fill.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Fill is separate from col here. Filling both boxes emits two box.rectangle lines,
            ' with the col line first.
            R_Code &= "trellis.par.set(""box.rectangle"", list(fill=" & txt_box__rectangle_fill.Text & "))"
        End If

        If Not txt_box__rectangle_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.rectangle"", list(lty=" & txt_box__rectangle_lty.Text & "))"
        End If

        If Not txt_box__rectangle_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.rectangle"", list(lwd=" & txt_box__rectangle_lwd.Text & "))"
        End If

        If Not txt_box__umbrella_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The box.umbrella group has only alpha, col, lty and lwd. There is no fill or cex box
            ' for it in this method.
            R_Code &= "trellis.par.set(""box.umbrella"", list(alpha=" & txt_box__umbrella_alpha.Text & "))"
        End If

        If Not txt_box__umbrella_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.umbrella"", list(col=" & txt_box__umbrella_col.Text & "))"
        End If

        If Not txt_box__umbrella_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Typing 3 gives trellis.par.set("box.umbrella", list(lty=3)), placed after any
            ' box.umbrella alpha or col line.
            R_Code &= "trellis.par.set(""box.umbrella"", list(lty=" & txt_box__umbrella_lty.Text & "))"
        End If

        If Not txt_box__umbrella_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.umbrella"", list(lwd=" & txt_box__umbrella_lwd.Text & "))"
        End If

        If Not txt_dot__line_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""dot.line"", list(alpha=" & txt_dot__line_alpha.Text & "))"
        End If

        If Not txt_dot__line_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The dot.line group uses the same alpha, col, lty, lwd sequence as add.line. Only the
            ' setting name in the literal differs.
            R_Code &= "trellis.par.set(""dot.line"", list(col=" & txt_dot__line_col.Text & "))"
        End If

        If Not txt_dot__line_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""dot.line"", list(lty=" & txt_dot__line_lty.Text & "))"
        End If

        If Not txt_dot__line_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""dot.line"", list(lwd=" & txt_dot__line_lwd.Text & "))"
        End If

        If Not txt_dot__symbol_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""dot.symbol"", list(alpha=" & txt_dot__symbol_alpha.Text & "))"
        End If

        If Not txt_dot__symbol_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The dot.symbol group is checked as alpha, cex, col, font, pch. A cex of 1.2 gives
            ' list(cex=1.2).
            R_Code &= "trellis.par.set(""dot.symbol"", list(cex=" & txt_dot__symbol_cex.Text & "))"
        End If

        If Not txt_dot__symbol_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""dot.symbol"", list(col=" & txt_dot__symbol_col.Text & "))"
        End If

        If Not txt_dot__symbol_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""dot.symbol"", list(font=" & txt_dot__symbol_font.Text & "))"
        End If

        If Not txt_dot__symbol_pch.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last dot.symbol check. Any plot.line lines start right after it.
            R_Code &= "trellis.par.set(""dot.symbol"", list(pch=" & txt_dot__symbol_pch.Text & "))"
        End If

        If Not txt_plot__line_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.line"", list(alpha=" & txt_plot__line_alpha.Text & "))"
        End If

        If Not txt_plot__line_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Plot.line col is emitted as typed. For example, "blue" with quotes gives
            ' trellis.par.set("plot.line", list(col="blue")).
            R_Code &= "trellis.par.set(""plot.line"", list(col=" & txt_plot__line_col.Text & "))"
        End If

        If Not txt_plot__line_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.line"", list(lty=" & txt_plot__line_lty.Text & "))"
        End If

        If Not txt_plot__line_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.line"", list(lwd=" & txt_plot__line_lwd.Text & "))"
        End If

        If Not txt_plot__symbol_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.symbol"", list(alpha=" & txt_plot__symbol_alpha.Text & "))"
        End If

        If Not txt_plot__symbol_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The plot.symbol group runs alpha, cex, col, font, pch, then fill.
            R_Code &= "trellis.par.set(""plot.symbol"", list(cex=" & txt_plot__symbol_cex.Text & "))"
        End If

        If Not txt_plot__symbol_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.symbol"", list(col=" & txt_plot__symbol_col.Text & "))"
        End If

        If Not txt_plot__symbol_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.symbol"", list(font=" & txt_plot__symbol_font.Text & "))"
        End If

        If Not txt_plot__symbol_pch.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""plot.symbol"", list(pch=" & txt_plot__symbol_pch.Text & "))"
        End If

        If Not txt_plot__symbol_fill.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Fill is checked after pch in this group, while box.rectangle checks fill before lty.
            ' The line order for fill therefore differs between the two groups.
            R_Code &= "trellis.par.set(""plot.symbol"", list(fill=" & txt_plot__symbol_fill.Text & "))"
        End If

        If Not txt_reference__line_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""reference.line"", list(alpha=" & txt_reference__line_alpha.Text & "))"
        End If

        If Not txt_reference__line_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The reference.line group follows the alpha, col, lty, lwd sequence. A quoted "grey"
            ' here gives list(col="grey").
            R_Code &= "trellis.par.set(""reference.line"", list(col=" & txt_reference__line_col.Text & "))"
        End If

        If Not txt_reference__line_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""reference.line"", list(lty=" & txt_reference__line_lty.Text & "))"
        End If

        If Not txt_reference__line_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""reference.line"", list(lwd=" & txt_reference__line_lwd.Text & "))"
        End If

        If Not txt_strip__background_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The strip settings come in three groups here. Strip.background and strip.shingle
            ' each have only alpha and col, while strip.border also has lty and lwd.
            R_Code &= "trellis.par.set(""strip.background"", list(alpha=" & txt_strip__background_alpha.Text & "))"
        End If

        If Not txt_strip__background_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A vector written in R syntax, such as c("grey80", "grey90"), is placed inside
            ' list(col=...) unchanged, so one box can carry several values.
            R_Code &= "trellis.par.set(""strip.background"", list(col=" & txt_strip__background_col.Text & "))"
        End If

        If Not txt_strip__shingle_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""strip.shingle"", list(alpha=" & txt_strip__shingle_alpha.Text & "))"
        End If

        If Not txt_strip__shingle_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""strip.shingle"", list(col=" & txt_strip__shingle_col.Text & "))"
        End If

        If Not txt_strip__border_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""strip.border"", list(alpha=" & txt_strip__border_alpha.Text & "))"
        End If

        If Not txt_strip__border_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""strip.border"", list(col=" & txt_strip__border_col.Text & "))"
        End If

        If Not txt_strip__border_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""strip.border"", list(lty=" & txt_strip__border_lty.Text & "))"
        End If

        If Not txt_strip__border_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last strip.border check. Any superpose.line lines come directly after
            ' it.
            R_Code &= "trellis.par.set(""strip.border"", list(lwd=" & txt_strip__border_lwd.Text & "))"
        End If

        If Not txt_superpose__line_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.line"", list(alpha=" & txt_superpose__line_alpha.Text & "))"
        End If

        If Not txt_superpose__line_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Typing c("red", "blue") gives trellis.par.set("superpose.line", list(col=c("red",
            ' "blue"))). The commas inside are not treated as separators by this method.
            R_Code &= "trellis.par.set(""superpose.line"", list(col=" & txt_superpose__line_col.Text & "))"
        End If

        If Not txt_superpose__line_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.line"", list(lty=" & txt_superpose__line_lty.Text & "))"
        End If

        If Not txt_superpose__line_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.line"", list(lwd=" & txt_superpose__line_lwd.Text & "))"
        End If

        If Not txt_superpose__symbol_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The superpose.symbol group is checked as alpha, cex, col, fill, font, pch. Here fill
            ' comes before pch, unlike in plot.symbol.
            R_Code &= "trellis.par.set(""superpose.symbol"", list(alpha=" & txt_superpose__symbol_alpha.Text & "))"
        End If

        If Not txt_superpose__symbol_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.symbol"", list(cex=" & txt_superpose__symbol_cex.Text & "))"
        End If

        If Not txt_superpose__symbol_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.symbol"", list(col=" & txt_superpose__symbol_col.Text & "))"
        End If

        If Not txt_superpose__symbol_fill.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The fill text is copied raw, so a vector such as c("pink", "lightblue") is emitted
            ' as one fill entry.
            R_Code &= "trellis.par.set(""superpose.symbol"", list(fill=" & txt_superpose__symbol_fill.Text & "))"
        End If

        If Not txt_superpose__symbol_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.symbol"", list(font=" & txt_superpose__symbol_font.Text & "))"
        End If

        If Not txt_superpose__symbol_pch.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.symbol"", list(pch=" & txt_superpose__symbol_pch.Text & "))"
        End If

        If Not txt_superpose__polygon_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The superpose.polygon group mirrors plot.polygon: alpha, col, border, lty, lwd,
            ' under the superpose.polygon name.
            R_Code &= "trellis.par.set(""superpose.polygon"", list(alpha=" & txt_superpose__polygon_alpha.Text & "))"
        End If

        If Not txt_superpose__polygon_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.polygon"", list(col=" & txt_superpose__polygon_col.Text & "))"
        End If

        If Not txt_superpose__polygon_border.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.polygon"", list(border=" & txt_superpose__polygon_border.Text & "))"
        End If

        If Not txt_superpose__polygon_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""superpose.polygon"", list(lty=" & txt_superpose__polygon_lty.Text & "))"
        End If

        If Not txt_superpose__polygon_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last superpose.polygon check. The regions boxes are checked next.
            R_Code &= "trellis.par.set(""superpose.polygon"", list(lwd=" & txt_superpose__polygon_lwd.Text & "))"
        End If

        If Not txt_regions_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""regions"", list(alpha=" & txt_regions_alpha.Text & "))"
        End If

        If Not txt_regions_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' An R call such as heat.colors(10) is placed as text into list(col=heat.colors(10)).
            ' This dialog never evaluates it.
            R_Code &= "trellis.par.set(""regions"", list(col=" & txt_regions_col.Text & "))"
        End If

        If Not txt_shade__colors_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The shade.colors group has an alpha box and a palette.function box, checked in that
            ' order.
            R_Code &= "trellis.par.set(""shade.colors"", list(alpha=" & txt_shade__colors_alpha.Text & "))"
        End If

        ' As with every box, this text becomes R code. An unquoted name here is evaluated by R and
        ' so refers to an object, not to a string holding that name.
        If Not txt_shade__colors_palette_function.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The component name palette.function is fixed in the literal. The box name
            ' txt_shade__colors_palette_function uses a single underscore where that dot falls.
            R_Code &= "trellis.par.set(""shade.colors"", list(palette.function=" & txt_shade__colors_palette_function.Text & "))"
        End If

        If Not txt_axis__line_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The axis.line group follows the alpha, col, lty, lwd sequence. Any axis.text lines
            ' come after it.
            R_Code &= "trellis.par.set(""axis.line"", list(alpha=" & txt_axis__line_alpha.Text & "))"
        End If

        If Not txt_axis__line_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.line"", list(col=" & txt_axis__line_col.Text & "))"
        End If

        If Not txt_axis__line_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.line"", list(lty=" & txt_axis__line_lty.Text & "))"
        End If

        If Not txt_axis__line_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.line"", list(lwd=" & txt_axis__line_lwd.Text & "))"
        End If

        If Not txt_axis__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.text"", list(alpha=" & txt_axis__text_alpha.Text & "))"
        End If

        If Not txt_axis__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' An axis.text cex of 0.7 gives trellis.par.set("axis.text", list(cex=0.7)).
            R_Code &= "trellis.par.set(""axis.text"", list(cex=" & txt_axis__text_cex.Text & "))"
        End If

        If Not txt_axis__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.text"", list(col=" & txt_axis__text_col.Text & "))"
        End If

        If Not txt_axis__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.text"", list(font=" & txt_axis__text_font.Text & "))"
        End If

        If Not txt_axis__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last axis.text check. The nested axis.components lines start right after
            ' it.
            R_Code &= "trellis.par.set(""axis.text"", list(lineheight=" & txt_axis__text_lineheight.Text & "))"
        End If

        ' The axis.components entries nest one level deeper, so these lines close three
        ' parentheses instead of two. A left tck of 0.5 gives trellis.par.set("axis.components",
        ' list(left = list(tck=0.5))).
        If Not txt_axis__components_left_tck.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(left = list(tck=" & txt_axis__components_left_tck.Text & ")))"
        End If

        If Not txt_axis__components_left_pad1.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A left pad1 of 1 gives trellis.par.set("axis.components", list(left =
            ' list(pad1=1))). The side name has spaces around its equals sign and the inner name
            ' does not.
            R_Code &= "trellis.par.set(""axis.components"", list(left = list(pad1=" & txt_axis__components_left_pad1.Text & ")))"
        End If

        If Not txt_axis__components_left_pad.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This box, txt_axis__components_left_pad, emits the pad2 component. The literal
            ' decides that, not the box name, and its line follows any left pad1 line.
            R_Code &= "trellis.par.set(""axis.components"", list(left = list(pad2=" & txt_axis__components_left_pad.Text & ")))"
        End If

        If Not txt_axis__components_top_tck.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The sides are checked as left, top, right, bottom, with tck, pad1 and pad2 for each.
            ' At most twelve axis.components lines can come out.
            R_Code &= "trellis.par.set(""axis.components"", list(top = list(tck=" & txt_axis__components_top_tck.Text & ")))"
        End If

        If Not txt_axis__components_top_pad1.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(top = list(pad1=" & txt_axis__components_top_pad1.Text & ")))"
        End If

        If Not txt_axis__components_top_pad2.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(top = list(pad2=" & txt_axis__components_top_pad2.Text & ")))"
        End If

        If Not txt_axis__components_right_tck.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The right side uses the same three-parenthesis closing as the other sides. For
            ' example, 0 gives list(right = list(tck=0))).
            R_Code &= "trellis.par.set(""axis.components"", list(right = list(tck=" & txt_axis__components_right_tck.Text & ")))"
        End If

        If Not txt_axis__components_right_pad1.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(right = list(pad1=" & txt_axis__components_right_pad1.Text & ")))"
        End If

        If Not txt_axis__components_right_pad2.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(right = list(pad2=" & txt_axis__components_right_pad2.Text & ")))"
        End If

        If Not txt_axis__components_bottom_tck.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(bottom = list(tck=" & txt_axis__components_bottom_tck.Text & ")))"
        End If

        If Not txt_axis__components_bottom_pad1.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""axis.components"", list(bottom = list(pad1=" & txt_axis__components_bottom_pad1.Text & ")))"
        End If

        If Not txt_axis__components_bottom_pad2.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last axis.components check. All later lines close with two parentheses
            ' again.
            R_Code &= "trellis.par.set(""axis.components"", list(bottom = list(pad2=" & txt_axis__components_bottom_pad2.Text & ")))"
        End If

        ' The layout.heights and layout.widths values are passed on exactly as typed. The string
        ' literal decides the R component, so txt_layout__widths_key__left emits key.left.
        If Not txt_layout__heights_top_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The layout.heights group has nineteen boxes, each emitted as its own call in the
            ' order written here. The first is top.padding and the last is bottom.padding.
            R_Code &= "trellis.par.set(""layout.heights"", list(top.padding=" & txt_layout__heights_top_padding.Text & "))"
        End If

        If Not txt_layout__heights_main.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(main=" & txt_layout__heights_main.Text & "))"
        End If

        If Not txt_layout__heights_main_key_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(main.key.padding=" & txt_layout__heights_main_key_padding.Text & "))"
        End If

        If Not txt_layout__heights_key_top.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(key.top=" & txt_layout__heights_key_top.Text & "))"
        End If

        If Not txt_layout__heights_xlab_top.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Single underscores in names such as txt_layout__heights_xlab_top still map to dots
            ' in the literal, giving xlab.top.
            R_Code &= "trellis.par.set(""layout.heights"", list(xlab.top=" & txt_layout__heights_xlab_top.Text & "))"
        End If

        If Not txt_layout__heights_key_axis_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(key.axis.padding=" & txt_layout__heights_key_axis_padding.Text & "))"
        End If

        If Not txt_layout__heights_axis_top.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(axis.top=" & txt_layout__heights_axis_top.Text & "))"
        End If

        If Not txt_layout__heights_strip.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(strip=" & txt_layout__heights_strip.Text & "))"
        End If

        If Not txt_layout__heights_panel.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(panel=" & txt_layout__heights_panel.Text & "))"
        End If

        If Not txt_layout__heights_axis_panel.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(axis.panel=" & txt_layout__heights_axis_panel.Text & "))"
        End If

        If Not txt_layout__heights_between.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Typing 1 gives trellis.par.set("layout.heights", list(between=1)). Layout.widths has
            ' its own between box further down.
            R_Code &= "trellis.par.set(""layout.heights"", list(between=" & txt_layout__heights_between.Text & "))"
        End If

        If Not txt_layout__heights_axis_bottom.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(axis.bottom=" & txt_layout__heights_axis_bottom.Text & "))"
        End If

        If Not txt_layout__heights_axis_xlab_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(axis.xlab.padding=" & txt_layout__heights_axis_xlab_padding.Text & "))"
        End If

        If Not txt_layout__heights_xlab.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(xlab=" & txt_layout__heights_xlab.Text & "))"
        End If

        If Not txt_layout__heights_xlab_key_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(xlab.key.padding=" & txt_layout__heights_xlab_key_padding.Text & "))"
        End If

        If Not txt_layout__heights_key_bottom.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(key.bottom=" & txt_layout__heights_key_bottom.Text & "))"
        End If

        If Not txt_layout__heights_key_sub_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(key.sub.padding=" & txt_layout__heights_key_sub_padding.Text & "))"
        End If

        If Not txt_layout__heights_sub.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.heights"", list(sub=" & txt_layout__heights_sub.Text & "))"
        End If

        If Not txt_layout__heights_bottom_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last layout.heights check. Any layout.widths lines follow it.
            R_Code &= "trellis.par.set(""layout.heights"", list(bottom.padding=" & txt_layout__heights_bottom_padding.Text & "))"
        End If

        If Not txt_layout__widths_left_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The layout.widths group has fifteen boxes, from left.padding to right.padding, each
            ' one a separate call.
            R_Code &= "trellis.par.set(""layout.widths"", list(left.padding=" & txt_layout__widths_left_padding.Text & "))"
        End If

        If Not txt_layout__widths_key__left.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(key.left=" & txt_layout__widths_key__left.Text & "))"
        End If

        If Not txt_layout__widths_key__ylab_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The box txt_layout__widths_key__ylab_padding emits key.ylab.padding, taken from the
            ' literal.
            R_Code &= "trellis.par.set(""layout.widths"", list(key.ylab.padding=" & txt_layout__widths_key__ylab_padding.Text & "))"
        End If

        If Not txt_layout__widths_ylab.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(ylab=" & txt_layout__widths_ylab.Text & "))"
        End If

        If Not txt_layout__widths_ylab_axis_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(ylab.axis.padding=" & txt_layout__widths_ylab_axis_padding.Text & "))"
        End If

        If Not txt_layout__widths_axis_left.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(axis.left=" & txt_layout__widths_axis_left.Text & "))"
        End If

        If Not txt_layout__widths_axis_panel.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' Both layout groups have an axis.panel box. Filling both gives one layout.heights
            ' line and one layout.widths line, with the heights line first.
            R_Code &= "trellis.par.set(""layout.widths"", list(axis.panel=" & txt_layout__widths_axis_panel.Text & "))"
        End If

        If Not txt_layout__widths_strip_left.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(strip.left=" & txt_layout__widths_strip_left.Text & "))"
        End If

        If Not txt_layout__widths_panel.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(panel=" & txt_layout__widths_panel.Text & "))"
        End If

        If Not txt_layout__widths_between.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(between=" & txt_layout__widths_between.Text & "))"
        End If

        If Not txt_layout__widths_axis_right1.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The box txt_layout__widths_axis_right1 emits axis.right. The trailing 1 in the box
            ' name plays no part in the output.
            R_Code &= "trellis.par.set(""layout.widths"", list(axis.right=" & txt_layout__widths_axis_right1.Text & "))"
        End If

        If Not txt_layout__widths_axis_key_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(axis.key.padding=" & txt_layout__widths_axis_key_padding.Text & "))"
        End If

        If Not txt_layout__widths_ylab_right.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(ylab.right=" & txt_layout__widths_ylab_right.Text & "))"
        End If

        If Not txt_layout__widths_key__right.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""layout.widths"", list(key.right=" & txt_layout__widths_key__right.Text & "))"
        End If

        If Not txt_layout__widths_right_padding.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last layout.widths check. The box.3d lines come next.
            R_Code &= "trellis.par.set(""layout.widths"", list(right.padding=" & txt_layout__widths_right_padding.Text & "))"
        End If

        If Not txt_box__3d_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.3d"", list(alpha=" & txt_box__3d_alpha.Text & "))"
        End If

        If Not txt_box__3d_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The box.3d group follows alpha, col, lty, lwd. A quoted "grey" gives
            ' trellis.par.set("box.3d", list(col="grey")).
            R_Code &= "trellis.par.set(""box.3d"", list(col=" & txt_box__3d_col.Text & "))"
        End If

        If Not txt_box__3d_lty.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.3d"", list(lty=" & txt_box__3d_lty.Text & "))"
        End If

        If Not txt_box__3d_lwd.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""box.3d"", list(lwd=" & txt_box__3d_lwd.Text & "))"
        End If

        If Not txt_par__xlab__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The par.xlab.text box names use the double underscore twice, as in
            ' txt_par__xlab__text_alpha, once for each dot in the setting name.
            R_Code &= "trellis.par.set(""par.xlab.text"", list(alpha=" & txt_par__xlab__text_alpha.Text & "))"
        End If

        If Not txt_par__xlab__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.xlab.text"", list(cex=" & txt_par__xlab__text_cex.Text & "))"
        End If

        If Not txt_par__xlab__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.xlab.text"", list(col=" & txt_par__xlab__text_col.Text & "))"
        End If

        If Not txt_par__xlab__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.xlab.text"", list(font=" & txt_par__xlab__text_font.Text & "))"
        End If

        If Not txt_par__xlab__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.xlab.text"", list(lineheight=" & txt_par__xlab__text_lineheight.Text & "))"
        End If

        If Not txt_par__ylab__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' The par.ylab.text, par.zlab.text, par.main.text and par.sub.text groups each repeat
            ' the alpha, cex, col, font, lineheight order used by par.xlab.text.
            R_Code &= "trellis.par.set(""par.ylab.text"", list(alpha=" & txt_par__ylab__text_alpha.Text & "))"
        End If

        If Not txt_par__ylab__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.ylab.text"", list(cex=" & txt_par__ylab__text_cex.Text & "))"
        End If

        If Not txt_par__ylab__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.ylab.text"", list(col=" & txt_par__ylab__text_col.Text & "))"
        End If

        If Not txt_par__ylab__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.ylab.text"", list(font=" & txt_par__ylab__text_font.Text & "))"
        End If

        If Not txt_par__ylab__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.ylab.text"", list(lineheight=" & txt_par__ylab__text_lineheight.Text & "))"
        End If

        If Not txt_par__zlab__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.zlab.text"", list(alpha=" & txt_par__zlab__text_alpha.Text & "))"
        End If

        If Not txt_par__zlab__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.zlab.text"", list(cex=" & txt_par__zlab__text_cex.Text & "))"
        End If

        If Not txt_par__zlab__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.zlab.text"", list(col=" & txt_par__zlab__text_col.Text & "))"
        End If

        If Not txt_par__zlab__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.zlab.text"", list(font=" & txt_par__zlab__text_font.Text & "))"
        End If

        If Not txt_par__zlab__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.zlab.text"", list(lineheight=" & txt_par__zlab__text_lineheight.Text & "))"
        End If

        If Not txt_par__main__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.main.text"", list(alpha=" & txt_par__main__text_alpha.Text & "))"
        End If

        If Not txt_par__main__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' A main-title cex of 1.5 gives trellis.par.set("par.main.text", list(cex=1.5)).
            R_Code &= "trellis.par.set(""par.main.text"", list(cex=" & txt_par__main__text_cex.Text & "))"
        End If

        If Not txt_par__main__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.main.text"", list(col=" & txt_par__main__text_col.Text & "))"
        End If

        If Not txt_par__main__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.main.text"", list(font=" & txt_par__main__text_font.Text & "))"
        End If

        If Not txt_par__main__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.main.text"", list(lineheight=" & txt_par__main__text_lineheight.Text & "))"
        End If

        If Not txt_par__sub__text_alpha.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.sub.text"", list(alpha=" & txt_par__sub__text_alpha.Text & "))"
        End If

        If Not txt_par__sub__text_cex.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.sub.text"", list(cex=" & txt_par__sub__text_cex.Text & "))"
        End If

        If Not txt_par__sub__text_col.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.sub.text"", list(col=" & txt_par__sub__text_col.Text & "))"
        End If

        If Not txt_par__sub__text_font.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            R_Code &= "trellis.par.set(""par.sub.text"", list(font=" & txt_par__sub__text_font.Text & "))"
        End If

        If Not txt_par__sub__text_lineheight.Text = "" Then
            If R_Code.Length <> 0 Then R_Code &= vbNewLine
            ' This is the last check of all. When it is the only filled box, the result is a
            ' single line with no line break before or after it.
            R_Code &= "trellis.par.set(""par.sub.text"", list(lineheight=" & txt_par__sub__text_lineheight.Text & "))"
        End If

        ' Assigned before IsApply and Close so both values are final by the time the window
        ' closes. IsApply becomes True here even when every box was empty, so a caller that checks
        ' only IsApply can still receive an empty ReturnCode.
        ReturnCode = R_Code

        ' Nothing in this class sets IsApply back to False after this point.
        Me.IsApply = True
        ' A WPF Window cannot be shown again once closed, so the caller reads both fields from
        ' this closed instance.
        Me.Close()
    End Sub
End Class
