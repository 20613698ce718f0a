Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

Partial Public Class FasterProperties
    Inherits System.Windows.Window

    ''' <summary>
    ''' Loaded is raised after the window has been built. The settings copied here are therefore the
    ''' ones current when the window appears, not the ones current when it was constructed.
    ''' </summary>
    Private Sub FasterProperties_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Every handler in this window writes to NewProperties and never to
        ' My.Application.Faster_Settings. The application settings change only in Button3_Click,
        ' so closing through Button1 leaves them as they were when this window loaded.
        Me.NewProperties = My.Application.Faster_Settings.Clone
        ' NacitajVlastnosti runs only after NewProperties holds the copy. Anything it reads from
        ' NewProperties, and any handler it causes to fire, finds the copy already in place.
        ' Swapping these two lines would leave NewProperties holding whatever it held before the
        ' copy.
        NacitajVlastnosti()
    End Sub

    ''' <summary>
    ''' Adds one R connection from a chosen Rterm.exe in four steps: pick a file, check its name,
    ''' ask for a connection name, then append to NewProperties.R_Connections. If the user abandons
    ''' any step, the handler ends without adding anything.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Through the System.Windows import, Forms resolves to the Windows Forms namespace. This
        ' is therefore the Windows Forms dialog, and its result is a Forms.DialogResult value, not
        ' the nullable Boolean that a WPF dialog returns.
        Dim f As New Forms.OpenFileDialog
        ' With CheckFileExists set, the dialog itself refuses a typed name for a file that does
        ' not exist. So when OK comes back, f.FileName names a file that existed at the moment of
        ' choosing.
        f.CheckFileExists = True
        ' With Multiselect off, f.FileName holds the single chosen path, and the code below reads
        ' nothing else from the dialog.
        f.Multiselect = False
        ' The filter text has the form "description|pattern". Only the part after the bar decides
        ' which files the dialog lists.
        f.Filter = "Rterm.exe File (*.exe)|*.exe"
        f.Title = "Set Rterm.exe directory"
        ' Only OK continues; any other DialogResult ends the handler. The name test below uses
        ' VB's = on strings, which follows the Option Compare setting. Under the default Option
        ' Compare Binary it is case-sensitive, so a file named rterm.exe would take the error
        ' branch.
        If f.ShowDialog = Forms.DialogResult.OK Then
            ' The filter lets any .exe file through, and this check then rejects every file not
            ' named Rterm.exe. Dismissing the file dialog skips both branches and shows no
            ' message.
            If Path.GetFileName(f.FileName) = "Rterm.exe" Then
                ' The default name counts the existing connections: with two connections already
                ' defined it offers "R_3". The addition happens before the concatenation because &
                ' binds more loosely than +. The name is not compared with existing connection
                ' names, so two connections may share one.
                Dim connectionName As String = InputBox("R Connection Name", "Set the name of R connection", "R_" & NewProperties.R_Connections.Count + 1)
                ' InputBox returns an empty string when the user cancels, so cancelling, or
                ' clearing the text and confirming, adds no connection.
                If connectionName <> "" Then
                    ' The folder that holds Rterm.exe is stored, not the path of the executable.
                    ' For a chosen file X\bin\Rterm.exe the stored path is X\bin.
                    NewProperties.R_Connections.Add(New myDataClass.R_Connection(connectionName, Path.GetDirectoryName(f.FileName)))
                    ' Called only after a connection has been added, so NacitajVlastnosti sees the
                    ' new entry in NewProperties.R_Connections. The cancel path and the error path
                    ' do not call it.
                    NacitajVlastnosti()
                End If
            Else
                ' Reached only when the chosen file has another name, and no connection is added
                ' in that case.
                MessageBox.Show("Any error ocurred at R connection definition.", "Error", MessageBoxButton.OK, MessageBoxImage.Hand)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The ribbon switch only stores its value. Unlike the highlighting and autocompletion
    ''' switches, it does not call Preonac_CheckBoxy.
    ''' </summary>
    Private Sub cb_application_Ribbon_Visibility_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_Ribbon_Visibility.Checked
        ' This handler and its Unchecked partner are the only places in this window that write
        ' RibbonVisibility.
        NewProperties.RibbonVisibility = True
    End Sub

    Private Sub cb_application_Ribbon_Visibility_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_Ribbon_Visibility.Unchecked
        NewProperties.RibbonVisibility = False
    End Sub

    ''' <summary>
    ''' Rebuilds the list of packages ignored by document syntax highlighting. The three
    ''' ignored-package buttons in this window differ only in which NewProperties list they replace.
    ''' All three fill the dialog from the same My.Application.R_Pac collection.
    ''' </summary>
    Private Sub btn_document_syntax_highlithing_Ignore_Packages_Click(sender As Object, e As RoutedEventArgs) Handles btn_document_syntax_highlithing_Ignore_Packages.Click
        ' A new IgnoredPackages is created on every click. This handler marks nothing as checked
        ' and does not pass the current Document_Syntax_IgnoredPackages to the dialog.
        Dim s As New IgnoredPackages
        ' ItemsSource is set before ShowDialog so the list is filled when the dialog appears. The
        ' R_Packages objects read back below, and the names stored from them, all come from this
        ' collection.
        s.CheckListBox1.ItemsSource = My.Application.R_Pac
        ' isApply and CheckedItems are read right after this call. The code therefore depends on
        ' ShowDialog not returning until the user has closed the dialog.
        s.ShowDialog()
        If s.isApply Then
            ' The list is replaced, not appended to. After applying it holds exactly the packages
            ' checked at that moment, and it is empty if none are checked. Closing IgnoredPackages
            ' without applying leaves the old list untouched.
            NewProperties.Document_Syntax_IgnoredPackages = New List(Of myDataClass.R_IngoredPackages)
            ' The loop walks CheckedItems by index, so the stored names keep the order of
            ' CheckedItems. No check for duplicate names is made. If the same name is checked
            ' twice, it is stored twice.
            For i = 0 To s.CheckListBox1.CheckedItems.Count - 1
                ' The items come from My.Application.R_Pac. Each checked item must be a
                ' myDataClass.R_Packages, or this conversion throws.
                Dim f As myDataClass.R_Packages = s.CheckListBox1.CheckedItems(i)
                ' Only the text of the package name is kept, not the R_Packages object.
                NewProperties.Document_Syntax_IgnoredPackages.Add(New myDataClass.R_IngoredPackages(f.Package.ToString))
            Next
            ' Runs only on apply, and only once the whole list has been rebuilt, so
            ' NacitajVlastnosti never sees a half-filled list.
            NacitajVlastnosti()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as the document syntax button but writes
    ''' Document_AutoCompletion_IgnoredPackages. The two document lists are separate objects, so
    ''' applying one leaves the other unchanged.
    ''' </summary>
    Private Sub btn_document_autocompletion_ignoredPackages_Click(sender As Object, e As RoutedEventArgs) Handles btn_document_autocompletion_ignoredPackages.Click
        Dim s As New IgnoredPackages
        s.CheckListBox1.ItemsSource = My.Application.R_Pac
        s.ShowDialog()
        If s.isApply Then
            ' This follows the same replace-on-apply rule as the document syntax list, but this
            ' list is for autocompletion.
            NewProperties.Document_AutoCompletion_IgnoredPackages = New List(Of myDataClass.R_IngoredPackages)
            ' VB evaluates the upper bound of For once, when the loop starts. The loop therefore
            ' expects CheckedItems not to change while it runs.
            For i = 0 To s.CheckListBox1.CheckedItems.Count - 1
                ' A checked item that is not an R_Packages throws here. The list has already been
                ' replaced by an empty one, so after such a failure
                ' Document_AutoCompletion_IgnoredPackages holds only the names added before the
                ' failing item.
                Dim f As myDataClass.R_Packages = s.CheckListBox1.CheckedItems(i)
                NewProperties.Document_AutoCompletion_IgnoredPackages.Add(New myDataClass.R_IngoredPackages(f.Package.ToString))
            Next
            ' As with the other two lists, this is called once, after all names have been added.
            NacitajVlastnosti()
        End If
    End Sub

    ''' <summary>
    ''' Closing the window from its title bar has the same effect as Button1, because only
    ''' Button3_Click copies NewProperties back.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        ' Closes without copying NewProperties back, which discards every edit made since the
        ' window loaded.
        Close()
    End Sub

    ''' <summary>
    ''' Apply and close. All edits stay in NewProperties until this point. A new setting therefore
    ''' needs only a handler that writes to NewProperties, and this line publishes it together with
    ''' the rest.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        ' This is the only place that writes back to My.Application.Faster_Settings. Every change
        ' made in this window takes effect together here, and none of it takes effect before.
        My.Application.Faster_Settings = Me.NewProperties.Clone
        ' The window closes only after the assignment, so whatever runs after the window closes
        ' sees the new settings.
        Close()
    End Sub

    ''' <summary>
    ''' The console counterpart of the two document buttons. It writes
    ''' Console_Syntax_IgnoredPackages, which is separate from both document lists.
    ''' </summary>
    Private Sub btn_console_syntax_highlithing_Ignore_Packages_Click(sender As Object, e As RoutedEventArgs) Handles btn_console_syntax_highlithing_Ignore_Packages.Click
        Dim s As New IgnoredPackages
        ' The source is the same shared R_Pac collection, so the console list offers the same
        ' packages as the document lists.
        s.CheckListBox1.ItemsSource = My.Application.R_Pac
        s.ShowDialog()
        If s.isApply Then
            ' This follows the same replace-on-apply rule as the document syntax list, but this
            ' list is for the console.
            NewProperties.Console_Syntax_IgnoredPackages = New List(Of myDataClass.R_IngoredPackages)
            For i = 0 To s.CheckListBox1.CheckedItems.Count - 1
                Dim f As myDataClass.R_Packages = s.CheckListBox1.CheckedItems(i)
                ' Only Package.ToString is stored. If Package is Nothing on a checked item, this
                ' call throws, and the list keeps only the names added before that item.
                NewProperties.Console_Syntax_IgnoredPackages.Add(New myDataClass.R_IngoredPackages(f.Package.ToString))
            Next
            ' Called once, after the console list has been rebuilt and only on apply, in the same
            ' order as the two document handlers.
            NacitajVlastnosti()
        End If
    End Sub

    Private Sub cp_document_background_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_background.SelectedColorChanged
        ' Colours are stored as the text from Color.ToString, which has the #AARRGGBB form: opaque
        ' red becomes "#FFFF0000". The alpha pair is always included, so whatever reads these
        ' strings must accept eight hex digits after the #. Every colour handler below stores its
        ' value this way.
        NewProperties.Document_Syntax_BackColor = cp_document_background.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' Like every colour handler here, this one ignores e and reads the picker's SelectedColor. The
    ''' stored text is whatever the picker holds when the event is raised.
    ''' </summary>
    Private Sub cp_document_foreground_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_foreground.SelectedColorChanged
        NewProperties.Document_Syntax_ForeColor = cp_document_foreground.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' Each category's colours come as a fore/back pair, and each picker writes only its own
    ''' property. Changing the known-function foreground leaves the known-function background as it
    ''' was loaded.
    ''' </summary>
    Private Sub cp_document_syntax_highlithing_knownFunctions_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_knownFunctions_fore.SelectedColorChanged
        NewProperties.Document_Syntax_KnownFunctions_ForeColor = cp_document_syntax_highlithing_knownFunctions_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_knownFunctions_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_knownFunctions_back.SelectedColorChanged
        NewProperties.Document_Syntax_KnownFunctions_BackColor = cp_document_syntax_highlithing_knownFunctions_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' The property names spell UnKnown with a capital K, but the control names use unknown. A
    ''' case-sensitive search for one spelling misses the other.
    ''' </summary>
    Private Sub cp_document_syntax_highlithing_unknownFunctions_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_unknownFunctions_fore.SelectedColorChanged
        NewProperties.Document_Syntax_UnKnownFunctions_ForeColor = cp_document_syntax_highlithing_unknownFunctions_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_unknownFunctions_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_unknownFunctions_back.SelectedColorChanged
        NewProperties.Document_Syntax_UnKnownFunctions_BackColor = cp_document_syntax_highlithing_unknownFunctions_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' The comment colours follow the same pair rule. Fore and back are stored as separate strings,
    ''' and either may be changed without the other.
    ''' </summary>
    Private Sub cp_document_syntax_highlithing_comments_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_comments_fore.SelectedColorChanged
        NewProperties.Document_Syntax_Comments_ForeColor = cp_document_syntax_highlithing_comments_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_comments_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_comments_back.SelectedColorChanged
        NewProperties.Document_Syntax_Comments_BackColor = cp_document_syntax_highlithing_comments_back.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_string_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_string_fore.SelectedColorChanged
        NewProperties.Document_Syntax_Strings_ForeColor = cp_document_syntax_highlithing_string_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_string_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_string_back.SelectedColorChanged
        NewProperties.Document_Syntax_Strings_BackColor = cp_document_syntax_highlithing_string_back.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_arguments_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_arguments_fore.SelectedColorChanged
        NewProperties.Document_Syntax_Arguments_ForeColor = cp_document_syntax_highlithing_arguments_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_arguments_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_arguments_back.SelectedColorChanged
        NewProperties.Document_Syntax_Arguments_BackColor = cp_document_syntax_highlithing_arguments_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' Basic is the last document category with a colour pair. Together with the background and
    ''' foreground pickers, the document group has fourteen colour handlers.
    ''' </summary>
    Private Sub cp_document_syntax_highlithing_basic_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_basic_fore.SelectedColorChanged
        NewProperties.Document_Syntax_Basic_ForeColor = cp_document_syntax_highlithing_basic_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_document_syntax_highlithing_basic_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_document_syntax_highlithing_basic_back.SelectedColorChanged
        NewProperties.Document_Syntax_Basic_BackColor = cp_document_syntax_highlithing_basic_back.SelectedColor.ToString
    End Sub

    Private Sub cmb_document_syntax_highlithing_knownFunctions_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectionChanged
        ' The style is stored as the ToString text of the selected item. SelectedItem must be set
        ' when this event fires: a cleared selection makes it Nothing, and ToString then throws.
        ' Every font style handler below follows the same rule.
        NewProperties.Document_Syntax_KnownFunctions_FontStyle = cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' The stored text is whatever ToString returns for the selected item. If the items are
    ''' ComboBoxItem elements declared in XAML, WPF returns the type name followed by the content,
    ''' for example "System.Windows.Controls.ComboBoxItem: Bold". If the items are plain strings, it
    ''' returns just the content. Code that reads these values must match whichever form the items
    ''' give.
    ''' </summary>
    Private Sub cmb_document_syntax_highlithing_UnknownFunctions_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectionChanged
        NewProperties.Document_Syntax_UnKnownFunctions_FontStyle = cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_document_syntax_highlithing_Comments_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_document_syntax_highlithing_Comments_FontStyle.SelectionChanged
        NewProperties.Document_Syntax_Comments_FontStyle = cmb_document_syntax_highlithing_Comments_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_document_syntax_highlithing_String_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_document_syntax_highlithing_String_FontStyle.SelectionChanged
        NewProperties.Document_Syntax_Strings_FontStyle = cmb_document_syntax_highlithing_String_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_document_syntax_highlithing_Arguments_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_document_syntax_highlithing_Arguments_FontStyle.SelectionChanged
        NewProperties.Document_Syntax_Arguments_FontStyle = cmb_document_syntax_highlithing_Arguments_FontStyle.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' The document group has six font-style handlers. Each writes one Document_Syntax_*_FontStyle
    ''' property and leaves the matching colours and switch alone.
    ''' </summary>
    Private Sub cmb_document_syntax_highlithing_basic_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_document_syntax_highlithing_basic_FontStyle.SelectionChanged
        NewProperties.Document_Syntax_Basic_FontStyle = cmb_document_syntax_highlithing_basic_FontStyle.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' Checked and Unchecked each fire only on a change into that state. A CheckBox set to the
    ''' indeterminate state raises neither event, so Document_Syntax_IsUsed keeps its last value.
    ''' The same holds for every switch pair in this window.
    ''' </summary>
    Private Sub cb_document_syntax_highlithing_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing.Checked
        ' The value is stored before Preonac_CheckBoxy runs, so that call sees NewProperties
        ' already updated. Every document and console switch in this window keeps this order.
        NewProperties.Document_Syntax_IsUsed = True
        ' Preonac_CheckBoxy is called after every change of a document or console switch, in both
        ' directions. A switch turned on and then off again runs it twice.
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing.Unchecked
        ' Each Unchecked handler mirrors its Checked partner and differs only in the value stored.
        ' Because both call Preonac_CheckBoxy, that call sees the switch in either state.
        NewProperties.Document_Syntax_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_knownFunctions_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_knownFunctions.Checked
        ' Each category switch is stored apart from Document_Syntax_IsUsed. This handler does not
        ' change the master switch, and the master handlers do not change any category switch.
        NewProperties.Document_Syntax_KnownFunctions_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_knownFunctions_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_knownFunctions.Unchecked
        NewProperties.Document_Syntax_KnownFunctions_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_UnknownFunctions_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_UnknownFunctions.Checked
        NewProperties.Document_Syntax_UnKnownFunctions_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_UnknownFunctions_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_UnknownFunctions.Unchecked
        NewProperties.Document_Syntax_UnKnownFunctions_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Comments_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_Comments.Checked
        NewProperties.Document_Syntax_Comments_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Comments_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_Comments.Unchecked
        NewProperties.Document_Syntax_Comments_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_String_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_String.Checked
        NewProperties.Document_Syntax_Strings_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_String_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_String.Unchecked
        NewProperties.Document_Syntax_Strings_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Arguments_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_Arguments.Checked
        NewProperties.Document_Syntax_Arguments_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Arguments_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_Arguments.Unchecked
        NewProperties.Document_Syntax_Arguments_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Basic_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_Basic.Checked
        NewProperties.Document_Syntax_Basic_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_syntax_highlithing_Basic_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_syntax_highlithing_Basic.Unchecked
        NewProperties.Document_Syntax_Basic_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    ''' <summary>
    ''' Autocompletion and the intelisence switch follow the same pattern as the highlighting
    ''' switches, storing the value first and then calling Preonac_CheckBoxy.
    ''' </summary>
    Private Sub cb_document_autocompletion_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_autocompletion.Checked
        ' Turning autocompletion off does not touch Document_AutoCompletion_IgnoredPackages, so
        ' the list is kept and is still there if the switch is turned back on.
        NewProperties.Document_AutoCompletion_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_autocompletion_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_autocompletion.Unchecked
        NewProperties.Document_AutoCompletion_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_intelisence_Checked(sender As Object, e As RoutedEventArgs) Handles cb_document_intelisence.Checked
        ' The intelisence switch has no ignored-package list of its own in this window. Only its
        ' IsUsed value is stored.
        NewProperties.Document_Intelisence_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_document_intelisence_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_document_intelisence.Unchecked
        NewProperties.Document_Intelisence_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing.Checked
        ' The console master switch is stored apart from the document master switch, so the two
        ' can hold different values.
        NewProperties.Console_Syntax_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing.Unchecked
        NewProperties.Console_Syntax_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_knownFunctions_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_knownFunctions.Checked
        NewProperties.Console_Syntax_KnownFunctions_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_knownFunctions_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_knownFunctions.Unchecked
        NewProperties.Console_Syntax_KnownFunctions_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_UnknownFunctions_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_UnknownFunctions.Checked
        NewProperties.Console_Syntax_UnKnownFunctions_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_UnknownFunctions_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_UnknownFunctions.Unchecked
        NewProperties.Console_Syntax_UnKnownFunctions_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_Comments_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_Comments.Checked
        NewProperties.Console_Syntax_Comments_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_Comments_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_Comments.Unchecked
        NewProperties.Console_Syntax_Comments_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_String_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_String.Checked
        NewProperties.Console_Syntax_Strings_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_String_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_String.Unchecked
        NewProperties.Console_Syntax_Strings_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_Arguments_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_Arguments.Checked
        NewProperties.Console_Syntax_Arguments_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_Arguments_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_Arguments.Unchecked
        NewProperties.Console_Syntax_Arguments_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_output_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_output.Checked
        ' The output switch exists only in the console group and, like the others, stores its
        ' value before calling Preonac_CheckBoxy.
        NewProperties.Console_Syntax_Output_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_output_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_output.Unchecked
        NewProperties.Console_Syntax_Output_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_basic_Checked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_basic.Checked
        ' Basic is the last console switch pair. The console group has eight switch pairs, one
        ' more than the document highlighting group because of output.
        NewProperties.Console_Syntax_Basic_IsUsed = True
        Preonac_CheckBoxy()
    End Sub

    Private Sub cb_console_syntax_highlithing_basic_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_console_syntax_highlithing_basic.Unchecked
        NewProperties.Console_Syntax_Basic_IsUsed = False
        Preonac_CheckBoxy()
    End Sub

    ''' <summary>
    ''' The console group has seven font-style handlers, one more than the document group because of
    ''' output. The same SelectedItem rule applies to each of them.
    ''' </summary>
    Private Sub cmb_console_syntax_highlithing_knownFunctions_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_KnownFunctions_FontStyle = cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_console_syntax_highlithing_UnknownFunctions_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_UnKnownFunctions_FontStyle = cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_console_syntax_highlithing_Comments_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_Comments_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_Comments_FontStyle = cmb_console_syntax_highlithing_Comments_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_console_syntax_highlithing_String_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_String_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_Strings_FontStyle = cmb_console_syntax_highlithing_String_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_console_syntax_highlithing_Arguments_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_Arguments_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_Arguments_FontStyle = cmb_console_syntax_highlithing_Arguments_FontStyle.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' The output font style is stored only for the console and has no document counterpart.
    ''' </summary>
    Private Sub cmb_console_syntax_highlithing_output_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_output_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_Output_FontStyle = cmb_console_syntax_highlithing_output_FontStyle.SelectedItem.ToString
    End Sub

    Private Sub cmb_console_syntax_highlithing_basic_FontStyle_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cmb_console_syntax_highlithing_basic_FontStyle.SelectionChanged
        NewProperties.Console_Syntax_Basic_FontStyle = cmb_console_syntax_highlithing_basic_FontStyle.SelectedItem.ToString
    End Sub

    ''' <summary>
    ''' Console colour handlers write only Console_Syntax_* properties. Changing a console colour
    ''' leaves the matching document colour as it was loaded.
    ''' </summary>
    Private Sub cp_console_syntax_highlithing_knownFunctions_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_knownFunctions_fore.SelectedColorChanged
        NewProperties.Console_Syntax_KnownFunctions_ForeColor = cp_console_syntax_highlithing_knownFunctions_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_knownFunctions_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_knownFunctions_back.SelectedColorChanged
        NewProperties.Console_Syntax_KnownFunctions_BackColor = cp_console_syntax_highlithing_knownFunctions_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' The UnKnown spelling with a capital K applies to the console property names as well.
    ''' </summary>
    Private Sub cp_console_syntax_highlithing_unknownFunctions_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_unknownFunctions_fore.SelectedColorChanged
        NewProperties.Console_Syntax_UnKnownFunctions_ForeColor = cp_console_syntax_highlithing_unknownFunctions_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_unknownFunctions_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_unknownFunctions_back.SelectedColorChanged
        NewProperties.Console_Syntax_UnKnownFunctions_BackColor = cp_console_syntax_highlithing_unknownFunctions_back.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_comments_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_comments_fore.SelectedColorChanged
        NewProperties.Console_Syntax_Comments_ForeColor = cp_console_syntax_highlithing_comments_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_comments_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_comments_back.SelectedColorChanged
        NewProperties.Console_Syntax_Comments_BackColor = cp_console_syntax_highlithing_comments_back.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_string_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_string_fore.SelectedColorChanged
        NewProperties.Console_Syntax_Strings_ForeColor = cp_console_syntax_highlithing_string_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_string_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_string_back.SelectedColorChanged
        NewProperties.Console_Syntax_Strings_BackColor = cp_console_syntax_highlithing_string_back.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_arguments_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_arguments_fore.SelectedColorChanged
        NewProperties.Console_Syntax_Arguments_ForeColor = cp_console_syntax_highlithing_arguments_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_arguments_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_arguments_back.SelectedColorChanged
        NewProperties.Console_Syntax_Arguments_BackColor = cp_console_syntax_highlithing_arguments_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' The output category exists only in the console group. The document group has no output
    ''' colour, style or switch.
    ''' </summary>
    Private Sub cp_console_syntax_highlithing_output_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_output_fore.SelectedColorChanged
        NewProperties.Console_Syntax_Output_ForeColor = cp_console_syntax_highlithing_output_fore.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' The output back colour is the second half of the console-only output pair. Its fore colour
    ''' is stored separately by the handler above.
    ''' </summary>
    Private Sub cp_console_syntax_highlithing_output_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_output_back.SelectedColorChanged
        NewProperties.Console_Syntax_Output_BackColor = cp_console_syntax_highlithing_output_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' Basic closes the console colour pairs. With output, background and foreground, the console
    ''' group has sixteen colour handlers.
    ''' </summary>
    Private Sub cp_console_syntax_highlithing_basic_fore_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_basic_fore.SelectedColorChanged
        NewProperties.Console_Syntax_Basic_ForeColor = cp_console_syntax_highlithing_basic_fore.SelectedColor.ToString
    End Sub

    Private Sub cp_console_syntax_highlithing_basic_back_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_syntax_highlithing_basic_back.SelectedColorChanged
        NewProperties.Console_Syntax_Basic_BackColor = cp_console_syntax_highlithing_basic_back.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' The console's background and foreground are stored apart from the document ones, so the two
    ''' views can be coloured independently.
    ''' </summary>
    Private Sub cp_console_background_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_background.SelectedColorChanged
        NewProperties.Console_Syntax_BackColor = cp_console_background.SelectedColor.ToString
    End Sub

    Private Sub cp_console_foreground_SelectedColorChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of Color)) Handles cp_console_foreground.SelectedColorChanged
        NewProperties.Console_Syntax_ForeColor = cp_console_foreground.SelectedColor.ToString
    End Sub

    ''' <summary>
    ''' Panel switches only store their value and do not call Preonac_CheckBoxy. They reach the
    ''' application only through Button3_Click, like every other setting here.
    ''' </summary>
    Private Sub cb_application_panel_Computer_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_Computer.Checked
        NewProperties.Panels_Computer = True
    End Sub

    Private Sub cb_application_panel_Computer_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_Computer.Unchecked
        ' Each Unchecked panel handler is the only place in this window that sets its panel
        ' property to False.
        NewProperties.Panels_Computer = False
    End Sub

    Private Sub cb_application_panel_WorkDir_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_WorkDir.Checked
        NewProperties.Panels_WorkDir = True
    End Sub

    Private Sub cb_application_panel_WorkDir_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_WorkDir.Unchecked
        NewProperties.Panels_WorkDir = False
    End Sub

    ''' <summary>
    ''' The control is named RFuncions, but the property it writes is Panels_RFunctions, so a search
    ''' by one name misses the other.
    ''' </summary>
    Private Sub cb_application_panel_RFuncions_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_RFuncions.Checked
        NewProperties.Panels_RFunctions = True
    End Sub

    Private Sub cb_application_panel_RFuncions_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_RFuncions.Unchecked
        NewProperties.Panels_RFunctions = False
    End Sub

    Private Sub cb_application_panel_FasteRConsole_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_FasteRConsole.Checked
        NewProperties.Panels_FasteRConsole = True
    End Sub

    Private Sub cb_application_panel_FasteRConsole_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_FasteRConsole.Unchecked
        NewProperties.Panels_FasteRConsole = False
    End Sub

    Private Sub cb_application_panel_Helper_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_Helper.Checked
        NewProperties.Panels_Helper = True
    End Sub

    Private Sub cb_application_panel_Helper_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_Helper.Unchecked
        NewProperties.Panels_Helper = False
    End Sub

    Private Sub cb_application_panel_RDocumentation_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_RDocumentation.Checked
        NewProperties.Panels_RDocumentation = True
    End Sub

    Private Sub cb_application_panel_RDocumentation_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_RDocumentation.Unchecked
        NewProperties.Panels_RDocumentation = False
    End Sub

    ''' <summary>
    ''' The ObjectBrowser controls write Panels_ObjectsBrowser, whose name has an s that the control
    ''' name lacks.
    ''' </summary>
    Private Sub cb_application_panel_ObjectBrowser_Checked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_ObjectBrowser.Checked
        NewProperties.Panels_ObjectsBrowser = True
    End Sub

    Private Sub cb_application_panel_ObjectBrowser_Unchecked(sender As Object, e As RoutedEventArgs) Handles cb_application_panel_ObjectBrowser.Unchecked
        NewProperties.Panels_ObjectsBrowser = False
    End Sub

End Class
