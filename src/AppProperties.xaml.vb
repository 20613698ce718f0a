Imports CustomExtensions
Imports System.Windows
Imports System.Windows.Controls
Imports FastColoredTextBoxNS

Partial Public Class FasterProperties
    Inherits System.Windows.Window

    ''' <summary>
    ''' Field initializers run before the constructor body, so this settings object already exists
    ''' when InitializeComponent runs. Any handler that fires while the XAML loads can read it
    ''' without a null check. Replacing the object later drops whatever was written to the old
    ''' instance.
    ''' </summary>
    Public NewProperties As FasteR_Settings = New FasteR_Settings
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls. Assigning another
    ''' control to a field moves those handlers to it. Each field stays Nothing until something
    ''' assigns it, so reading one before then throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents Expander1 As System.Windows.Controls.Expander
    Friend WithEvents grd_R_Connections As System.Windows.Controls.DataGrid
    Friend WithEvents Button2 As System.Windows.Controls.Button
    ''' <summary>
    ''' ColorPicker comes from the Extended WPF Toolkit namespace, not from System.Windows.Controls.
    ''' </summary>
    Friend WithEvents cp_document_background As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_foreground As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cb_document_syntax_highlithing As System.Windows.Controls.CheckBox
    Friend WithEvents btn_document_syntax_highlithing_Ignore_Packages As System.Windows.Controls.Button
    Friend WithEvents cb_document_syntax_highlithing_knownFunctions As System.Windows.Controls.CheckBox
    Friend WithEvents cb_document_syntax_highlithing_UnknownFunctions As System.Windows.Controls.CheckBox
    Friend WithEvents cb_document_syntax_highlithing_Comments As System.Windows.Controls.CheckBox
    Friend WithEvents cb_document_syntax_highlithing_String As System.Windows.Controls.CheckBox
    Friend WithEvents cb_document_syntax_highlithing_Arguments As System.Windows.Controls.CheckBox
    Friend WithEvents cb_document_syntax_highlithing_Basic As System.Windows.Controls.CheckBox
    ''' <summary>
    ''' Each highlighted element has a matching set: an enable check box, a font style combo, and a
    ''' fore and a back colour picker. The document has six such sets. Keep all four controls of a
    ''' set together when adding or removing an element.
    ''' </summary>
    Friend WithEvents cmb_document_syntax_highlithing_knownFunctions_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_document_syntax_highlithing_knownFunctions_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_syntax_highlithing_knownFunctions_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_document_syntax_highlithing_UnknownFunctions_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_document_syntax_highlithing_unknownFunctions_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_syntax_highlithing_unknownFunctions_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_document_syntax_highlithing_Comments_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_document_syntax_highlithing_comments_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_syntax_highlithing_comments_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_document_syntax_highlithing_String_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_document_syntax_highlithing_string_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_syntax_highlithing_string_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_document_syntax_highlithing_Arguments_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_document_syntax_highlithing_arguments_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_syntax_highlithing_arguments_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_document_syntax_highlithing_basic_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_document_syntax_highlithing_basic_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_document_syntax_highlithing_basic_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cb_document_autocompletion As System.Windows.Controls.CheckBox
    Friend WithEvents btn_document_autocompletion_ignoredPackages As System.Windows.Controls.Button
    Friend WithEvents cb_document_intelisence As System.Windows.Controls.CheckBox
    Friend WithEvents lbl_Document_Syntax_IgnoredPackages_Count As System.Windows.Controls.Label
    Friend WithEvents lbl_Document_AutoCompletion_IgnoredPackages_Count As System.Windows.Controls.Label
    ''' <summary>
    ''' The console block mirrors the document block with the same element sets. It adds one more,
    ''' output, so it has seven.
    ''' </summary>
    Friend WithEvents cp_console_background As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_foreground As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cb_console_syntax_highlithing As System.Windows.Controls.CheckBox
    Friend WithEvents btn_console_syntax_highlithing_Ignore_Packages As System.Windows.Controls.Button
    Friend WithEvents lbl_console_Syntax_IgnoredPackages_Count As System.Windows.Controls.Label
    Friend WithEvents cb_console_syntax_highlithing_knownFunctions As System.Windows.Controls.CheckBox
    Friend WithEvents cb_console_syntax_highlithing_UnknownFunctions As System.Windows.Controls.CheckBox
    Friend WithEvents cb_console_syntax_highlithing_Comments As System.Windows.Controls.CheckBox
    Friend WithEvents cb_console_syntax_highlithing_String As System.Windows.Controls.CheckBox
    Friend WithEvents cb_console_syntax_highlithing_Arguments As System.Windows.Controls.CheckBox
    Friend WithEvents cb_console_syntax_highlithing_output As System.Windows.Controls.CheckBox
    Friend WithEvents cb_console_syntax_highlithing_basic As System.Windows.Controls.CheckBox
    ''' <summary>
    ''' The console sets follow the same order as the document sets, with output placed before
    ''' basic. Any code that walks the two blocks side by side has to allow for the extra set.
    ''' </summary>
    Friend WithEvents cmb_console_syntax_highlithing_knownFunctions_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_knownFunctions_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_knownFunctions_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_console_syntax_highlithing_UnknownFunctions_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_unknownFunctions_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_unknownFunctions_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_console_syntax_highlithing_Comments_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_comments_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_comments_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_console_syntax_highlithing_String_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_string_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_string_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_console_syntax_highlithing_Arguments_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_arguments_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_arguments_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_console_syntax_highlithing_output_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_output_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_output_back As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cmb_console_syntax_highlithing_basic_FontStyle As System.Windows.Controls.ComboBox
    Friend WithEvents cp_console_syntax_highlithing_basic_fore As Microsoft.Windows.Controls.ColorPicker
    Friend WithEvents cp_console_syntax_highlithing_basic_back As Microsoft.Windows.Controls.ColorPicker
    ''' <summary>
    ''' One check box for the ribbon and one per tool panel.
    ''' </summary>
    Friend WithEvents cb_application_Ribbon_Visibility As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_Computer As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_WorkDir As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_RFuncions As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_FasteRConsole As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_Helper As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_RDocumentation As System.Windows.Controls.CheckBox
    Friend WithEvents cb_application_panel_ObjectBrowser As System.Windows.Controls.CheckBox
    Friend WithEvents Button1 As System.Windows.Controls.Button
    Friend WithEvents Button3 As System.Windows.Controls.Button

    ''' <summary>
    ''' InitializeComponent loads the XAML. It has to stay ahead of any constructor code that
    ''' touches the controls, or those fields may still be Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
