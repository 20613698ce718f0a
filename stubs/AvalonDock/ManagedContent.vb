' Stands in for AvalonDock 1.x ManagedContent: a tab (its header shows Icon, Title and a close button)
' whose Content is hosted directly.
Imports System.Windows.Media

Public Class ManagedContent
    Inherits TabItem

    Private ReadOnly myIcon As New Image With {.MaxWidth = 16, .MaxHeight = 16, .Margin = New Thickness(0, 0, 4, 0)}
    Private ReadOnly myTitle As New TextBlock

    Public Sub New()
        Dim close As New Button With {.Content = "×", .Padding = New Thickness(3, 0, 3, 0), .Margin = New Thickness(6, 0, 0, 0),
                                      .Background = Brushes.Transparent, .BorderThickness = New Thickness(0), .Focusable = False}
        AddHandler close.Click, Sub() OnClose()
        Dim header As New StackPanel With {.Orientation = Orientation.Horizontal}
        header.Children.Add(myIcon)
        header.Children.Add(myTitle)
        header.Children.Add(close)
        Me.Header = header
    End Sub

    Public Property Title As String
        Get
            Return myTitle.Text
        End Get
        Set(value As String)
            myTitle.Text = value
        End Set
    End Property

    Public Property Icon As ImageSource
        Get
            Return myIcon.Source
        End Get
        Set(value As ImageSource)
            myIcon.Source = value
        End Set
    End Property

    ''' <summary>
    ''' The header's close button: takes the tab out of its pane.
    ''' </summary>
    Protected Overridable Sub OnClose()
        Dim pane = TryCast(Me.Parent, ItemsControl)
        If pane IsNot Nothing Then pane.Items.Remove(Me)
    End Sub
End Class
