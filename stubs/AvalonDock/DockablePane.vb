' Stands in for AvalonDock 1.x DockablePane: shows its DockableContents as tabs and is collapsed
' while it holds none.
Public Class DockablePane
    Inherits TabControl

    Public Sub New()
        Visibility = Visibility.Collapsed
    End Sub

    Protected Overrides Sub OnItemsChanged(e As Specialized.NotifyCollectionChangedEventArgs)
        MyBase.OnItemsChanged(e)
        Visibility = If(HasItems, Visibility.Visible, Visibility.Collapsed)
        ' A tab added at run time comes to the front.
        If e.Action = Specialized.NotifyCollectionChangedAction.Add AndAlso IsLoaded Then SelectedItem = e.NewItems(0)
    End Sub
End Class
