''' <summary>
''' Interaction logic for Package_Info.xaml
''' </summary>
Public Class Package_Info

    ''' <summary>
    ''' This closes the window without setting DialogResult, so ShowDialog returns False.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
