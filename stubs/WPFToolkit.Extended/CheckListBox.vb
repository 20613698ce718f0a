' Stands in for the Extended WPF Toolkit's CheckListBox: a list with a check box per item of
' ItemsSource (DisplayMemberPath applies); CheckedItems lists the checked items.
Imports System.Windows.Data

Public Class CheckListBox
    Inherits ListBox

    Public Sub New()
        SelectionMode = System.Windows.Controls.SelectionMode.Multiple
        ' Each item is drawn as a check box tied to the item's IsSelected.
        Dim check As New FrameworkElementFactory(GetType(CheckBox))
        check.SetValue(MarginProperty, New Thickness(2))
        check.SetBinding(CheckBox.IsCheckedProperty, New Binding("IsSelected") With {.RelativeSource = RelativeSource.TemplatedParent, .Mode = BindingMode.TwoWay})
        For Each dp In {ContentControl.ContentProperty, ContentControl.ContentTemplateProperty, ContentControl.ContentTemplateSelectorProperty}
            check.SetBinding(dp, New Binding(dp.Name) With {.RelativeSource = RelativeSource.TemplatedParent})
        Next
        Dim itemStyle As New Style(GetType(ListBoxItem))
        itemStyle.Setters.Add(New Setter(TemplateProperty, New ControlTemplate(GetType(ListBoxItem)) With {.VisualTree = check}))
        ItemContainerStyle = itemStyle
    End Sub

    Public ReadOnly Property CheckedItems As IList
        Get
            Return SelectedItems
        End Get
    End Property

End Class
