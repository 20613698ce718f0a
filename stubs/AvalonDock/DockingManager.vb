' Stands in for AvalonDock 1.x DockingManager: a ContentControl holding a layout of panes; it finds
' its DocumentPanes in its logical tree.
Public Class DockingManager
    Inherits ContentControl

    Private myActiveDocument As ManagedContent

    ''' <summary>
    ''' Raised when the selected tab of a document pane changes.
    ''' </summary>
    Public Event ActiveDocumentChanged As EventHandler

    Public Sub New()
        ' A selection made while the layout was still being built is picked up here.
        AddHandler Loaded, Sub()
                               If myActiveDocument Is Nothing AndAlso DocumentPanes().Count > 0 Then
                                   ActiveDocument = TryCast(DocumentPanes()(0).SelectedItem, ManagedContent)
                               End If
                           End Sub
    End Sub

    Public Property ActiveDocument As ManagedContent
        Get
            Return myActiveDocument
        End Get
        Friend Set(value As ManagedContent)
            If value IsNot myActiveDocument Then
                myActiveDocument = value
                RaiseEvent ActiveDocumentChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The DocumentContents of all document panes, pane by pane.
    ''' </summary>
    Public ReadOnly Property Documents As List(Of DocumentContent)
        Get
            Dim list As New List(Of DocumentContent)
            For Each pane In DocumentPanes()
                list.AddRange(pane.Items.OfType(Of DocumentContent)())
            Next
            Return list
        End Get
    End Property

    Friend Function DocumentPanes() As List(Of DocumentPane)
        Dim panes As New List(Of DocumentPane)
        AddPanes(Me, panes)
        Return panes
    End Function

    Private Shared Sub AddPanes(node As DependencyObject, panes As List(Of DocumentPane))
        For Each child In LogicalTreeHelper.GetChildren(node)
            If TypeOf child Is DocumentPane Then
                panes.Add(child)
            ElseIf TypeOf child Is DependencyObject AndAlso Not TypeOf child Is ManagedContent Then
                AddPanes(child, panes)
            End If
        Next
    End Sub
End Class
