' WPF window that loads its XAML layout and holds a new settings instance.
Imports CustomExtensions
Imports System.Windows
Imports System.Windows.Controls
Imports FastColoredTextBoxNS

Partial Public Class FasterProperties
    Inherits System.Windows.Window

    ''' <summary>
    ''' Set before the constructor body runs, so it is non-Nothing unless a caller replaces it.
    ''' </summary>
    Public NewProperties As FasteR_Settings = New FasteR_Settings

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
