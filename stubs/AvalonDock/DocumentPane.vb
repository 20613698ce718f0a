' Stands in for AvalonDock 1.x DocumentPane: shows its DocumentContents as tabs; the selected tab
' is its DockingManager's ActiveDocument.
Public Class DocumentPane
    Inherits TabControl

    Protected Overrides Sub OnItemsChanged(e As Specialized.NotifyCollectionChangedEventArgs)
        MyBase.OnItemsChanged(e)
        ' A document added at run time comes to the front.
        If e.Action = Specialized.NotifyCollectionChangedAction.Add AndAlso IsLoaded Then SelectedItem = e.NewItems(0)
    End Sub

    Protected Overrides Sub OnSelectionChanged(e As SelectionChangedEventArgs)
        MyBase.OnSelectionChanged(e)
        Dim node As DependencyObject = Me
        Do While node IsNot Nothing AndAlso Not TypeOf node Is DockingManager
            node = LogicalTreeHelper.GetParent(node)
        Loop
        If node IsNot Nothing Then CType(node, DockingManager).ActiveDocument = TryCast(SelectedItem, ManagedContent)
    End Sub
End Class
