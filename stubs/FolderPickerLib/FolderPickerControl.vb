' Stands in for FolderPickerLib's FolderPickerControl: a tree of this computer's drives and
' folders, each folder read when it is first expanded.
Imports System.IO

Public Class FolderPickerControl
    Inherits TreeView

    Private myInitialPath As String

    Public Sub New()
        For Each drive In DriveInfo.GetDrives()
            Items.Add(NewItem(drive.Name, drive.Name))
        Next
    End Sub

    ''' <summary>
    ''' The full path of the selected folder, or Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedPath As String
        Get
            Dim item = TryCast(SelectedItem, TreeViewItem)
            If item Is Nothing Then Return Nothing
            Return item.Tag
        End Get
    End Property

    ''' <summary>
    ''' Setting it expands the tree down to that folder, selects it and scrolls it into view.
    ''' </summary>
    Public Property InitialPath As String
        Get
            Return myInitialPath
        End Get
        Set(value As String)
            myInitialPath = value
            Dim target = Path.GetFullPath(value).TrimEnd("\"c)
            Dim level As ItemsControl = Me
            Dim found As TreeViewItem = Nothing
            Do
                Dim match As TreeViewItem = Nothing
                For Each item As TreeViewItem In level.Items
                    Dim itemPath = CStr(item.Tag).TrimEnd("\"c)
                    If String.Equals(itemPath, target, StringComparison.OrdinalIgnoreCase) OrElse
                       target.StartsWith(itemPath & "\", StringComparison.OrdinalIgnoreCase) Then
                        match = item
                        Exit For
                    End If
                Next
                If match Is Nothing Then Exit Do
                found = match
                If String.Equals(CStr(match.Tag).TrimEnd("\"c), target, StringComparison.OrdinalIgnoreCase) Then Exit Do
                match.IsExpanded = True
                level = match
            Loop
            If found IsNot Nothing Then
                found.IsSelected = True
                found.BringIntoView()
            End If
        End Set
    End Property

    Private Function NewItem(header As String, folder As String) As TreeViewItem
        Dim item As New TreeViewItem With {.Header = header, .Tag = folder}
        ' The placeholder gives the item an expander until its folders are read.
        item.Items.Add("...")
        AddHandler item.Expanded, AddressOf Item_Expanded
        Return item
    End Function

    Private Sub Item_Expanded(sender As Object, e As RoutedEventArgs)
        Dim item As TreeViewItem = sender
        If item.Items.Count <> 1 OrElse Not TypeOf item.Items(0) Is String Then Return
        item.Items.Clear()
        Try
            For Each folder In Directory.GetDirectories(item.Tag)
                item.Items.Add(NewItem(Path.GetFileName(folder), folder))
            Next
        Catch ex As Exception
            ' An unreadable drive or folder shows no subfolders.
        End Try
    End Sub
End Class
