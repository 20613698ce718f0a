' Stands in for FastColoredTextBox's Place and Range (a span of the editor's text by line and char).
Imports System.Text.RegularExpressions

''' <summary>A position in the text: line and char within the line, both 0-based.</summary>
Public Structure Place
    Public iLine As Integer
    Public iChar As Integer
    Public Sub New(iChar As Integer, iLine As Integer)
        Me.iChar = iChar
        Me.iLine = iLine
    End Sub
End Structure

''' <summary>A span of an editor's text, from Start to End.</summary>
Public Class Range
    Private ReadOnly tb As FastColoredTextBox
    Public Property Start As Place
    Public Property [End] As Place

    Friend Sub New(tb As FastColoredTextBox, start As Place, [end] As Place)
        Me.tb = tb
        Me.Start = start
        Me.End = [end]
    End Sub

    Public ReadOnly Property Text As String
        Get
            Return ""
        End Get
    End Property

    Public Sub ClearStyle(ParamArray styles As Style())
    End Sub

    Public Sub SetStyle(style As Style, regexPattern As String)
        SetStyle(style, regexPattern, RegexOptions.None)
    End Sub

    Public Sub SetStyle(style As Style, regexPattern As String, options As RegexOptions)
    End Sub

    Public Sub ClearFoldingMarkers()
    End Sub

    Public Sub SetFoldingMarkers(startFoldingPattern As String, finishFoldingPattern As String)
    End Sub
End Class
