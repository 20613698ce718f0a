' Handles mouse-wheel zoom: wheel up raises the zoom by a tenth of its current value, and wheel
' down lowers it by a tenth.
Imports System.Windows.Controls.Primitives
Imports System.Windows

Public Class ImageViewer
    Private Sub ZoomControl_MouseWheel(sender As Object, e As System.Windows.Input.MouseWheelEventArgs)
        Try
            If e.Delta > 0 Then
                ' The step is multiplicative, so 100 becomes 110. A step that would pass 200 is
                ' skipped rather than clamped, so 190 stays at 190.
                If myZoom.Zoom + (myZoom.Zoom * 0.1) <= 200 Then
                    myZoom.Zoom = myZoom.Zoom + (myZoom.Zoom * 0.1)
                End If
            Else
                If myZoom.Zoom - (myZoom.Zoom * 0.1) >= 0.05 Then
                    myZoom.Zoom = myZoom.Zoom - (myZoom.Zoom * 0.1)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub
End Class
