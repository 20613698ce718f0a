' Stands in for FastColoredTextBox, the Windows Forms code editor control.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

''' <summary>Line numbers that carry a bookmark.</summary>
Public Class Bookmarks
    Friend ReadOnly Lines As New List(Of Integer)
    Friend Owner As FastColoredTextBox
    Public Sub Add(iLine As Integer)
        If Not Lines.Contains(iLine) Then Lines.Add(iLine)
        Owner.gutter.Invalidate()
    End Sub
    Public Sub Remove(iLine As Integer)
        Lines.Remove(iLine)
        Owner.gutter.Invalidate()
    End Sub
End Class

''' <summary>
''' Code editor: a RichTextBox addressed by line and char, with a gutter for bookmarks, changed
''' lines and folding. The text is kept in doc with LF line breaks; each char has at most one style.
''' </summary>
Public Class FastColoredTextBox : Inherits UserControl
    Friend Const LF As Char = ChrW(10)
    Friend WithEvents rtb As New RichTextBox
    Friend WithEvents gutter As New Panel
    Friend doc As String = ""
    Friend styleOf As New List(Of Style)
    Friend ReadOnly menus As New List(Of AutocompleteMenu)
    Private ReadOnly views As New List(Of FastColoredTextBox)
    Private source As FastColoredTextBox
    ' line -> {start pattern, end pattern}; first line of a collapsed block -> its last line
    Private ReadOnly markers As New Dictionary(Of Integer, String())
    Private ReadOnly collapsed As New Dictionary(Of Integer, Integer)
    Private changedLines As New HashSet(Of Integer)
    Private ReadOnly undoStack As New List(Of KeyValuePair(Of String, Integer))
    Private ReadOnly redoStack As New List(Of KeyValuePair(Of String, Integer))
    Private restoring, busy As Boolean
    Private lastCaret As Integer
    Private WithEvents delayTimer As New Timer With {.Interval = 100}
    Private delayFrom As Integer = -1, delayTo As Integer = -1
    Private WithEvents hoverTimer As New Timer With {.Interval = 500}
    Private hoverPoint As Point
    Private ReadOnly tip As New ToolTip
    Private ReadOnly fonts As New Dictionary(Of Integer, Font)
    Private zoomValue As Integer = 100
    Private finder As FindForm

    Public Shadows Event TextChanged As EventHandler(Of TextChangedEventArgs)
    Public Event TextChangedDelayed As EventHandler(Of TextChangedEventArgs)
    Public Event ToolTipNeeded As EventHandler(Of ToolTipNeededEventArgs)
    ''' <summary>Scroll, caret, text or zoom changed (the Ruler follows it).</summary>
    Friend Event ViewChanged As EventHandler

    Public ReadOnly Property Bookmarks As New Bookmarks
    ''' <summary>
    ''' IsChanged below is read-only in this stub, and only SaveToFile sets this flag back to False.
    ''' In the library IsChanged also has a setter, so callers there can clear it by assigning
    ''' False.
    ''' </summary>
    Friend changed As Boolean

    ''' <summary>The text changed since the control was made or last saved.</summary>
    Public ReadOnly Property IsChanged As Boolean
        Get
            Return changed
        End Get
    End Property
    Public Property ChangedLineColor As Color = Color.Transparent

    Public Sub New()
        rtb.Dock = DockStyle.Fill
        rtb.BorderStyle = BorderStyle.None
        rtb.AcceptsTab = True
        rtb.WordWrap = False
        rtb.HideSelection = False
        rtb.DetectUrls = False
        rtb.Font = New Font("Consolas", 10)
        gutter.Dock = DockStyle.Left
        gutter.Width = 26
        Controls.Add(rtb)
        Controls.Add(gutter)
        Bookmarks.Owner = Me
    End Sub

#Region "Text and places"
    Public Overrides Property Text As String
        Get
            If rtb Is Nothing Then Return MyBase.Text
            Return doc.Replace(LF, vbCrLf)
        End Get
        Set(value As String)
            If rtb Is Nothing Then MyBase.Text = value : Return
            ReplaceSpan(0, doc.Length, If(value, ""))
        End Set
    End Property

    ''' <summary>The selected span; setting it selects the given range.</summary>
    Public Property Selection As Range
        Get
            Return New Global.FastColoredTextBoxNS.Range(Me, ToPlace(rtb.SelectionStart), ToPlace(rtb.SelectionStart + rtb.SelectionLength))
        End Get
        Set(value As Range)
            rtb.Select(ToIndex(value.Start), ToIndex(value.End) - ToIndex(value.Start))
        End Set
    End Property

    Public ReadOnly Property Range As Range
        Get
            Return New Global.FastColoredTextBoxNS.Range(Me, New Place(0, 0), ToPlace(doc.Length))
        End Get
    End Property

    Public Function GetLine(iLine As Integer) As Range
        Return New Global.FastColoredTextBoxNS.Range(Me, New Place(0, iLine), New Place(LineLength(iLine), iLine))
    End Function

    Public Function GetLineText(iLine As Integer) As String
        Return GetLine(iLine).Text
    End Function

    Friend ReadOnly Property LineCount As Integer
        Get
            Return LineOf(doc, doc.Length) + 1
        End Get
    End Property

    Friend Function LineStart(iLine As Integer) As Integer
        Dim idx = 0
        For i = 1 To iLine
            Dim n = doc.IndexOf(LF, idx)
            If n < 0 Then Return doc.Length
            idx = n + 1
        Next
        Return idx
    End Function

    Friend Function LineLength(iLine As Integer) As Integer
        Dim s = LineStart(iLine)
        Dim e = doc.IndexOf(LF, s)
        Return If(e < 0, doc.Length, e) - s
    End Function

    Friend Function ToIndex(p As Place) As Integer
        Return LineStart(p.iLine) + Math.Max(0, Math.Min(p.iChar, LineLength(p.iLine)))
    End Function

    Friend Function ToPlace(index As Integer) As Place
        index = Math.Max(0, Math.Min(index, doc.Length))
        Dim start = doc.LastIndexOf(LF, Math.Max(0, index - 1), index) + 1
        Return New Place(index - start, LineOf(doc, index))
    End Function

    ''' <summary>Whole lines from a to b, with b's line break when one follows.</summary>
    Friend Function LinesRange(a As Integer, b As Integer) As Range
        Dim [end] = If(b + 1 < LineCount, New Place(0, b + 1), New Place(LineLength(b), b))
        Return New Global.FastColoredTextBoxNS.Range(Me, New Place(0, a), [end])
    End Function

    Private Shared Function LineOf(text As String, index As Integer) As Integer
        Dim n = 0
        For i = 0 To Math.Min(index, text.Length) - 1
            If text(i) = LF Then n += 1
        Next
        Return n
    End Function

    Private Shared Sub CommonEnds(a As String, b As String, ByRef p As Integer, ByRef s As Integer)
        Dim max = Math.Min(a.Length, b.Length)
        p = 0
        While p < max AndAlso a(p) = b(p)
            p += 1
        End While
        s = 0
        While s < max - p AndAlso a(a.Length - 1 - s) = b(b.Length - 1 - s)
            s += 1
        End While
    End Sub

    Friend Shared Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "."c
    End Function
#End Region

#Region "Editing"
    Public Sub InsertText(text As String)
        InsertText(text, True)
    End Sub

    ''' <summary>Inserts at the caret, replacing the selection.</summary>
    Public Sub InsertText(text As String, jumpToCaret As Boolean)
        rtb.SelectedText = If(text, "")
        Sync()
        If jumpToCaret Then rtb.ScrollToCaret()
    End Sub

    Public Sub AppendText(text As String)
        Dim s = rtb.SelectionStart, l = rtb.SelectionLength
        ReplaceSpan(doc.Length, 0, If(text, ""))
        rtb.Select(s, l)
    End Sub

    Public Sub GoEnd()
        rtb.Select(doc.Length, 0)
        rtb.ScrollToCaret()
    End Sub

    Friend Sub ReplaceSpan(start As Integer, length As Integer, text As String)
        rtb.Select(start, length)
        rtb.SelectedText = text
        Sync()
    End Sub

    ''' <summary>Turns doc into text by replacing only the part that differs; the selection stays.</summary>
    Friend Sub Become(text As String)
        If doc = text Then Return
        Dim p, s As Integer
        CommonEnds(doc, text, p, s)
        Dim selS = rtb.SelectionStart, selL = rtb.SelectionLength
        Dim oldLen = doc.Length - p - s, ins = text.Substring(p, text.Length - p - s)
        ReplaceSpan(p, oldLen, ins)
        If selS >= p + oldLen Then
            selS += ins.Length - oldLen
        ElseIf selS > p Then
            selS = p
        End If
        rtb.Select(selS, selL)
    End Sub

    Private Sub rtb_TextChanged(sender As Object, e As EventArgs) Handles rtb.TextChanged
        Sync()
    End Sub

    ''' <summary>
    ''' Takes a change of the RichTextBox into doc: styles, bookmarks, markers and folds follow it,
    ''' linked views get it, then TextChanged is raised for the changed lines.
    ''' </summary>
    Private Sub Sync()
        Dim now = rtb.Text
        If now = doc Then Return
        Dim p, s As Integer
        CommonEnds(doc, now, p, s)
        Dim oldLen = doc.Length - p - s, newLen = now.Length - p - s
        Dim l0 = LineOf(doc, p), l1Old = LineOf(doc, p + oldLen), l1New = LineOf(now, p + newLen)
        If Not restoring Then
            undoStack.Add(New KeyValuePair(Of String, Integer)(doc, lastCaret))
            If undoStack.Count > 200 Then undoStack.RemoveAt(0)
            redoStack.Clear()
        End If
        doc = now
        styleOf.RemoveRange(p, oldLen)
        styleOf.InsertRange(p, New Style(newLen - 1) {})
        Dim delta = l1New - l1Old
        Dim shift = Function(l As Integer) If(l > l1Old, l + delta, Math.Min(l, l1New))
        Dim marks = Bookmarks.Lines.Select(shift).Distinct().ToList()
        Bookmarks.Lines.Clear()
        Bookmarks.Lines.AddRange(marks)
        changedLines = New HashSet(Of Integer)(changedLines.Select(shift))
        For i = l0 To l1New
            changedLines.Add(i)
        Next
        Dim oldMarkers = markers.ToList()
        markers.Clear()
        For Each m In oldMarkers
            markers(shift(m.Key)) = m.Value
        Next
        ' a fold whose hidden lines were edited opens
        Dim opened As New List(Of Integer)
        Dim blocks = collapsed.ToList()
        collapsed.Clear()
        For Each b In blocks
            If b.Key + 1 <= l1Old AndAlso b.Value >= l0 Then
                opened.Add(shift(b.Key))
                opened.Add(shift(b.Value))
            Else
                collapsed(shift(b.Key)) = shift(b.Value)
            End If
        Next
        changed = True
        PaintSpan(p, newLen)
        For i = 0 To opened.Count - 1 Step 2
            PaintLines(opened(i) + 1, opened(i + 1))
        Next
        For Each v In Linked()
            If v IsNot Me Then v.Become(doc)
        Next
        RaiseEvent TextChanged(Me, New TextChangedEventArgs(LinesRange(l0, l1New)))
        delayFrom = If(delayFrom < 0, l0, Math.Min(delayFrom, l0))
        delayTo = Math.Max(delayTo, l1New)
        delayTimer.Stop()
        delayTimer.Start()
        gutter.Invalidate()
        RaiseEvent ViewChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub delayTimer_Tick(sender As Object, e As EventArgs) Handles delayTimer.Tick
        delayTimer.Stop()
        If delayFrom < 0 Then Return
        Dim last = LineCount - 1
        Dim r = LinesRange(Math.Min(delayFrom, last), Math.Min(delayTo, last))
        delayFrom = -1
        delayTo = -1
        RaiseEvent TextChangedDelayed(Me, New TextChangedEventArgs(r))
    End Sub

    Public Sub Undo()
        If undoStack.Count = 0 Then Return
        redoStack.Add(New KeyValuePair(Of String, Integer)(doc, rtb.SelectionStart))
        Restore(undoStack)
    End Sub

    Public Sub Redo()
        If redoStack.Count = 0 Then Return
        undoStack.Add(New KeyValuePair(Of String, Integer)(doc, rtb.SelectionStart))
        Restore(redoStack)
    End Sub

    Private Sub Restore(stack As List(Of KeyValuePair(Of String, Integer)))
        Dim state = stack(stack.Count - 1)
        stack.RemoveAt(stack.Count - 1)
        restoring = True
        Try
            Become(state.Key)
        Finally
            restoring = False
        End Try
        rtb.Select(Math.Min(state.Value, doc.Length), 0)
        rtb.ScrollToCaret()
    End Sub

    Public Sub SaveToFile(fileName As String, enc As System.Text.Encoding)
        File.WriteAllText(fileName, doc.Replace(LF, vbCrLf), enc)
        changed = False
        changedLines.Clear()
        gutter.Invalidate()
    End Sub

    ''' <summary>Another editor whose text this one shows and edits too (a split view).</summary>
    Public Property SourceTextBox As FastColoredTextBox
        Get
            Return source
        End Get
        Set(value As FastColoredTextBox)
            If source IsNot Nothing Then source.views.Remove(Me)
            source = value
            If value Is Nothing Then Return
            value.views.Add(Me)
            Become(value.doc)
            styleOf = New List(Of Style)(value.styleOf)
            PaintSpan(0, doc.Length)
        End Set
    End Property

    Private Function Linked() As List(Of FastColoredTextBox)
        Dim root = If(source, Me)
        Dim all As New List(Of FastColoredTextBox) From {root}
        all.AddRange(root.views)
        Return all
    End Function
#End Region

#Region "Styles"
    Friend Sub SetStyles(start As Integer, length As Integer, st As Style, regex As Regex)
        Dim subject = doc.Substring(start, length)
        Dim first = -1, last = -1
        For Each m As Match In regex.Matches(subject)
            If m.Length = 0 Then Continue For
            If first < 0 Then first = start + m.Index
            last = start + m.Index + m.Length
            For Each v In Linked()
                For i = start + m.Index To last - 1
                    ' A char holds a single style here, so a later SetStyle on the same chars
                    ' replaces the earlier one. The library keeps several styles per char and adds
                    ' the new style to those already present.
                    v.styleOf(i) = st
                Next
            Next
        Next
        If first < 0 Then Return
        For Each v In Linked()
            v.PaintSpan(first, last - first)
        Next
    End Sub

    ''' <summary>Drops the given styles (all when none is given) from the span.</summary>
    Friend Sub ClearStyles(start As Integer, length As Integer, styles As Style())
        For Each v In Linked()
            For i = start To start + length - 1
                If styles Is Nothing OrElse styles.Length = 0 OrElse Array.IndexOf(styles, v.styleOf(i)) >= 0 Then v.styleOf(i) = Nothing
            Next
            v.PaintSpan(start, length)
        Next
    End Sub

    ''' <summary>Formats the span in the RichTextBox from its styles; hidden lines get a 1-point font.</summary>
    Friend Sub PaintSpan(start As Integer, length As Integer)
        Dim last = Math.Min(start + length, doc.Length)
        If last <= start Then Return
        Dim selS = rtb.SelectionStart, selL = rtb.SelectionLength
        Dim hidden = HiddenLines()
        Dim line = LineOf(doc, start)
        Dim i = start
        busy = True
        While i < last
            Dim st = TryCast(styleOf(i), TextStyle), hid = hidden.Contains(line)
            Dim j = i
            Do
                If doc(j) = LF Then line += 1
                j += 1
            Loop While j < last AndAlso styleOf(j) Is styleOf(i) AndAlso hidden.Contains(line) = hid
            rtb.Select(i, j - i)
            rtb.SelectionColor = BrushColor(st?.ForeBrush, rtb.ForeColor)
            rtb.SelectionBackColor = BrushColor(st?.BackgroundBrush, rtb.BackColor)
            rtb.SelectionFont = FontFor(If(st Is Nothing, FontStyle.Regular, st.FontStyle), hid)
            i = j
        End While
        rtb.Select(selS, selL)
        busy = False
    End Sub

    Private Sub PaintLines(fromLine As Integer, toLine As Integer)
        Dim s = LineStart(fromLine)
        PaintSpan(s, LineStart(toLine + 1) - s)
    End Sub

    Private Shared Function BrushColor(b As Brush, dflt As Color) As Color
        Dim sb = TryCast(b, SolidBrush)
        If sb Is Nothing OrElse sb.Color.A = 0 Then Return dflt
        Return Color.FromArgb(255, sb.Color)
    End Function

    Private Function FontFor(fs As FontStyle, hidden As Boolean) As Font
        Dim key = CInt(fs) * 2 + If(hidden, 1, 0)
        ' Collapsed lines are only shrunk to a 1-point font in this stub, so they keep a thin
        ' strip of height and the caret can still reach them. The library takes collapsed lines
        ' out of the view.
        If Not fonts.ContainsKey(key) Then fonts(key) = New Font(rtb.Font.FontFamily, If(hidden, 1.0F, rtb.Font.Size), fs)
        Return fonts(key)
    End Function

    Protected Overrides Sub OnBackColorChanged(e As EventArgs)
        MyBase.OnBackColorChanged(e)
        rtb.BackColor = Color.FromArgb(255, BackColor)
        PaintSpan(0, doc.Length)
    End Sub

    Protected Overrides Sub OnForeColorChanged(e As EventArgs)
        MyBase.OnForeColorChanged(e)
        rtb.ForeColor = ForeColor
        PaintSpan(0, doc.Length)
    End Sub

    Public Property Zoom As Integer
        Get
            Return zoomValue
        End Get
        Set(value As Integer)
            zoomValue = Math.Max(10, Math.Min(value, 1000))
            rtb.ZoomFactor = zoomValue / 100.0F
            gutter.Invalidate()
            RaiseEvent ViewChanged(Me, EventArgs.Empty)
        End Set
    End Property
#End Region

#Region "Folding and bookmarks"
    Friend Sub SetMarkers(fromLine As Integer, toLine As Integer, startPattern As String, endPattern As String)
        For l = fromLine To Math.Min(toLine, LineCount - 1)
            Dim t = doc.Substring(LineStart(l), LineLength(l))
            If Regex.IsMatch(t, startPattern) OrElse Regex.IsMatch(t, endPattern) Then markers(l) = {startPattern, endPattern}
        Next
        gutter.Invalidate()
    End Sub

    Friend Sub ClearMarkers(fromLine As Integer, toLine As Integer)
        For l = fromLine To toLine
            markers.Remove(l)
        Next
        gutter.Invalidate()
    End Sub

    ''' <summary>The line closing the block that opens on line s, or -1.</summary>
    Private Function BlockEnd(s As Integer) As Integer
        Dim m As String() = Nothing
        If Not markers.TryGetValue(s, m) Then Return -1
        Dim depth = 0
        For l = s To LineCount - 1
            Dim pats As String() = Nothing
            If markers.TryGetValue(l, pats) AndAlso pats(0) = m(0) AndAlso pats(1) = m(1) Then
                Dim t = doc.Substring(LineStart(l), LineLength(l))
                depth += Regex.Matches(t, m(0)).Count - Regex.Matches(t, m(1)).Count
            End If
            If depth <= 0 Then Return If(l = s, -1, l)
        Next
        Return -1
    End Function

    Private Function HiddenLines() As HashSet(Of Integer)
        Dim h As New HashSet(Of Integer)
        For Each b In collapsed
            For l = b.Key + 1 To b.Value
                h.Add(l)
            Next
        Next
        Return h
    End Function

    ''' <summary>Hides the lines after fromLine up to toLine; the text stays as it is.</summary>
    Public Sub CollapseBlock(fromLine As Integer, toLine As Integer)
        If toLine <= fromLine Then Return
        collapsed(fromLine) = toLine
        PaintLines(fromLine + 1, toLine)
        gutter.Invalidate()
    End Sub

    Private Sub ExpandBlock(fromLine As Integer)
        Dim toLine = collapsed(fromLine)
        collapsed.Remove(fromLine)
        PaintLines(fromLine + 1, toLine)
        gutter.Invalidate()
    End Sub

    Public Sub CollapseAllFoldingBlocks()
        Dim lastEnd = -1
        For Each s In markers.Keys.OrderBy(Function(k) k).ToList()
            If s <= lastEnd Then Continue For
            Dim e = BlockEnd(s)
            If e > s Then
                CollapseBlock(s, e)
                lastEnd = e
            End If
        Next
    End Sub

    Public Sub ExpandAllFoldingBlocks()
        For Each s In collapsed.Keys.ToList()
            ExpandBlock(s)
        Next
    End Sub

    Public Property ShowFoldingLines As Boolean

    Public Function GotoNextBookmark(iLine As Integer) As Boolean
        If Bookmarks.Lines.Count = 0 Then Return False
        GoToLine(Bookmarks.Lines.Where(Function(b) b > iLine).DefaultIfEmpty(Bookmarks.Lines.Min()).Min())
        Return True
    End Function

    Public Function GotoPrevBookmark(iLine As Integer) As Boolean
        If Bookmarks.Lines.Count = 0 Then Return False
        GoToLine(Bookmarks.Lines.Where(Function(b) b < iLine).DefaultIfEmpty(Bookmarks.Lines.Max()).Max())
        Return True
    End Function

    Friend Sub GoToLine(iLine As Integer)
        rtb.Select(LineStart(iLine), 0)
        rtb.ScrollToCaret()
    End Sub

    ''' <summary>Changed lines, bookmarks and, with ShowFoldingLines, the fold boxes and block lines.</summary>
    Private Sub gutter_Paint(sender As Object, e As PaintEventArgs) Handles gutter.Paint
        Dim g = e.Graphics
        Dim h = CInt(rtb.Font.GetHeight() * rtb.ZoomFactor)
        Dim hidden = HiddenLines()
        Dim first = ToPlace(rtb.GetCharIndexFromPosition(New Point(1, 1))).iLine
        Dim last = ToPlace(rtb.GetCharIndexFromPosition(New Point(1, rtb.ClientSize.Height - 1))).iLine
        For l = first To last
            If hidden.Contains(l) Then Continue For
            Dim y = rtb.GetPositionFromCharIndex(LineStart(l)).Y
            If changedLines.Contains(l) AndAlso ChangedLineColor.A > 0 Then
                Using b As New SolidBrush(ChangedLineColor)
                    g.FillRectangle(b, 0, y, 4, h)
                End Using
            End If
            If Bookmarks.Lines.Contains(l) Then g.FillEllipse(Brushes.RoyalBlue, 6, y + h \ 2 - 4, 8, 8)
            If Not ShowFoldingLines Then Continue For
            Dim be = BlockEnd(l)
            If be <= l Then Continue For
            Dim mid = y + h \ 2
            g.FillRectangle(Brushes.White, 16, mid - 4, 8, 8)
            g.DrawRectangle(Pens.Gray, 16, mid - 4, 8, 8)
            g.DrawLine(Pens.Black, 18, mid, 22, mid)
            If collapsed.ContainsKey(l) Then
                g.DrawLine(Pens.Black, 20, mid - 2, 20, mid + 2)
            Else
                g.DrawLine(Pens.Gray, 20, mid + 4, 20, rtb.GetPositionFromCharIndex(LineStart(be)).Y + h \ 2)
            End If
        Next
    End Sub

    Private Sub gutter_MouseClick(sender As Object, e As MouseEventArgs) Handles gutter.MouseClick
        Dim l = ToPlace(rtb.GetCharIndexFromPosition(New Point(1, e.Y))).iLine
        If collapsed.ContainsKey(l) Then
            ExpandBlock(l)
        ElseIf ShowFoldingLines AndAlso BlockEnd(l) > l Then
            CollapseBlock(l, BlockEnd(l))
        End If
    End Sub

    Private Sub rtb_Scrolled(sender As Object, e As EventArgs) Handles rtb.VScroll, rtb.HScroll, rtb.Resize
        gutter.Invalidate()
        RaiseEvent ViewChanged(Me, EventArgs.Empty)
    End Sub

    Private Sub rtb_SelectionChanged(sender As Object, e As EventArgs) Handles rtb.SelectionChanged
        If busy Then Return
        lastCaret = rtb.SelectionStart
        RaiseEvent ViewChanged(Me, EventArgs.Empty)
    End Sub
#End Region

#Region "Keys, focus, tooltips"
    Private Sub rtb_KeyDown(sender As Object, e As KeyEventArgs) Handles rtb.KeyDown
        For Each m In menus
            If m.Visible AndAlso m.HandleKey(e.KeyData) Then
                e.SuppressKeyPress = True
                Return
            End If
        Next
        OnKeyDown(e)
        If Not e.Handled AndAlso ProcessKey(e.KeyData) Then e.SuppressKeyPress = True
    End Sub

    ''' <summary>Ctrl+F find, Ctrl+H replace, Ctrl+Z undo, Ctrl+Y redo; True when the key was used.</summary>
    Public Function ProcessKey(keyData As Keys) As Boolean
        ' Only these four keys are handled in this stub. The library maps many more hotkeys
        ' through its HotkeysMapping, including Ctrl+G for the go-to dialog.
        Select Case keyData
            Case Keys.Control Or Keys.F, Keys.Control Or Keys.H
                If finder IsNot Nothing Then finder.Close()
                finder = New FindForm(Me, keyData = (Keys.Control Or Keys.H))
                finder.Show()
            Case Keys.Control Or Keys.Z
                Undo()
            Case Keys.Control Or Keys.Y
                Redo()
            Case Else
                Return False
        End Select
        Return True
    End Function

    Public Sub ShowGoToDialog()
        Using f As New GoToForm(ToPlace(rtb.SelectionStart).iLine + 1, LineCount)
            If f.ShowDialog() = DialogResult.OK Then GoToLine(f.LineNumber - 1)
        End Using
        rtb.Focus()
    End Sub

    Private Sub rtb_GotFocus(sender As Object, e As EventArgs) Handles rtb.GotFocus
        OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        If Not rtb.Focused Then rtb.Focus()
    End Sub

    Private Sub rtb_MouseMove(sender As Object, e As MouseEventArgs) Handles rtb.MouseMove
        If e.Location = hoverPoint Then Return
        hoverPoint = e.Location
        tip.Hide(rtb)
        hoverTimer.Stop()
        hoverTimer.Start()
    End Sub

    Private Sub rtb_MouseLeave(sender As Object, e As EventArgs) Handles rtb.MouseLeave
        hoverTimer.Stop()
        tip.Hide(rtb)
    End Sub

    ''' <summary>Raises ToolTipNeeded for the word under the resting mouse and shows what it sets.</summary>
    Private Sub hoverTimer_Tick(sender As Object, e As EventArgs) Handles hoverTimer.Tick
        hoverTimer.Stop()
        Dim i = rtb.GetCharIndexFromPosition(hoverPoint)
        If i >= doc.Length OrElse Not IsWordChar(doc(i)) Then Return
        Dim a = i, b = i
        While a > 0 AndAlso IsWordChar(doc(a - 1))
            a -= 1
        End While
        While b < doc.Length AndAlso IsWordChar(doc(b))
            b += 1
        End While
        Dim args As New ToolTipNeededEventArgs(ToPlace(i), doc.Substring(a, b - a))
        RaiseEvent ToolTipNeeded(Me, args)
        If args.ToolTipText = "" AndAlso args.ToolTipTitle = "" Then Return
        tip.ToolTipTitle = If(args.ToolTipText = "", "", args.ToolTipTitle)
        tip.Show(If(args.ToolTipText = "", args.ToolTipTitle, args.ToolTipText), rtb, hoverPoint.X, hoverPoint.Y + CInt(rtb.Font.GetHeight() * rtb.ZoomFactor))
    End Sub
#End Region

#Region "Printing"
    ''' <summary>Prints the text page by page, with header, footer and optional line numbers.</summary>
    Public Sub Print(settings As PrintDialogSettings)
        ' This stub prints plain black lines with no styles or colours, clipping each line to one
        ' row of the page width. The library prints the styled text.
        Dim lines = doc.Split(LF)
        Dim nextLine = 0
        Dim pd As New PrintDocument With {.DocumentName = settings.Title}
        AddHandler pd.BeginPrint, Sub() nextLine = 0
        AddHandler pd.PrintPage,
            Sub(s, e)
                Dim g = e.Graphics, r = e.MarginBounds
                Dim lh = rtb.Font.GetHeight(g)
                Dim y As Single = r.Top
                If settings.Header <> "" Then
                    g.DrawString(settings.Header, rtb.Font, Brushes.Black, r.Left, y)
                    y += lh * 2
                End If
                Dim bottom = r.Bottom - If(settings.Footer <> "", lh * 2, 0)
                While nextLine < lines.Length AndAlso y + lh <= bottom
                    Dim t = lines(nextLine)
                    If settings.IncludeLineNumbers Then t = (nextLine + 1).ToString().PadLeft(lines.Length.ToString().Length) & "  " & t
                    g.DrawString(t, rtb.Font, Brushes.Black, New RectangleF(r.Left, y, r.Width, lh))
                    y += lh
                    nextLine += 1
                End While
                If settings.Footer <> "" Then g.DrawString(settings.Footer, rtb.Font, Brushes.Black, r.Left, r.Bottom - lh)
                e.HasMorePages = nextLine < lines.Length
            End Sub
        If settings.ShowPageSetupDialog Then
            Using d As New PageSetupDialog With {.Document = pd}
                If d.ShowDialog() <> DialogResult.OK Then Return
            End Using
        End If
        If settings.ShowPrintDialog Then
            Using d As New PrintDialog With {.Document = pd, .UseEXDialog = True}
                If d.ShowDialog() <> DialogResult.OK Then Return
            End Using
        End If
        If settings.ShowPrintPreviewDialog Then
            Using d As New PrintPreviewDialog With {.Document = pd}
                d.ShowDialog()
            End Using
        Else
            pd.Print()
        End If
    End Sub
#End Region
End Class
