''' <summary>
''' Picks one of several R installations; the caller fills myList and reads SelectedIndex.
''' </summary>
Public Class RConnection
    ''' <summary>
    ''' Only OK sets this; Cancel, Esc or closing the window leave it False.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.isApply = True
        Me.Close()
    End Sub
End Class
