' Stands in for WPFExtensions' ZoomControl: scales its content by Zoom; dragging with the left
' mouse button pans it.
Imports System.Windows.Input
Imports System.Windows.Media

Namespace Controls
    ''' <summary>
    ''' This stub changes Zoom only through the property and ignores the mouse wheel, unlike
    ''' WPFExtensions' ZoomControl, where the wheel zooms the content.
    ''' </summary>
    Public Class ZoomControl
        Inherits ContentControl

        Private ReadOnly myScale As New ScaleTransform(1, 1)
        Private ReadOnly myMove As New TranslateTransform
        Private myDragStart As Point

        Public Sub New()
            ClipToBounds = True
            Background = Brushes.Transparent
        End Sub

        Public Property Zoom As Double
            Get
                Return myScale.ScaleX
            End Get
            Set(value As Double)
                myScale.ScaleX = value
                myScale.ScaleY = value
            End Set
        End Property

        Protected Overrides Sub OnContentChanged(oldContent As Object, newContent As Object)
            MyBase.OnContentChanged(oldContent, newContent)
            Dim element = TryCast(newContent, UIElement)
            If element IsNot Nothing Then
                Dim transform As New TransformGroup
                transform.Children.Add(myScale)
                transform.Children.Add(myMove)
                element.RenderTransform = transform
            End If
        End Sub

        Protected Overrides Sub OnMouseLeftButtonDown(e As MouseButtonEventArgs)
            MyBase.OnMouseLeftButtonDown(e)
            myDragStart = e.GetPosition(Me) - New Vector(myMove.X, myMove.Y)
            CaptureMouse()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If IsMouseCaptured Then
                Dim position = e.GetPosition(Me)
                myMove.X = position.X - myDragStart.X
                myMove.Y = position.Y - myDragStart.Y
            End If
        End Sub

        Protected Overrides Sub OnMouseLeftButtonUp(e As MouseButtonEventArgs)
            MyBase.OnMouseLeftButtonUp(e)
            ReleaseMouseCapture()
        End Sub
    End Class
End Namespace
