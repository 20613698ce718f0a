' Restores two kinds of state at startup from binary files next to the executable, and writes them
' back at exit. The first file holds the recent working-directory list, and the second holds the
' editor, console and panel settings. A missing or unreadable directory file leaves an empty list.
' A settings file that is missing or fails to load triggers the built-in defaults. On exit both
' files are rewritten from whatever the public fields then hold, so values changed while running
' persist.
Imports System.Collections.Generic
Imports FasterR.myDataClass
Class Application
    ''' <summary>
    ''' R_Func, R_Pac and R_Autocomplete start as empty lists, and nothing in this class fills or
    ''' saves them.
    ''' </summary>
    Public R_Func As New List(Of R_Functions)
    Public R_Pac As New List(Of R_Packages)
    Public R_Autocomplete As New List(Of FastColoredTextBoxNS.AutocompleteItem)
    ''' <summary>
    ''' A fresh instance with default field values, which startup either replaces with the
    ''' deserialized object or fills with the defaults below.
    ''' </summary>
    Public Faster_Settings As New FasteR_Settings
    ''' <summary>
    ''' Replaced wholesale by the deserialized list when WDirs.fstr loads, otherwise stays as this
    ''' empty list.
    ''' </summary>
    Public LastDirs As New List(Of LastDirs)
    ''' <summary>
    ''' The folder of R's executable that VBRClientExtensions.Start starts; empty means R on the PATH.
    ''' </summary>
    Public RDirectory As String

    ''' <summary>
    ''' Directories are loaded before settings, and the two loads are independent, so failure of one
    ''' never blocks the other.
    ''' </summary>
    Private Sub Application_Startup(sender As Object,
                                e As System.Windows.StartupEventArgs) Handles Me.Startup
        ' Any exception here, from opening, deserializing or casting, is swallowed, leaving
        ' LastDirs as the empty list from its initializer.
        Try
            '' load last directories
            If IO.File.Exists(My.Application.Info.DirectoryPath + "\WDirs.fstr") Then
                ' Paths are the executable's folder joined with a backslash and the file name, so
                ' both files live beside the program rather than in a per-user location.
                Using myStream As IO.Stream = New IO.FileStream(My.Application.Info.DirectoryPath + "\Wdirs.fstr", IO.FileMode.Open)
                    Dim b As New Runtime.Serialization.Formatters.Binary.BinaryFormatter

                    ' If the stored object is not a List(Of LastDirs), CType throws and the
                    ' assignment never happens, so the old list survives.
                    Me.LastDirs = CType(b.Deserialize(myStream), List(Of LastDirs))
                End Using
            End If
        Catch ex As Exception
        End Try
        '' load Settings
        Dim settingsLoaded As Boolean = False
        If IO.File.Exists(My.Application.Info.DirectoryPath + "\Properties.fstr") Then
            ' An unreadable or mismatched Properties.fstr is ignored, and the defaults below
            ' are used instead.
            Try
                ' The Using block closes the stream even when deserialization throws, so a failed
                ' load does not keep the file open for the save at exit.
                Using myStream As IO.Stream = New IO.FileStream(My.Application.Info.DirectoryPath + "\Properties.fstr", IO.FileMode.Open)
                    Dim b As New Runtime.Serialization.Formatters.Binary.BinaryFormatter

                    ' A saved file replaces the whole object, so defaults set below never
                    ' reach users who already have a saved file.
                    Faster_Settings = CType(b.Deserialize(myStream), FasteR_Settings)
                End Using
                ' Reached only after both the deserialize and the cast succeed, so a file holding
                ' the wrong type still counts as not loaded.
                settingsLoaded = True
            Catch ex As Exception
            End Try
        End If
        ' Defaults are written onto the original instance from the initializer, which still holds
        ' if the load failed because the assignment never ran.
        If Not settingsLoaded Then
            Faster_Settings.RibbonVisibility = True
            Faster_Settings.Panels_Computer = True
            Faster_Settings.Panels_FasteRConsole = True
            Faster_Settings.Panels_Helper = False
            Faster_Settings.Panels_RFunctions = True
            Faster_Settings.Panels_WorkDir = True
            Faster_Settings.RibbonVisibility = True

            Faster_Settings.Panels_RDocumentation = True
            Faster_Settings.Panels_ObjectsBrowser = True

            ' Colors are stored as strings from WPF's Color.ToString, which gives the #AARRGGBB
            ' form, so Black is saved as #FF000000.
            Faster_Settings.Document_Syntax_ForeColor = System.Windows.Media.Colors.Black.ToString
            Faster_Settings.Document_Syntax_BackColor = System.Windows.Media.Colors.White.ToString
            Faster_Settings.Console_Syntax_ForeColor = System.Windows.Media.Colors.Black.ToString
            Faster_Settings.Console_Syntax_BackColor = System.Windows.Media.Color.FromArgb(255, 254, 254, 254).ToString


            Faster_Settings.Document_Intelisence_IsUsed = True
            Faster_Settings.Document_AutoCompletion_IsUsed = True
            Faster_Settings.Document_Syntax_IsUsed = True
            Faster_Settings.Console_Intelisence_IsUsed = True
            Faster_Settings.Console_Syntax_IsUsed = True

            Faster_Settings.Document_Syntax_Arguments_IsUsed = True
            Faster_Settings.Document_Syntax_Basic_IsUsed = True
            Faster_Settings.Document_Syntax_Comments_IsUsed = True
            Faster_Settings.Document_Syntax_KnownFunctions_IsUsed = True
            Faster_Settings.Document_Syntax_Strings_IsUsed = True
            Faster_Settings.Document_Syntax_UnKnownFunctions_IsUsed = True

            ' Console defaults differ from document defaults: argument and known-function
            ' highlighting start off in the console but on in documents.
            Faster_Settings.Console_Syntax_Arguments_IsUsed = False
            Faster_Settings.Console_Syntax_Basic_IsUsed = True
            Faster_Settings.Console_Syntax_Comments_IsUsed = True
            Faster_Settings.Console_Syntax_KnownFunctions_IsUsed = False
            Faster_Settings.Console_Syntax_Strings_IsUsed = True
            Faster_Settings.Console_Syntax_UnKnownFunctions_IsUsed = True
            ' Output is a console-only category; documents have no Output flag or colors.
            Faster_Settings.Console_Syntax_Output_IsUsed = True

            Faster_Settings.Document_Syntax_Arguments_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Document_Syntax_Arguments_ForeColor = System.Windows.Media.Color.FromArgb(255, 92, 92, 92).ToString
            ' Font styles are stored in the text form a WPF ComboBoxItem's ToString gives for an
            ' item whose content is Regular or Bold, rather than as a FontStyle or FontWeight
            ' value.
            Faster_Settings.Document_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"
            Faster_Settings.Console_Syntax_Arguments_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Console_Syntax_Arguments_ForeColor = System.Windows.Media.Color.FromArgb(255, 92, 92, 92).ToString
            Faster_Settings.Console_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"

            Faster_Settings.Document_Syntax_Basic_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Document_Syntax_Basic_ForeColor = System.Windows.Media.Colors.Blue.ToString
            Faster_Settings.Document_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold"
            Faster_Settings.Console_Syntax_Basic_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Console_Syntax_Basic_ForeColor = System.Windows.Media.Colors.Blue.ToString
            Faster_Settings.Console_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold"

            Faster_Settings.Document_Syntax_Comments_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Document_Syntax_Comments_ForeColor = System.Windows.Media.Colors.Green.ToString
            Faster_Settings.Document_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"
            Faster_Settings.Console_Syntax_Comments_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Console_Syntax_Comments_ForeColor = System.Windows.Media.Colors.Green.ToString
            Faster_Settings.Console_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"

            Faster_Settings.Document_Syntax_KnownFunctions_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Document_Syntax_KnownFunctions_ForeColor = System.Windows.Media.Color.FromArgb(255, 43, 145, 175).ToString
            Faster_Settings.Document_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold"
            Faster_Settings.Console_Syntax_KnownFunctions_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Console_Syntax_KnownFunctions_ForeColor = System.Windows.Media.Color.FromArgb(255, 43, 145, 175).ToString
            Faster_Settings.Console_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold"

            Faster_Settings.Document_Syntax_UnKnownFunctions_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Document_Syntax_UnKnownFunctions_ForeColor = System.Windows.Media.Color.FromArgb(255, 43, 145, 175).ToString
            Faster_Settings.Document_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"
            Faster_Settings.Console_Syntax_UnKnownFunctions_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Console_Syntax_UnKnownFunctions_ForeColor = System.Windows.Media.Color.FromArgb(255, 43, 145, 175).ToString
            Faster_Settings.Console_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"

            Faster_Settings.Document_Syntax_Strings_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Document_Syntax_Strings_ForeColor = System.Windows.Media.Colors.Brown.ToString
            Faster_Settings.Document_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"
            Faster_Settings.Console_Syntax_Strings_BackColor = System.Windows.Media.Colors.Transparent.ToString
            Faster_Settings.Console_Syntax_Strings_ForeColor = System.Windows.Media.Colors.Brown.ToString
            Faster_Settings.Console_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"

            ' Output is the only category given an opaque custom background; every other
            ' category's background is Transparent.
            Faster_Settings.Console_Syntax_Output_BackColor = System.Windows.Media.Color.FromArgb(255, 255, 247, 200).ToString
            Faster_Settings.Console_Syntax_Output_ForeColor = System.Windows.Media.Colors.Red.ToString
            Faster_Settings.Console_Syntax_Output_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular"

        End If

    End Sub

    ''' <summary>
    ''' Settings are saved before directories, each by deleting any old file and creating a new one
    ''' from the current in-memory object.
    ''' </summary>
    Private Sub Application_Exit(sender As Object, e As System.Windows.ExitEventArgs) Handles Me.[Exit]
        '' save Setting
        If IO.File.Exists(My.Application.Info.DirectoryPath + "\Properties.fstr") Then
            IO.File.Delete(My.Application.Info.DirectoryPath + "\Properties.fstr")
        End If
        ' The folder must be writable at exit, or opening this stream throws and neither file is
        ' saved.
        Dim myStream1 As IO.Stream = New IO.FileStream(My.Application.Info.DirectoryPath + "\Properties.fstr", IO.FileMode.Create)
        Dim b1 As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' The whole FasteR_Settings object graph is written. Changing that type can make older
        ' files fail to deserialize, and then the next startup silently falls back to the
        ' defaults.
        b1.Serialize(myStream1, Faster_Settings)
        myStream1.Close()
        '' save last directories
        If IO.File.Exists(My.Application.Info.DirectoryPath + "\WDirs.fstr") Then
            IO.File.Delete(My.Application.Info.DirectoryPath + "\WDirs.fstr")
        End If
        Dim myStream As IO.Stream = New IO.FileStream(My.Application.Info.DirectoryPath + "\WDirs.fstr", IO.FileMode.Create)
        Dim b As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
        ' The list is written even when empty, so a file always exists after a normal exit and the
        ' next startup will try to read it.
        b.Serialize(myStream, Me.LastDirs)
        myStream.Close()
    End Sub
End Class
