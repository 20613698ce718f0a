' Loads R function and package catalogues from two tab-separated text files next to the executable
' into the shared My.Application.R_Func and R_Pac collections. It then presents them either as a
' package tree whose function nodes are built on first expansion, or as a filtered, sorted list.
' Refresh must run first, because every other handler reads only those shared collections plus the
' selected tree node or list row. Tree handlers find the chosen function by matching the node
' header against Command and the parent node header against Library, while list handlers get the
' R_Functions object directly from the bound row. Each action ends in the main window: text
' inserted into the active code editor, a function dialog, a help lookup, or a modal package info
' window.
Imports System.IO
Imports System.Windows.Media
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports FasterR.myDataClass

Public Class pnl_Functions

    '//+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' Status:              Implemented
    '//+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    Public Sub Refresh()
        ' Both shared collections are emptied before any file check, so when a data file is
        ' missing they stay empty while the tree, list and count labels keep whatever the previous
        ' Refresh put there.
        My.Application.R_Func.Clear()
        My.Application.R_Pac.Clear()
        Dim reader As StreamReader
        '*****************************************
        '// Load Functions
        '*****************************************
        Dim lineFunc As String
        ' Holds the tab-split columns of one fun_All.txt line; indexes 0 to 4 are read, so a line
        ' with fewer than five columns raises IndexOutOfRangeException, which escapes after the
        ' Finally closes the reader.
        Dim FUNCfields As String()
        Dim ObjFun As R_Functions
        '*****************************************
        '// Load Packages
        '*****************************************
        Dim linePac As String
        ' Holds the columns of one pkg_All.txt line; each line needs six columns (0 to 5), passed
        ' to R_Packages in file order.
        Dim PACfields As String()
        Dim ObjPac As R_Packages

        '*****************************************
        '// Load Functions
        '*****************************************
        If File.Exists(My.Application.Info.DirectoryPath & "\fun_All.txt") Then
            reader = New StreamReader(My.Application.Info.DirectoryPath & "\fun_All.txt")
            ' Try/Finally releases the file handle even when a malformed line throws partway
            ' through; the exception itself still reaches the caller of Refresh.
            Try
                '// skip file header
                reader.ReadLine()
                ' Reads until ReadLine returns Nothing at end of file, and every line after the
                ' header becomes its own R_Functions entry, so duplicate lines stay as separate
                ' entries and later lookups return the first one.
                Do
                    lineFunc = reader.ReadLine
                    If lineFunc Is Nothing Then Exit Do
                    FUNCfields = lineFunc.Split(ControlChars.Tab)
                    '// Fix null strings - IE missing functions defaults to NA.
                    If (FUNCfields(2) = "NA") Then FUNCfields(2) = "()" '// Fix missing parameters
                    If (FUNCfields(4) = "NA") Then FUNCfields(4) = "" '// Fix missing functions calls
                    ' Column 3 must be text CBool accepts; "NA" becomes "False" so such functions
                    ' count as having no dialog, while any other unconvertible value makes CBool
                    ' throw InvalidCastException.
                    If (FUNCfields(3) = "NA") Then FUNCfields(3) = "False"
                    ' Columns reach the constructor in the order 1, 0, 2, 4, 3, not in file order;
                    ' keep this mapping in step with the column layout of fun_All.txt.
                    ObjFun = New R_Functions(FUNCfields(1), FUNCfields(0), FUNCfields(2), FUNCfields(4), CBool(FUNCfields(3)))
                    My.Application.R_Func.Add(ObjFun)
                Loop
            Finally
                reader.Close()
            End Try


            '*****************************************
            '// Load Packages
            '*****************************************
            If File.Exists(My.Application.Info.DirectoryPath & "\pkg_All.txt") Then
                reader = New StreamReader(My.Application.Info.DirectoryPath & "\pkg_All.txt")
                Try
                    '// skip file header
                    reader.ReadLine()
                    Do
                        linePac = reader.ReadLine
                        If linePac Is Nothing Then Exit Do
                        PACfields = linePac.Split(ControlChars.Tab)
                        ObjPac = New R_Packages(PACfields(0), PACfields(1), PACfields(2), PACfields(3), PACfields(4), PACfields(5))
                        My.Application.R_Pac.Add(ObjPac)
                    Loop
                Finally
                    reader.Close()
                End Try

                ' The counts include every loaded entry, including the datasets package that the
                ' tree below leaves out.
                lbl_Functions.Content = My.Application.R_Func.Count
                lbl_Packages.Content = My.Application.R_Pac.Count

                '***** Cleanup
                tre_Functions.Items.Clear()
                ' Only the list's source is cleared; txt_func keeps its text, so the list stays
                ' empty until the filter text changes again.
                lst_Functions.ItemsSource = Nothing

                Dim pacIndex As Integer
                ' One top-level node is built per package except datasets; that package's
                ' functions remain in R_Func, so they can still be found through the list filter.
                For pacIndex = 0 To My.Application.R_Pac.Count - 1
                    If My.Application.R_Pac.Item(pacIndex).Package <> "datasets" Then
                        ' populate the tree browser
                        Dim child As New TreeViewItem()
                        child.Header = My.Application.R_Pac.Item(pacIndex).Package
                        child.FontWeight = FontWeights.Bold
                        child.ContextMenu = Nothing
                        child.ToolTip = "Package: " & ControlChars.Tab & My.Application.R_Pac.Item(pacIndex).Package & Chr(13) & Chr(10) &
                                "Title: " & ControlChars.Tab & ControlChars.Tab & My.Application.R_Pac.Item(pacIndex).Title & Chr(13) & Chr(10) &
                                "Version: " & ControlChars.Tab & ControlChars.Tab & My.Application.R_Pac.Item(pacIndex).Version & Chr(13) & Chr(10) &
                                "License: " & ControlChars.Tab & ControlChars.Tab & My.Application.R_Pac.Item(pacIndex).License

                        ' A single Loading... label child makes the node show an expander without
                        ' building its function nodes yet; treeExplorer_Expanded replaces it on
                        ' first expansion.
                        Dim temp As New Controls.Label
                        temp.Content = "Loading..."
                        child.Items.Add(temp)
                        ' Package nodes all get one fixed foreground brush, converted from a hex
                        ' colour string through an implicit Object-to-Color conversion.
                        Dim NewColor As Color = New Color
                        NewColor = ColorConverter.ConvertFromString("#FF3E3B3B")
                        child.Foreground = New SolidColorBrush(NewColor)
                        ' Each Refresh clears the old nodes and attaches the Expanded handler to
                        ' freshly created ones, so handlers do not accumulate on a node.
                        tre_Functions.Items.Add(child)
                        '****************************************
                        AddHandler child.Expanded, AddressOf treeExplorer_Expanded
                        '****************************************
                    End If
                Next
            Else
                ' Reached only when the function file loaded but the package file is absent,
                ' leaving R_Func filled and R_Pac empty.
                MessageBox.Show("Package data file is not available", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End If
        Else
            MessageBox.Show("Functions data file is not available", "Error", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Fills a package node with its function nodes on first expansion: the Loading... label gives
    ''' a count of 1 beforehand, which the &lt;= 1 test catches. A package with exactly one function
    ''' keeps a count of 1 and is therefore cleared and rebuilt on every expansion, and a package
    ''' with no functions ends up with no children at all.
    ''' </summary>
    Private Sub treeExplorer_Expanded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim parentitem As TreeViewItem = CType(sender, TreeViewItem)
        Dim strtag As String = CStr(parentitem.Tag)
        If parentitem.Items.Count <= 1 Then
            parentitem.Items.Clear()
            ' Header holds the package name set in Refresh; functions belong to it only when
            ' Library equals it exactly, case included.
            Dim pack As String = parentitem.Header.ToString
            Dim NewColor As Color = New Color
            NewColor = ColorConverter.ConvertFromString("#FF2D49A7")
            Dim funcIndex As Integer
            Dim child As TreeViewItem
            Dim TAGfield As String()
            ' Scans every entry of R_Func for each rebuild, so the cost grows with the whole
            ' catalogue, not the size of the package.
            For funcIndex = 0 To My.Application.R_Func.Count - 1
                If My.Application.R_Func.Item(funcIndex).Library = pack Then
                    child = New TreeViewItem()
                    child.Header = My.Application.R_Func.Item(funcIndex).Command
                    child.ToolTip = "Library: " & ControlChars.Tab & ControlChars.Tab & My.Application.R_Func.Item(funcIndex).Library & Chr(13) & Chr(10) &
                            "Function: " & ControlChars.Tab & My.Application.R_Func.Item(funcIndex).Command & Chr(13) & Chr(10) &
                            "Decription: " & ControlChars.Tab & My.Application.R_Func.Item(funcIndex).Description
                    ' Tag keeps the function's FunCall value on the node.
                    child.Tag = My.Application.R_Func.Item(funcIndex).FunCall
                    child.FontWeight = FontWeights.Regular
                    ' Functions flagged for a dialog are drawn bold in a second colour, matching
                    ' tree_Enter, which opens the dialog for them instead of inserting text.
                    If My.Application.R_Func.Item(funcIndex).InludeDialog = True Then
                        child.Foreground = New SolidColorBrush(NewColor)
                        child.FontWeight = FontWeights.Bold
                    End If
                    ' Double click on a function node is wired to tree_Enter, the same action
                    ' Enter triggers through tre_Functions_KeyDown.
                    parentitem.Items.Add(child)
                    '****************************************
                    AddHandler child.MouseDoubleClick, AddressOf tree_Enter
                    '****************************************
                End If
            Next
            parentitem.Items.SortDescriptions.Clear()
            ' A view-level sort on Header lists children alphabetically regardless of file order;
            ' clearing first stops repeated rebuilds from stacking duplicate sort keys.
            parentitem.Items.SortDescriptions.Add(New SortDescription("Header", ListSortDirection.Ascending))
        End If
    End Sub

    ''' <summary>
    ''' Inserts only the parameter text of the selected function, for example "()" when its file
    ''' entry had NA parameters. A package node's parent is the TreeView itself, so the TryCast
    ''' gives Nothing and the sub exits without inserting.
    ''' </summary>
    Private Sub tree_GetArgs_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(tre_Functions.SelectedItem) Then
            Dim SelectedItem As TreeViewItem = tre_Functions.SelectedItem
            If Not IsNothing(SelectedItem.Parent) Then
                Dim selectedItem_Parent As TreeViewItem = TryCast(SelectedItem.Parent, TreeViewItem)
                If IsNothing(selectedItem_Parent) Then Exit Sub
                Dim f1 As R_Functions
                Dim fInd As Integer
                For fInd = 0 To My.Application.R_Func.Count - 1
                    ' The headers are Objects compared as strings through late binding; And
                    ' evaluates both sides, and the first entry whose Command and Library both
                    ' match is taken.
                    If My.Application.R_Func.Item(fInd).Command = SelectedItem.Header And My.Application.R_Func.Item(fInd).Library = selectedItem_Parent.Header Then
                        f1 = My.Application.R_Func(fInd)
                        Exit For
                    End If
                Next
                ' f1 remains Nothing when no entry matches, and then nothing is inserted.
                If Not IsNothing(f1) Then
                    Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                    mWin.ActiveCodeEditor.myeditor.InsertText(f1.Parameters)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same lookup as tree_GetArgs_Click, but opens the function's dialog through
    ''' ShowMyDialog when InludeDialog is set, and otherwise only informs the user, inserting
    ''' nothing.
    ''' </summary>
    Private Sub tree_Dialog_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(tre_Functions.SelectedItem) Then
            Dim SelectedItem As TreeViewItem = tre_Functions.SelectedItem
            If Not IsNothing(SelectedItem.Parent) Then
                Dim selectedItem_Parent As TreeViewItem = TryCast(SelectedItem.Parent, TreeViewItem)
                If IsNothing(selectedItem_Parent) Then Exit Sub
                Dim f1 As R_Functions
                Dim fInd As Integer
                For fInd = 0 To My.Application.R_Func.Count - 1
                    If My.Application.R_Func.Item(fInd).Command = SelectedItem.Header And My.Application.R_Func.Item(fInd).Library = selectedItem_Parent.Header Then
                        f1 = My.Application.R_Func(fInd)
                        Exit For
                    End If
                Next
                If Not IsNothing(f1) Then
                    Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                    If f1.InludeDialog = True Then
                        mWin.ShowMyDialog(f1.Library, f1.Command, "", True)
                    Else
                        MessageBox.Show("Dialog for this command is not available.", "Show Dialog", MessageBoxButton.OK, MessageBoxImage.Information)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the dialog when the function has one, otherwise inserts Command, Parameters and a CR
    ''' LF break; "mean" with "(x, ...)" gives "mean(x, ...)" on its own line. It acts on the tree's
    ''' SelectedItem, not on Sender.
    ''' </summary>
    Private Sub tree_Enter(ByVal Sender As Object, ByVal e As RoutedEventArgs)
        Dim myParent As TreeViewItem = CType(tre_Functions.SelectedItem, TreeViewItem)
        If IsNothing(myParent) Then Exit Sub
        ' Only leaf nodes act, since a package node holds the Loading... label or its function
        ' nodes. A package expanded to zero functions also has no items, but its parent is not a
        ' TreeViewItem, so the next check exits.
        If myParent.Items.Count = 0 Then
            Dim selectedItem_Parent As TreeViewItem = TryCast(myParent.Parent, TreeViewItem)
            If IsNothing(selectedItem_Parent) Then Exit Sub

            Dim f1 As R_Functions = Nothing
            Dim fInd As Integer
            For fInd = 0 To My.Application.R_Func.Count - 1
                If My.Application.R_Func.Item(fInd).Command = myParent.Header And My.Application.R_Func.Item(fInd).Library = selectedItem_Parent.Header Then
                    f1 = My.Application.R_Func(fInd)
                    Exit For
                End If
            Next
            If Not IsNothing(f1) Then
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                If f1.InludeDialog = True Then
                    mWin.ShowMyDialog(f1.Library, f1.Command, "", True)
                Else
                    mWin.ActiveCodeEditor.myeditor.InsertText(f1.Command & f1.Parameters & Chr(13) & Chr(10))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches the insertion branch of tree_Enter but ignores InludeDialog, so it always inserts
    ''' command, parameters and a line break.
    ''' </summary>
    Private Sub tree_GetFun_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(tre_Functions.SelectedItem) Then
            Dim SelectedItem As TreeViewItem = tre_Functions.SelectedItem
            If Not IsNothing(SelectedItem.Parent) Then
                Dim selectedItem_Parent As TreeViewItem = TryCast(SelectedItem.Parent, TreeViewItem)
                If IsNothing(selectedItem_Parent) Then Exit Sub
                Dim f1 As R_Functions
                Dim fInd As Integer
                For fInd = 0 To My.Application.R_Func.Count - 1
                    If My.Application.R_Func.Item(fInd).Command = SelectedItem.Header And My.Application.R_Func.Item(fInd).Library = selectedItem_Parent.Header Then
                        f1 = My.Application.R_Func(fInd)
                        Exit For
                    End If
                Next
                If Not IsNothing(f1) Then
                    Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                    mWin.ActiveCodeEditor.myeditor.InsertText(f1.Command & f1.Parameters & Chr(13) & Chr(10))
                End If
            End If
        End If
    End Sub

    Private Sub tre_Functions_KeyDown(sender As Object, e As KeyEventArgs) Handles tre_Functions.KeyDown
        ' Only Enter is handled; the KeyEventArgs is passed through as tree_Enter's
        ' RoutedEventArgs parameter.
        If e.Key = Key.Enter Then tree_Enter(sender, e)
    End Sub

    '******************************************************
    Private Sub as_Tree_Click(sender As Object, e As RoutedEventArgs)
        ' Tree mode collapses the filter box and the list entirely.
        txt_func.Visibility = Visibility.Collapsed
        lst_Functions.Visibility = Visibility.Collapsed
        tre_Functions.Visibility = Visibility.Visible
    End Sub

    Private Sub as_List_Click(sender As Object, e As RoutedEventArgs)
        txt_func.Visibility = Visibility.Visible
        lst_Functions.Visibility = Visibility.Visible
        ' List mode hides the tree with Hidden, so it keeps its layout space, unlike the Collapsed
        ' used in tree mode.
        tre_Functions.Visibility = Visibility.Hidden
    End Sub

    Private Sub txt_func_TextChanged(sender As Object, e As TextChangedEventArgs) Handles txt_func.TextChanged
        ' The filter and both compared strings are lower-cased, which makes the match
        ' case-insensitive.
        Dim funfilter As String = txt_func.Text.ToLower
        '******************************************************
        If funfilter <> "" Then
            Dim funInd As Integer
            Dim filteredList As New List(Of R_Functions)
            For funInd = 0 To My.Application.R_Func.Count - 1
                ' Keeps a function when the text occurs anywhere in Command or Library: typing
                ' "lm" keeps "lm" and "glm" from any package plus every function of a package
                ' whose name contains "lm". Datasets functions are included here.
                If My.Application.R_Func.Item(funInd).Command.ToLower.Contains(funfilter) Or My.Application.R_Func.Item(funInd).Library.ToLower.Contains(funfilter) Then
                    filteredList.Add(My.Application.R_Func.Item(funInd))
                End If
            Next
            ' The query orders by Library, then Command, and is bound as a deferred query over the
            ' local filteredList, which nothing modifies afterwards.
            lst_Functions.ItemsSource = From cust In filteredList Order By cust.Library, cust.Command
        Else
            ' An empty filter shows nothing rather than the full catalogue.
            lst_Functions.ItemsSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Inserts command, parameters and a line break for the selected row without checking
    ''' InludeDialog.
    ''' </summary>
    Private Sub list_GetFun_Click(sender As Object, e As RoutedEventArgs)
        If lst_Functions.SelectedItems.Count > 0 Then
            ' Rows are bound R_Functions objects, so the selection casts straight back without a
            ' name lookup; with several rows selected, only SelectedItem is used.
            Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
            If Not IsNothing(function1) Then
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                mWin.ActiveCodeEditor.myeditor.InsertText(function1.Command & function1.Parameters & Chr(13) & Chr(10))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts only the Parameters text of the selected row, with no line break.
    ''' </summary>
    Private Sub list_GetArgs_Click(sender As Object, e As RoutedEventArgs)
        If lst_Functions.SelectedItems.Count > 0 Then
            Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
            If Not IsNothing(function1) Then
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                mWin.ActiveCodeEditor.myeditor.InsertText(function1.Parameters)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the dialog for the selected row when InludeDialog is set; otherwise only informs the
    ''' user.
    ''' </summary>
    Private Sub list_Dialog_Click(sender As Object, e As RoutedEventArgs)
        If lst_Functions.SelectedItems.Count > 0 Then
            Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
            If Not IsNothing(function1) Then
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                If function1.InludeDialog = True Then
                    mWin.ShowMyDialog(function1.Library, function1.Command, "", True)
                Else
                    MessageBox.Show("Dialog for this command is not available.", "Show Dialog", MessageBoxButton.OK, MessageBoxImage.Information)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enter on the list mirrors tree_Enter: dialog when one exists, else insertion of command,
    ''' parameters and a line break.
    ''' </summary>
    Private Sub lst_Functions_KeyDown(sender As Object, e As KeyEventArgs) Handles lst_Functions.KeyDown
        If e.Key = Key.Enter Then
            If lst_Functions.SelectedItems.Count > 0 Then
                Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
                If Not IsNothing(function1) Then
                    Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                    If function1.InludeDialog = True Then
                        mWin.ShowMyDialog(function1.Library, function1.Command, "", True)
                    Else
                        mWin.ActiveCodeEditor.myeditor.InsertText(function1.Command & function1.Parameters & Chr(13) & Chr(10))
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A double click does the same as Enter and acts on the current selection, wherever in the
    ''' list the click landed.
    ''' </summary>
    Private Sub lst_Functions_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles lst_Functions.MouseDoubleClick
        If lst_Functions.SelectedItems.Count > 0 Then
            Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
            If Not IsNothing(function1) Then
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                If function1.InludeDialog = True Then
                    mWin.ShowMyDialog(function1.Library, function1.Command, "", True)
                Else
                    mWin.ActiveCodeEditor.myeditor.InsertText(function1.Command & function1.Parameters & Chr(13) & Chr(10))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the function, then the first R_Pac entry whose Package equals its Library, and shows
    ''' that entry's six fields in a modal Package_Info window. A package node gives nothing here
    ''' because its parent is not a TreeViewItem.
    ''' </summary>
    Private Sub tree_GetPackageInfo_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(tre_Functions.SelectedItem) Then
            Dim SelectedItem As TreeViewItem = tre_Functions.SelectedItem
            If Not IsNothing(SelectedItem.Parent) Then
                Dim selectedItem_Parent As TreeViewItem = TryCast(SelectedItem.Parent, TreeViewItem)
                If IsNothing(selectedItem_Parent) Then Exit Sub
                Dim f1 As R_Functions
                Dim fInd As Integer
                For fInd = 0 To My.Application.R_Func.Count - 1
                    If My.Application.R_Func.Item(fInd).Command = SelectedItem.Header And My.Application.R_Func.Item(fInd).Library = selectedItem_Parent.Header Then
                        f1 = My.Application.R_Func(fInd)
                        Exit For
                    End If
                Next
                If Not IsNothing(f1) Then
                    ' -1 marks "no package found"; it stays -1 when the function's library has no
                    ' line in pkg_All.txt, and then no window opens.
                    Dim returnedIndex As Integer = -1
                    Dim pacInd As Integer
                    For pacInd = 0 To My.Application.R_Pac.Count - 1
                        If My.Application.R_Pac.Item(pacInd).Package = f1.Library Then
                            returnedIndex = pacInd
                            Exit For
                        End If
                    Next
                    If returnedIndex >= 0 Then
                        Dim PI As New Package_Info
                        PI.lbl_Author.Text = My.Application.R_Pac.Item(returnedIndex).Author
                        PI.lbl_Description.Text = My.Application.R_Pac.Item(returnedIndex).Description
                        PI.lbl_License.Text = My.Application.R_Pac.Item(returnedIndex).License
                        PI.lbl_Package.Text = My.Application.R_Pac.Item(returnedIndex).Package
                        PI.lbl_Title.Text = My.Application.R_Pac.Item(returnedIndex).Title
                        PI.lbl_Version.Text = My.Application.R_Pac.Item(returnedIndex).Version
                        PI.ShowDialog()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does the same for a list row, using the bound object directly, so datasets functions get
    ''' info whenever R_Pac holds a datasets entry.
    ''' </summary>
    Private Sub list_GetPackageInfo_Click(sender As Object, e As RoutedEventArgs)
        If lst_Functions.SelectedItems.Count > 0 Then
            Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
            If Not IsNothing(function1) Then
                Dim returnedIndex As Integer = -1
                Dim pacInd As Integer
                For pacInd = 0 To My.Application.R_Pac.Count - 1
                    If My.Application.R_Pac.Item(pacInd).Package = function1.Library Then
                        returnedIndex = pacInd
                        Exit For
                    End If
                Next
                If returnedIndex >= 0 Then
                    Dim PI As New Package_Info
                    PI.lbl_Author.Text = My.Application.R_Pac.Item(returnedIndex).Author
                    PI.lbl_Description.Text = My.Application.R_Pac.Item(returnedIndex).Description
                    PI.lbl_License.Text = My.Application.R_Pac.Item(returnedIndex).License
                    PI.lbl_Package.Text = My.Application.R_Pac.Item(returnedIndex).Package
                    PI.lbl_Title.Text = My.Application.R_Pac.Item(returnedIndex).Title
                    PI.lbl_Version.Text = My.Application.R_Pac.Item(returnedIndex).Version
                    PI.ShowDialog()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other tree handlers, this one accepts a top-level node: a function node asks for
    ''' help on its Library and Command.
    ''' </summary>
    Private Sub tree_Help_Click(sender As Object, e As RoutedEventArgs)
        If Not IsNothing(tre_Functions.SelectedItem) Then
            Dim SelectedItem As TreeViewItem = tre_Functions.SelectedItem
            Dim selectedItem_Parent As TreeViewItem = TryCast(SelectedItem.Parent, TreeViewItem)
            If Not IsNothing(selectedItem_Parent) Then
                Dim f1 As R_Functions
                Dim fInd As Integer
                For fInd = 0 To My.Application.R_Func.Count - 1
                    If My.Application.R_Func.Item(fInd).Command = SelectedItem.Header And My.Application.R_Func.Item(fInd).Library = selectedItem_Parent.Header Then
                        f1 = My.Application.R_Func(fInd)
                        Exit For
                    End If
                Next
                If Not IsNothing(f1) Then
                    Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                    mWin.myRHelp.GetFunctionHelp(f1.Library, f1.Command)
                End If
            Else
                '// If the parent is nothing it's a package hence call for package help.
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                ' A package node's parent is the TreeView, so the TryCast failed, and its header
                ' is passed as the package name.
                mWin.myRHelp.GetPackageHelp(SelectedItem.Header)
            End If
        End If
    End Sub

    ''' <summary>
    ''' List rows are always functions, so only function help is requested, using the row's Library
    ''' and Command.
    ''' </summary>
    Private Sub list_Help_Click(sender As Object, e As RoutedEventArgs)
        If lst_Functions.SelectedItems.Count > 0 Then
            Dim function1 As R_Functions = CType(lst_Functions.SelectedItem, R_Functions)
            If Not IsNothing(function1) Then
                Dim mWin As MainWindow = System.Windows.Application.Current.MainWindow
                mWin.myRHelp.GetFunctionHelp(function1.Library, function1.Command)
            End If
        End If
    End Sub

End Class
