' Stands in for FastColoredTextBox, the Windows Forms code editor control.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>Line numbers that carry a bookmark.</summary>
Public Class Bookmarks
    Friend ReadOnly Lines As New List(Of Integer)
    Public Sub Add(iLine As Integer)
        If Not Lines.Contains(iLine) Then Lines.Add(iLine)
    End Sub
    Public Sub Remove(iLine As Integer)
        Lines.Remove(iLine)
    End Sub
End Class

''' <summary>Code editor: a RichTextBox addressed by line and char.</summary>
Public Class FastColoredTextBox : Inherits UserControl
    Friend ReadOnly rtb As New RichTextBox

    Public Shadows Event TextChanged As EventHandler(Of TextChangedEventArgs)
    Public Event TextChangedDelayed As EventHandler(Of TextChangedEventArgs)
    Public Event ToolTipNeeded As EventHandler(Of ToolTipNeededEventArgs)

    Public ReadOnly Property Bookmarks As New Bookmarks
    Public Property ShowFoldingLines As Boolean
    Public Property ChangedLineColor As Color = Color.Transparent
    Public Property IsChanged As Boolean
    Public Property Zoom As Integer = 100
    Public Property SourceTextBox As FastColoredTextBox

    Public ReadOnly Property Selection As Range
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Range As Range
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetLine(iLine As Integer) As Range
        Return Nothing
    End Function

    Public Function GetLineText(iLine As Integer) As String
        Return ""
    End Function

    Public Sub InsertText(text As String)
        InsertText(text, True)
    End Sub

    Public Sub InsertText(text As String, jumpToCaret As Boolean)
    End Sub

    Public Shadows Sub AppendText(text As String)
    End Sub

    Public Sub GoEnd()
    End Sub

    Public Function GotoNextBookmark(iLine As Integer) As Boolean
        Return False
    End Function

    Public Function GotoPrevBookmark(iLine As Integer) As Boolean
        Return False
    End Function

    Public Sub CollapseBlock(fromLine As Integer, toLine As Integer)
    End Sub

    Public Sub CollapseAllFoldingBlocks()
    End Sub

    Public Sub ExpandAllFoldingBlocks()
    End Sub

    Public Sub Undo()
    End Sub

    Public Sub Redo()
    End Sub

    Public Sub Print(settings As PrintDialogSettings)
    End Sub

    Public Sub ShowGoToDialog()
    End Sub

    Public Function ProcessKey(keyData As Keys) As Boolean
        Return False
    End Function

    Public Sub SaveToFile(fileName As String, enc As System.Text.Encoding)
    End Sub
End Class
