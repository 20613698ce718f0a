' Stands in for FastColoredTextBox's Ruler (a column ruler over an editor).
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>Column ruler lined up with Target's text; the caret's column is marked.</summary>
Public Class Ruler : Inherits Control
    Private tb As FastColoredTextBox

    Public Sub New()
        DoubleBuffered = True
    End Sub

    Public Property Target As FastColoredTextBox
        Get
            Return tb
        End Get
        Set(value As FastColoredTextBox)
            If tb IsNot Nothing Then RemoveHandler tb.ViewChanged, AddressOf TargetChanged
            tb = value
            If tb IsNot Nothing Then AddHandler tb.ViewChanged, AddressOf TargetChanged
            Invalidate()
        End Set
    End Property

    Private Sub TargetChanged(sender As Object, e As EventArgs)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        If tb Is Nothing OrElse Not tb.IsHandleCreated Then Return
        Dim r = tb.rtb
        Dim cw = TextRenderer.MeasureText(New String("M"c, 10), r.Font, Size.Empty, TextFormatFlags.NoPadding).Width / 10.0F * r.ZoomFactor
        Dim caret = tb.ToPlace(r.SelectionStart)
        ' x of column 0 on the caret's line, in ruler coordinates
        Dim x0 = PointToClient(r.PointToScreen(r.GetPositionFromCharIndex(tb.LineStart(caret.iLine)))).X
        Dim g = e.Graphics
        ' Colours here are fixed system pens and a red caret mark, whereas FastColoredTextBox's
        ' Ruler takes them from properties such as TickColor and CaretTickColor.
        g.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1)
        Dim col = Math.Max(0, CInt(Math.Floor(-x0 / cw)))
        While x0 + col * cw < Width
            Dim x = x0 + col * cw
            Dim tick = If(col Mod 10 = 0, 8, If(col Mod 5 = 0, 5, 2))
            g.DrawLine(SystemPens.ControlDarkDark, x, Height - 1 - tick, x, Height - 1)
            If col Mod 10 = 0 AndAlso col > 0 Then TextRenderer.DrawText(g, col.ToString(), Font, New Point(CInt(x) + 1, 0), ForeColor)
            col += 1
        End While
        Dim cx = x0 + caret.iChar * cw
        g.FillPolygon(Brushes.Red, {New PointF(cx - 4, 0), New PointF(cx + 4, 0), New PointF(cx, 6)})
    End Sub
End Class
