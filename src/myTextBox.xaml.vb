Imports System.Windows.Media

Public Class myTextBox
    Public Property Text As String
        Get
            ' Empty text returns "" even in character mode, so no quoted empty string is produced.
            If textBox.Text <> "" Then
                If IsCharacter Then
                    ' Example: abc becomes "abc"; the text is wrapped without escaping.
                    Return """" + textBox.Text + """"
                Else
                    Return textBox.Text
                End If
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            textBox.Text = value
        End Set
    End Property

    Public Property IsCharacter As Boolean
        Get
            Return tgButton.IsChecked
        End Get
        Set(value As Boolean)
            tgButton.IsChecked = value
        End Set
    End Property

    Private Sub tgButton_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles tgButton.Checked
        ' The yellow background shows that the value will be quoted.
        textBox.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFFFE879"))
    End Sub

    Private Sub tgButton_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles tgButton.Unchecked
        textBox.Background = New SolidColorBrush(Colors.White)
    End Sub
End Class
