' Stands in for AvalonDock 1.x DockableContent: a panel tab that can be hidden, shown again and
' collapsed to its header (auto-hide; a double click on the header toggles it too).
Public Class DockableContent
    Inherits ManagedContent

    Private myPane As ItemsControl
    Private isAutoHidden As Boolean

    ''' <summary>
    ''' Puts a hidden panel back into its pane, expands it and selects it.
    ''' </summary>
    Public Sub Show()
        If Me.Parent Is Nothing AndAlso myPane IsNot Nothing Then myPane.Items.Add(Me)
        If isAutoHidden Then ToggleAutoHide()
        IsSelected = True
    End Sub

    ''' <summary>
    ''' Takes the panel out of its pane, remembering the pane for Show.
    ''' </summary>
    Public Sub Hide()
        Dim pane = TryCast(Me.Parent, ItemsControl)
        If pane IsNot Nothing Then
            myPane = pane
            pane.Items.Remove(Me)
        End If
    End Sub

    Public Sub ToggleAutoHide()
        isAutoHidden = Not isAutoHidden
        Dim element = TryCast(Content, UIElement)
        If element IsNot Nothing Then element.Visibility = If(isAutoHidden, Visibility.Collapsed, Visibility.Visible)
    End Sub

    Protected Overrides Sub OnClose()
        Hide()
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As Input.MouseButtonEventArgs)
        MyBase.OnMouseDoubleClick(e)
        ToggleAutoHide()
    End Sub
End Class
