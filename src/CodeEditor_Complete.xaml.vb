''' <summary>
''' Picks one of several catalogue functions of the same name; the caller fills myList and reads
''' SelectedItem.
''' </summary>
Public Class CodeEditor_Complete
    ''' <summary>
    ''' Only OK, Enter or a double-click set this; Cancel, Esc or closing the window leave it False.
    ''' </summary>
    Public isApply As Boolean = False

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The caller's myList.Focus() runs before the window is shown, so the selected row takes
        ' the keyboard focus here and the arrow keys start from it.
        Dim item As ListViewItem = myList.ItemContainerGenerator.ContainerFromItem(myList.SelectedItem)
        If item IsNot Nothing Then item.Focus()
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter OrElse e.Key = Key.Return Then
            Button2_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub myList_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles myList.MouseDoubleClick
        Button2_Click(Nothing, Nothing)
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Me.isApply = True
        Me.Close()
    End Sub
End Class
