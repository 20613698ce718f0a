' Stands in for FastColoredTextBox's AutocompleteItem, AutocompleteMenu and AutocompleteListView.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>One entry the autocomplete menu can offer.</summary>
Public Class AutocompleteItem
    ''' <summary>
    ''' These fields are Friend in this stub, while the library exposes Text, ImageIndex, MenuText,
    ''' ToolTipTitle and ToolTipText as public members, so code outside this assembly cannot read
    ''' them here.
    ''' </summary>
    Friend Text As String
    Friend ImageIndex As Integer = -1
    Friend MenuText As String
    Friend ToolTipTitle As String
    Friend ToolTipText As String

    Public Sub New(text As String)
        Me.Text = text
    End Sub

    Public Sub New(text As String, imageIndex As Integer, menuText As String, toolTipTitle As String, toolTipText As String)
        Me.Text = text
        Me.ImageIndex = imageIndex
        Me.MenuText = menuText
        Me.ToolTipTitle = toolTipTitle
        Me.ToolTipText = toolTipText
    End Sub
End Class

''' <summary>The list inside the menu; the item under the mouse is painted in the menu's HoveredColor.</summary>
Public Class AutocompleteListView : Inherits ListBox
    Friend Source As IEnumerable(Of AutocompleteItem) = New List(Of AutocompleteItem)
    Friend Menu As AutocompleteMenu
    Private hovered As Integer = -1

    Friend Sub New()
        DrawMode = DrawMode.OwnerDrawFixed
        IntegralHeight = False
        BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>The items the menu chooses from.</summary>
    Public Sub SetAutocompleteItems(items As IEnumerable(Of AutocompleteItem))
        Source = items
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        If e.Index < 0 Then Return
        Dim it = CType(Items(e.Index), AutocompleteItem)
        Dim back = If(e.Index = hovered, Menu.HoveredColor, If((e.State And DrawItemState.Selected) <> 0, SystemColors.Highlight, BackColor))
        Using b As New SolidBrush(back)
            e.Graphics.FillRectangle(b, e.Bounds)
        End Using
        Dim fore = If((e.State And DrawItemState.Selected) <> 0 AndAlso e.Index <> hovered, SystemColors.HighlightText, ForeColor)
        TextRenderer.DrawText(e.Graphics, If(it.MenuText, it.Text), Font, e.Bounds, fore, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim i = IndexFromPoint(e.Location)
        If i <> hovered Then
            hovered = i
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(e As EventArgs)
        MyBase.OnMouseLeave(e)
        hovered = -1
        Invalidate()
    End Sub
End Class

''' <summary>A drop-down under the caret offering the items that start with the word being typed.</summary>
Public Class AutocompleteMenu : Inherits ToolStripDropDown
    Private ReadOnly tb As FastColoredTextBox
    Private ReadOnly host As ToolStripControlHost
    Private WithEvents appearTimer As New Timer
    Private WithEvents list As New AutocompleteListView
    Private ReadOnly tip As New ToolTip
    Private fragmentStart As Integer

    Public Property MinFragmentLength As Integer = 2
    Public Property AppearInterval As Integer = 500
    Public Property ToolTipDuration As Integer = 3000
    Public Property HoveredColor As Color = Color.LightSkyBlue

    Public Sub New(tb As FastColoredTextBox)
        Me.tb = tb
        AutoClose = False
        Padding = Padding.Empty
        list.Menu = Me
        host = New ToolStripControlHost(list) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty}
        MyBase.Items.Add(host)
        tb.menus.Add(Me)
        AddHandler tb.rtb.KeyPress, Sub() RestartTimer()
        AddHandler tb.rtb.MouseDown, Sub() Close()
        AddHandler tb.rtb.LostFocus, Sub() tb.BeginInvoke(New MethodInvoker(Sub() If Not list.Focused AndAlso Not tb.rtb.Focused Then Close()))
    End Sub

    Public Shadows ReadOnly Property Items As AutocompleteListView
        Get
            Return list
        End Get
    End Property

    Private Sub RestartTimer()
        appearTimer.Stop()
        appearTimer.Interval = Math.Max(1, AppearInterval)
        appearTimer.Start()
    End Sub

    ''' <summary>
    ''' Finds the fragment before the caret (the run of chars up to a space or bracket, or its tail from
    ''' a word boundary) with the longest match among the items, and shows those items.
    ''' </summary>
    Private Sub appearTimer_Tick(sender As Object, e As EventArgs) Handles appearTimer.Tick
        appearTimer.Stop()
        Dim doc = tb.doc, caret = Math.Min(tb.rtb.SelectionStart, doc.Length)
        Dim a = caret
        ' The fragment stops only at the listed spaces, brackets, quotes, tabs and line feeds.
        ' This stub has no SearchPattern, whereas the library takes the fragment as the run of
        ' characters before the caret that match its SearchPattern regular expression, which by
        ' default is word characters and dots.
        While a > 0 AndAlso (" ()[]{},;""'" & vbTab & vbLf).IndexOf(doc(a - 1)) < 0
            a -= 1
        End While
        Dim found As List(Of AutocompleteItem) = Nothing
        For i = a To caret - Math.Max(1, MinFragmentLength)
            If i > a AndAlso FastColoredTextBox.IsWordChar(doc(i)) = FastColoredTextBox.IsWordChar(doc(i - 1)) Then Continue For
            Dim fragment = doc.Substring(i, caret - i)
            found = list.Source.Where(Function(it) it.Text.StartsWith(fragment, StringComparison.OrdinalIgnoreCase)).ToList()
            If found.Count = 1 AndAlso found(0).Text = fragment Then found.Clear()
            If found.Count > 0 Then
                fragmentStart = i
                Exit For
            End If
        Next
        If found Is Nothing OrElse found.Count = 0 Then
            Close()
            Return
        End If
        list.BeginUpdate()
        list.Items.Clear()
        list.Items.AddRange(found.ToArray())
        list.EndUpdate()
        Dim width = 150
        For Each it In found
            width = Math.Max(width, TextRenderer.MeasureText(If(it.MenuText, it.Text), list.Font).Width + 20)
        Next
        host.Size = New Size(Math.Min(width, 500), Math.Min(found.Count, 10) * list.ItemHeight + 4)
        list.Size = host.Size
        Dim pt = tb.rtb.GetPositionFromCharIndex(fragmentStart)
        pt.Y += CInt(tb.rtb.Font.GetHeight() * tb.rtb.ZoomFactor) + 2
        Show(tb.rtb, pt)
        list.SelectedIndex = 0
        tb.rtb.Focus()
    End Sub

    ''' <summary>Keys for the open menu: Up/Down choose, Enter/Tab insert, Escape closes.</summary>
    Friend Function HandleKey(keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Down
                list.SelectedIndex = Math.Min(list.SelectedIndex + 1, list.Items.Count - 1)
            Case Keys.Up
                list.SelectedIndex = Math.Max(list.SelectedIndex - 1, 0)
            ' Tab always completes here, unlike the library, which treats Tab as a completion key
            ' only when AllowTabKey is set. PageUp and PageDown also move through the library's
            ' list, but this stub does not handle them.
            Case Keys.Enter, Keys.Tab
                Complete()
            Case Keys.Escape
                Close()
            Case Else
                Return False
        End Select
        Return True
    End Function

    ''' <summary>Replaces the fragment with the chosen item's text.</summary>
    Private Sub Complete()
        Dim it = TryCast(list.SelectedItem, AutocompleteItem)
        Close()
        If it Is Nothing Then Return
        tb.rtb.Select(fragmentStart, Math.Max(0, tb.rtb.SelectionStart - fragmentStart))
        tb.InsertText(it.Text)
        tb.rtb.Focus()
    End Sub

    Private Sub list_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles list.MouseDoubleClick
        Complete()
    End Sub

    Private Sub list_SelectedIndexChanged(sender As Object, e As EventArgs) Handles list.SelectedIndexChanged
        Dim it = TryCast(list.SelectedItem, AutocompleteItem)
        tip.Hide(list)
        If it Is Nothing OrElse (String.IsNullOrEmpty(it.ToolTipTitle) AndAlso String.IsNullOrEmpty(it.ToolTipText)) Then Return
        tip.ToolTipTitle = If(it.ToolTipTitle, "")
        tip.Show(If(String.IsNullOrEmpty(it.ToolTipText), it.ToolTipTitle, it.ToolTipText), list, list.Width + 3, (list.SelectedIndex - list.TopIndex) * list.ItemHeight, ToolTipDuration)
    End Sub

    Protected Overrides Sub OnClosed(e As ToolStripDropDownClosedEventArgs)
        MyBase.OnClosed(e)
        tip.Hide(list)
    End Sub
End Class
