Partial Public Class FasterProperties
    Inherits System.Windows.Window
#Region "console"

#End Region
End Class
