''' <summary>
''' Closes the About window when its button is clicked.
''' </summary>
Public Class About

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()

    End Sub
End Class
