' Stands in for FastColoredTextBox's find, replace and go-to dialogs.
Imports System.Windows.Forms

''' <summary>Find (and, in replace mode, replace) in an editor's text.</summary>
Friend Class FindForm : Inherits Form
    Private ReadOnly tb As FastColoredTextBox
    Private ReadOnly txtFind As New TextBox With {.Width = 220}
    Private ReadOnly txtReplace As New TextBox With {.Width = 220}
    ''' <summary>
    ''' Match case is the only option. The library's find dialog also offers whole-word and
    ''' regular-expression matching, so every search here is a plain text search.
    ''' </summary>
    Private ReadOnly cbCase As New CheckBox With {.Text = "Match case", .AutoSize = True}

    Public Sub New(tb As FastColoredTextBox, replace As Boolean)
        Me.tb = tb
        Text = If(replace, "Replace", "Find")
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        TopMost = True
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        Dim grid As New TableLayoutPanel With {.ColumnCount = 2, .AutoSize = True, .Padding = New Padding(6)}
        grid.Controls.Add(New Label With {.Text = "Find:", .AutoSize = True, .Anchor = AnchorStyles.Left})
        grid.Controls.Add(txtFind)
        If replace Then
            grid.Controls.Add(New Label With {.Text = "Replace with:", .AutoSize = True, .Anchor = AnchorStyles.Left})
            grid.Controls.Add(txtReplace)
        End If
        grid.Controls.Add(cbCase)
        grid.SetColumnSpan(cbCase, 2)
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        grid.Controls.Add(buttons)
        grid.SetColumnSpan(buttons, 2)
        Dim btnFind As New Button With {.Text = "Find next", .AutoSize = True}
        AddHandler btnFind.Click, Sub() FindNext()
        buttons.Controls.Add(btnFind)
        AcceptButton = btnFind
        If replace Then
            Dim btnReplace As New Button With {.Text = "Replace", .AutoSize = True}
            AddHandler btnReplace.Click, Sub() ReplaceOne()
            Dim btnAll As New Button With {.Text = "Replace all", .AutoSize = True}
            AddHandler btnAll.Click, Sub() ReplaceAll()
            buttons.Controls.Add(btnReplace)
            buttons.Controls.Add(btnAll)
        End If
        Dim btnClose As New Button With {.Text = "Close", .AutoSize = True}
        AddHandler btnClose.Click, Sub() Close()
        buttons.Controls.Add(btnClose)
        CancelButton = btnClose
        Controls.Add(grid)
        txtFind.Text = tb.rtb.SelectedText
    End Sub

    Private ReadOnly Property What As String
        Get
            Return txtFind.Text.Replace(vbCrLf, FastColoredTextBox.LF)
        End Get
    End Property

    Private ReadOnly Property Comparison As StringComparison
        Get
            Return If(cbCase.Checked, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    ''' <summary>Selects the next match after the selection, wrapping to the top.</summary>
    Private Function FindNext() As Boolean
        If What = "" Then Return False
        Dim from = Math.Min(tb.rtb.SelectionStart + tb.rtb.SelectionLength, tb.doc.Length)
        Dim i = tb.doc.IndexOf(What, from, Comparison)
        If i < 0 Then i = tb.doc.IndexOf(What, 0, Comparison)
        If i < 0 Then
            MessageBox.Show("""" & txtFind.Text & """ was not found.", Text)
            Return False
        End If
        tb.rtb.Select(i, What.Length)
        tb.rtb.ScrollToCaret()
        Return True
    End Function

    Private Sub ReplaceOne()
        If What <> "" AndAlso String.Equals(tb.rtb.SelectedText.Replace(vbCrLf, FastColoredTextBox.LF), What, Comparison) Then tb.InsertText(txtReplace.Text)
        FindNext()
    End Sub

    Private Sub ReplaceAll()
        If What = "" Then Return
        Dim found As New List(Of Integer)
        Dim i = tb.doc.IndexOf(What, 0, Comparison)
        While i >= 0
            found.Add(i)
            i = If(i + What.Length < tb.doc.Length, tb.doc.IndexOf(What, i + What.Length, Comparison), -1)
        End While
        For k = found.Count - 1 To 0 Step -1
            tb.ReplaceSpan(found(k), What.Length, txtReplace.Text)
        Next
        MessageBox.Show(found.Count & " occurrence(s) replaced.", Text)
    End Sub
End Class

''' <summary>Asks for a line number.</summary>
Friend Class GoToForm : Inherits Form
    Private ReadOnly num As New NumericUpDown With {.Minimum = 1, .Width = 120}

    Public Sub New(current As Integer, count As Integer)
        Text = "Go to line"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        num.Maximum = count
        num.Value = Math.Min(current, count)
        Dim grid As New FlowLayoutPanel With {.AutoSize = True, .Padding = New Padding(6), .FlowDirection = FlowDirection.TopDown}
        grid.Controls.Add(New Label With {.Text = "Line number (1 - " & count & "):", .AutoSize = True})
        grid.Controls.Add(num)
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim buttons As New FlowLayoutPanel With {.AutoSize = True}
        buttons.Controls.Add(ok)
        buttons.Controls.Add(cancel)
        grid.Controls.Add(buttons)
        AcceptButton = ok
        CancelButton = cancel
        Controls.Add(grid)
    End Sub

    Public ReadOnly Property LineNumber As Integer
        Get
            Return CInt(num.Value)
        End Get
    End Property
End Class
