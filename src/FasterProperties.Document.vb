Partial Public Class FasterProperties
    Inherits System.Windows.Window

#Region "Document"

#Region "Foreground"

#End Region

#Region "Syntax Highlithing"

#End Region

#Region "AutoCompletion"

#End Region

#End Region

End Class
