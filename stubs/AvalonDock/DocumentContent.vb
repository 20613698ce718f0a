' Stands in for AvalonDock 1.x DocumentContent: a document tab of a DocumentPane.
Public Class DocumentContent
    Inherits ManagedContent

    ''' <summary>
    ''' Adds the document to the manager's first document pane and selects it.
    ''' </summary>
    Public Sub Show(manager As DockingManager)
        If Me.Parent Is Nothing Then manager.DocumentPanes()(0).Items.Add(Me)
        IsSelected = True
    End Sub
End Class
