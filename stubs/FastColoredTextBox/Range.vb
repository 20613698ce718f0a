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
    Public ReadOnly Property Start As Place
    Public ReadOnly Property [End] As Place

    Public Sub New(tb As FastColoredTextBox, start As Place, [end] As Place)
        Me.tb = tb
        Me.Start = start
        Me.End = [end]
    End Sub

    Public ReadOnly Property Text As String
        Get
            Dim a = tb.ToIndex(Start)
            Return tb.doc.Substring(a, Math.Max(0, tb.ToIndex([End]) - a)).Replace(FastColoredTextBox.LF, vbCrLf)
        End Get
    End Property

    ''' <summary>Removes the given styles from the range; with none given, every style.</summary>
    Public Sub ClearStyle(ParamArray styles As Style())
        Dim a = tb.ToIndex(Start)
        tb.ClearStyles(a, Math.Max(0, tb.ToIndex([End]) - a), styles)
    End Sub

    Public Sub SetStyle(style As Style, regexPattern As String)
        SetStyle(style, regexPattern, RegexOptions.None)
    End Sub

    ''' <summary>Gives style to every match of the pattern within the range.</summary>
    Public Sub SetStyle(style As Style, regexPattern As String, options As RegexOptions)
        Dim a = tb.ToIndex(Start)
        tb.SetStyles(a, Math.Max(0, tb.ToIndex([End]) - a), style, New Regex(regexPattern, options))
    End Sub

    ''' <summary>The last line with text in the range (an End at char 0 only closes the line before).</summary>
    Private ReadOnly Property LastLine As Integer
        Get
            Return If([End].iChar = 0 AndAlso [End].iLine > Start.iLine, [End].iLine - 1, [End].iLine)
        End Get
    End Property

    Public Sub ClearFoldingMarkers()
        tb.ClearMarkers(Start.iLine, LastLine)
    End Sub

    ''' <summary>Lines of the range matching either pattern become folding markers (block start / end).</summary>
    Public Sub SetFoldingMarkers(startFoldingPattern As String, finishFoldingPattern As String)
        tb.SetMarkers(Start.iLine, LastLine, startFoldingPattern, finishFoldingPattern)
    End Sub
End Class
