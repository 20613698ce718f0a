' Stands in for FastColoredTextBox's Ruler (a column ruler over an editor).
Imports System.Windows.Forms

''' <summary>Column ruler for Target.</summary>
Public Class Ruler : Inherits Control
    Public Property Target As FastColoredTextBox
End Class
