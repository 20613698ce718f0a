' Stands in for FastColoredTextBox's AutocompleteItem, AutocompleteMenu and AutocompleteListView.
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>One entry the autocomplete menu can offer.</summary>
Public Class AutocompleteItem
    Public Text As String
    Public ImageIndex As Integer = -1
    Public MenuText As String
    Public ToolTipTitle As String
    Public ToolTipText As String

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

''' <summary>The list inside the menu.</summary>
Public Class AutocompleteListView : Inherits ListBox
    Public Sub SetAutocompleteItems(items As IEnumerable(Of AutocompleteItem))
    End Sub
End Class

''' <summary>A drop-down under the caret offering the items that start with the word being typed.</summary>
Public Class AutocompleteMenu : Inherits ToolStripDropDown
    Public ReadOnly Property Items As New AutocompleteListView
    Public Property MinFragmentLength As Integer = 2
    Public Property AppearInterval As Integer = 500
    Public Property ToolTipDuration As Integer = 3000
    Public Property HoveredColor As Color = Color.Red

    Public Sub New(tb As FastColoredTextBox)
    End Sub
End Class
