' Sends the folder chosen in the picker to the working-directory panel, either from a menu item or
' by pressing F5 in the picker. Both handlers do the same steps in order: set the panel's
' SelectedDirectory, refresh it so it reads that path, then show its window.
Imports System.Windows.Controls.Ribbon
Imports System.Windows
Imports System.Windows.Input

Public Class pnl_ProjectDirectory
    Private Sub MenuItem_Click(sender As Object, e As RoutedEventArgs)
        ' Nothing happens when no folder is selected.
        If Not IsNothing(FolderPickerControl1.SelectedPath) Then
            Dim w As MainWindow = Application.Current.MainWindow
            ' Assumes wndWorkDir's content is a pnl_WorkDir; the conversion fails otherwise.
            Dim wp As pnl_WorkDir = w.wndWorkDir.Content
            wp.SelectedDirectory = FolderPickerControl1.SelectedPath.ToString
            wp.Refresh()
            w.wndWorkDir.Show()
        End If
    End Sub

    Private Sub FolderPickerControl1_KeyDown(sender As Object, e As KeyEventArgs) Handles FolderPickerControl1.KeyDown
        If e.Key = Key.F5 Then
            If Not IsNothing(FolderPickerControl1.SelectedPath) Then
                Dim w As MainWindow = Application.Current.MainWindow
                Dim wp As pnl_WorkDir = w.wndWorkDir.Content
                wp.SelectedDirectory = FolderPickerControl1.SelectedPath.ToString
                wp.Refresh()
                w.wndWorkDir.Show()
            End If

        End If
    End Sub
End Class
