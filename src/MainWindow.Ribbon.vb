' Connects ribbon buttons to the active code editor and rebuilds the ribbon's package tabs. Each
' editor handler does nothing while no editor is active, and otherwise forwards the command to
' that editor. The package dialog handler saves which packages load automatically, then passes the
' packages to display to LoadPackagesTabs. LoadPackagesTabs strips every non-Home tab and adds one
' tab for each recognised package name.
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Windows.Controls.Ribbon
Imports FastColoredTextBoxNS
Imports System.Windows
Imports System.Linq
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing
Imports System.Windows.Threading

Partial Public Class MainWindow
    Inherits System.Windows.Controls.Ribbon.RibbonWindow

#Region "Ribbon Panels"
    ''' <summary>
    ''' Every editor handler below checks ActiveCodeEditor first, so clicking with no editor open
    ''' does nothing instead of throwing.
    ''' </summary>
    Private Sub edt_AddBookmark_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Add_Bookmark()
        End If
    End Sub
    Private Sub edt_RemoveBookmark_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Remove_Bookmark()
        End If
    End Sub
    Private Sub edt_BookmarkPrevious_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Prev_Bookmark()
        End If
    End Sub
    Private Sub edt_BookmarkNext_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Next_Bookmark()
        End If
    End Sub
    Private Sub edt_Undo_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.undo()
        End If
    End Sub
    Private Sub edt_Redo_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.redo()
        End If
    End Sub
    Private Sub edt_ZoomIn_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Zoom_In()
        End If
    End Sub
    Private Sub edt_ZoomOut_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.Zoom_Out()
        End If
    End Sub

    Private Sub edt_Print_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.print()
        End If
    End Sub
    ''' <summary>
    ''' Find and Replace send Ctrl+F and Ctrl+H keystrokes to the underlying editor through
    ''' ProcessKey, so they open whatever those shortcuts are bound to there.
    ''' </summary>
    Private Sub edt_Find_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.myeditor.ProcessKey(Forms.Keys.Control Or Forms.Keys.F)
        End If
    End Sub
    Private Sub edt_Replace_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.myeditor.ProcessKey(Forms.Keys.Control Or Forms.Keys.H)
        End If
    End Sub
    Private Sub edt_GoTo_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(ActiveCodeEditor) Then
            ActiveCodeEditor.myeditor.ShowGoToDialog()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Opens the package dialog modally and changes nothing unless IsApply is set after it closes.
    ''' </summary>
    Private Sub rb_PackegesPanels_Click(sender As System.Object, e As System.Windows.RoutedEventArgs)
        Dim pack As New PackagePanels
        pack.ShowDialog()
        If pack.IsApply Then
            ' A fresh list replaces the saved one, so packages no longer marked AutoLoad are
            ' dropped from the setting rather than left over.
            My.Application.Faster_Settings.RibbonVisibleTabs = New List(Of String)
            For i As Integer = 0 To pack.lst_PackTab.Count - 1
                If pack.lst_PackTab(i).AutoLoad = True Then
                    My.Application.Faster_Settings.RibbonVisibleTabs.Add(pack.lst_PackTab(i).Package)
                End If
            Next
            ' Display, not AutoLoad, decides what appears now, so a package can be shown this
            ' session without loading on the next start, or the reverse.
            Dim VisiblePck As List(Of String) = New List(Of String)
            For i As Integer = 0 To pack.lst_PackTab.Count - 1
                If pack.lst_PackTab(i).Display = True Then
                    VisiblePck.Add(pack.lst_PackTab(i).Package)
                End If
            Next
            ' Passing a non-Nothing list makes LoadPackagesTabs use it instead of the saved
            ' setting.
            LoadPackagesTabs(VisiblePck)
        End If
    End Sub
    ''' <summary>
    ''' Pass Nothing to rebuild from the saved RibbonVisibleTabs setting. Names other than the four
    ''' handled below are skipped silently.
    ''' </summary>
    Public Sub LoadPackagesTabs(ByVal Pckg As List(Of String))
        ' Walks backwards so RemoveAt does not shift items not yet visited. With Home, A, B it
        ' removes index 2, then index 1, and keeps Home. A forward loop would skip B after
        ' removing A.
        For i As Integer = Ribbon.Items.Count - 1 To 0 Step -1
            If Not Ribbon.Items(i).tag.ToString = "Home" Then
                Ribbon.Items.RemoveAt(i)
            End If
        Next

        ' If both the argument and the saved setting are Nothing, only the Home tab remains.
        If IsNothing(Pckg) Then
            If Not IsNothing(My.Application.Faster_Settings.RibbonVisibleTabs) Then
                For i As Integer = 0 To My.Application.Faster_Settings.RibbonVisibleTabs.Count - 1
                    Select Case My.Application.Faster_Settings.RibbonVisibleTabs(i)
                        Case "graphics"
                            LoadTab_Graphics()
                        Case "grDevices"
                            LoadTab_grDevices()
                        Case "lattice"
                            LoadTab_lattice()
                        Case "RColorBrewer"
                            LoadTab_RColorBrewer()
                    End Select
                Next
            End If
        Else
            For i As Integer = 0 To Pckg.Count - 1
                Select Case Pckg(i)
                    Case "graphics"
                        LoadTab_Graphics()
                    Case "grDevices"
                        LoadTab_grDevices()
                    Case "lattice"
                        LoadTab_lattice()
                    Case "RColorBrewer"
                        LoadTab_RColorBrewer()
                End Select
            Next
        End If

    End Sub


End Class
