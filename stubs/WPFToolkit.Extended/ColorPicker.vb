' Stands in for the Extended WPF Toolkit's ColorPicker: a swatch button that opens a palette of the
' named colours and an ARGB hex box (#AARRGGBB or a colour name); SelectedColorChanged on each change.
Imports System.Windows.Controls.Primitives
Imports System.Windows.Shapes

Public Class ColorPicker
    Inherits ContentControl

    Public Shared ReadOnly SelectedColorProperty As DependencyProperty = DependencyProperty.Register("SelectedColor", GetType(Color), GetType(ColorPicker),
        New FrameworkPropertyMetadata(Colors.Black, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, AddressOf OnSelectedColorChanged))
    Public Shared ReadOnly SelectedColorChangedEvent As RoutedEvent = EventManager.RegisterRoutedEvent("SelectedColorChanged", RoutingStrategy.Bubble,
        GetType(RoutedPropertyChangedEventHandler(Of Color)), GetType(ColorPicker))

    Private ReadOnly swatch As New Rectangle With {.Width = 40, .Height = 14, .Stroke = Brushes.Gray, .Fill = Brushes.Black}
    Private ReadOnly popup As New Popup With {.StaysOpen = False, .Placement = PlacementMode.Bottom}
    Private ReadOnly hexBox As New TextBox With {.Margin = New Thickness(0, 3, 0, 0)}

    Public Sub New()
        Dim button As New Button With {.Content = swatch, .Padding = New Thickness(2)}
        AddHandler button.Click, Sub() popup.IsOpen = True
        Dim palette As New WrapPanel With {.Width = 192}
        ' The palette is fixed to every property of Colors, and this stub has no setting to change
        ' it, unlike the toolkit's ColorPicker, whose AvailableColors and StandardColors
        ' collections can be replaced.
        For Each p In GetType(Colors).GetProperties()
            Dim c As Color = p.GetValue(Nothing, Nothing)
            Dim cell As New Button With {.Width = 16, .Height = 16, .ToolTip = p.Name, .Background = New SolidColorBrush(c)}
            AddHandler cell.Click, Sub()
                                       SelectedColor = c
                                       popup.IsOpen = False
                                   End Sub
            palette.Children.Add(cell)
        Next
        AddHandler hexBox.LostFocus, Sub() ApplyText()
        AddHandler hexBox.KeyDown, Sub(s, e)
                                       If e.Key = System.Windows.Input.Key.Enter Then ApplyText() : popup.IsOpen = False
                                   End Sub
        Dim panel As New StackPanel With {.Margin = New Thickness(3)}
        panel.Children.Add(palette)
        panel.Children.Add(hexBox)
        popup.Child = New Border With {.Child = panel, .Background = SystemColors.WindowBrush, .BorderBrush = Brushes.Gray, .BorderThickness = New Thickness(1)}
        popup.PlacementTarget = button
        Dim root As New Grid
        root.Children.Add(button)
        root.Children.Add(popup)
        Content = root
        ShowColor()
    End Sub

    Public Property SelectedColor As Color
        Get
            Return GetValue(SelectedColorProperty)
        End Get
        Set(value As Color)
            SetValue(SelectedColorProperty, value)
        End Set
    End Property

    Public Custom Event SelectedColorChanged As RoutedPropertyChangedEventHandler(Of Color)
        AddHandler(value As RoutedPropertyChangedEventHandler(Of Color))
            Me.AddHandler(SelectedColorChangedEvent, value)
        End AddHandler
        RemoveHandler(value As RoutedPropertyChangedEventHandler(Of Color))
            Me.RemoveHandler(SelectedColorChangedEvent, value)
        End RemoveHandler
        RaiseEvent(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color))
            Me.RaiseEvent(e)
        End RaiseEvent
    End Event

    Private Shared Sub OnSelectedColorChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim picker As ColorPicker = d
        picker.ShowColor()
        picker.RaiseEvent(New RoutedPropertyChangedEventArgs(Of Color)(e.OldValue, e.NewValue, SelectedColorChangedEvent))
    End Sub

    Private Sub ShowColor()
        swatch.Fill = New SolidColorBrush(SelectedColor)
        swatch.ToolTip = SelectedColor.ToString
        hexBox.Text = SelectedColor.ToString
    End Sub

    ' Text that is no colour puts the current one back.
    Private Sub ApplyText()
        Try
            Dim value = ColorConverter.ConvertFromString(hexBox.Text)
            If value IsNot Nothing Then SelectedColor = value
        Catch ex As FormatException
        End Try
        hexBox.Text = SelectedColor.ToString
    End Sub

End Class
