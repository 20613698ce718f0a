' Stands in for FastColoredTextBox's PrintDialogSettings (what FastColoredTextBox.Print shows and prints).

''' <summary>Options for FastColoredTextBox.Print.</summary>
Public Class PrintDialogSettings
    Public Property ShowPageSetupDialog As Boolean
    Public Property ShowPrintDialog As Boolean
    Public Property ShowPrintPreviewDialog As Boolean
    Public Property IncludeLineNumbers As Boolean
    Public Property Title As String = ""
    Public Property Header As String = ""
    Public Property Footer As String = ""
End Class
