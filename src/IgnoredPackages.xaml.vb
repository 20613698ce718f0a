Imports System.Windows
Imports Microsoft.Windows
Imports Microsoft.Windows.Controls


Public Class IgnoredPackages
    Inherits System.Windows.Window

    ''' <summary>
    ''' This stays False unless Button2 is used, so closing with Button1 or the title bar reads as
    ''' cancel. Callers should check it after the window closes.
    ''' </summary>
    Public isApply As Boolean = False

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' This is set before Close so the flag is already True when the caller resumes after the
        ' window closes.
        isApply = True
        Me.Close()
    End Sub
End Class
