' Wraps a text box with a toggle button and a hint label. The toggle marks the value as a
' character string, which quotes it on read and tints the box. The hint is visible only while the
' box is empty.
Imports System.Windows.Media

Public Class myTextBox
    Public Property Text As String
        Get
            ' For example, abc with the toggle on reads back as abc wrapped in double quotes. An
            ' empty box always reads as "" with no quotes. The setter stores raw text, so setting
            ' a value and reading it back adds quotes when the toggle is on.
            If textBox.Text <> "" Then
                If IsCharacter Then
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

    Public Property TextWrapping As TextWrapping
        Get
            Return textBox.TextWrapping
        End Get
        Set(value As TextWrapping)
            textBox.TextWrapping = value
        End Set
    End Property

    ' Vertical offset of the tooltip set on this control.
    Public Property TooltipInitVerticalOffset As Double
        Get
            ' The offset is stored as an attached property on this control itself, not on the
            ' inner text box.
            Return ToolTipService.GetVerticalOffset(Me)
        End Get
        Set(value As Double)
            ToolTipService.SetVerticalOffset(Me, value)
        End Set
    End Property

    ' Grey hint shown in the box while it is empty.
    Public Property myHint As String
        Get
            Return hint.Text
        End Get
        Set(value As String)
            hint.Text = value
        End Set
    End Property

    Private Sub textBox_TextChanged(sender As Object, e As TextChangedEventArgs) Handles textBox.TextChanged
        ' Hidden keeps the hint's layout space, so the box does not shift when the hint appears or
        ' disappears.
        hint.Visibility = If(textBox.Text = "", Visibility.Visible, Visibility.Hidden)
    End Sub

    Private Sub tgButton_Checked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles tgButton.Checked
        ' The tint signals to the user that Text will be returned quoted, and unchecking restores
        ' white.
        textBox.Background = New SolidColorBrush(ColorConverter.ConvertFromString("#FFFFE879"))
    End Sub

    Private Sub tgButton_Unchecked(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles tgButton.Unchecked
        textBox.Background = New SolidColorBrush(Colors.White)
    End Sub
End Class
