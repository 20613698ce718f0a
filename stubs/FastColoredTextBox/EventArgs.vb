' Stands in for FastColoredTextBox's TextChangedEventArgs and ToolTipNeededEventArgs.

''' <summary>Carries the lines a text change touched.</summary>
Public Class TextChangedEventArgs : Inherits EventArgs
    Public ReadOnly Property ChangedRange As Range
    Friend Sub New(changedRange As Range)
        Me.ChangedRange = changedRange
    End Sub
End Class

''' <summary>Asks for the tooltip of the word under the mouse; a title or text set here is shown.</summary>
Public Class ToolTipNeededEventArgs : Inherits EventArgs
    Public ReadOnly Property HoveredWord As String
    Public ReadOnly Property Place As Place
    Public Property ToolTipTitle As String = ""
    Public Property ToolTipText As String = ""
    Friend Sub New(place As Place, hoveredWord As String)
        Me.Place = place
        Me.HoveredWord = hoveredWord
    End Sub
End Class
