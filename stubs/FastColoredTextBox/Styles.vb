' Stands in for FastColoredTextBox's Style and TextStyle (how matched text is coloured).
Imports System.Drawing

''' <summary>Base of the styles a Range can carry.</summary>
Public MustInherit Class Style
End Class

''' <summary>Fore colour, background and font style for text.</summary>
Public Class TextStyle : Inherits Style
    Public Property ForeBrush As Brush
    Public Property BackgroundBrush As Brush
    Public Property FontStyle As FontStyle

    Public Sub New(foreBrush As Brush, backgroundBrush As Brush, fontStyle As FontStyle)
        Me.ForeBrush = foreBrush
        Me.BackgroundBrush = backgroundBrush
        Me.FontStyle = fontStyle
    End Sub
End Class
