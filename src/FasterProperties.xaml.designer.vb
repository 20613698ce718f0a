Imports Microsoft.Win32
Imports System.Windows.Media.Animation
Imports WPFControls
Imports System.Windows.Threading
Imports System.Runtime.InteropServices
Imports VelvelioAddin.RDCOMClient


Partial Public Class FasterProperties
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/FasterR;component/fasterproperties.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

    ''' <summary>
    ''' Application.LoadComponent calls this once per connected element, passing that element's ID
    ''' from the markup. Each ID must map to exactly one field of the matching control type. If the
    ''' markup order changes and the numbering shifts, a field receives the wrong control, or CType
    ''' throws InvalidCastException when the types differ. A matched ID returns at once, so each
    ''' call assigns at most one field.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        ' IDs 1 to 3 are the connection section: the expander, the grid of R connections and
        ' Button2.
        If (connectionId = 1) Then
            Me.Expander1 = CType(target,System.Windows.Controls.Expander)
            Return
        End If
        If (connectionId = 2) Then
            Me.grd_R_Connections = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 3) Then
            Me.Button2 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        ' IDs 4 to 13 cover the document page. First come its background and foreground colours,
        ' then the highlighting switch, the ignore-packages button at ID 7, and one check box per
        ' highlighted element.
        If (connectionId = 4) Then
            Me.cp_document_background = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 5) Then
            Me.cp_document_foreground = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 6) Then
            Me.cb_document_syntax_highlithing = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 7) Then
            Me.btn_document_syntax_highlithing_Ignore_Packages = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 8) Then
            Me.cb_document_syntax_highlithing_knownFunctions = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 9) Then
            Me.cb_document_syntax_highlithing_UnknownFunctions = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 10) Then
            Me.cb_document_syntax_highlithing_Comments = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 11) Then
            Me.cb_document_syntax_highlithing_String = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.cb_document_syntax_highlithing_Arguments = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 13) Then
            Me.cb_document_syntax_highlithing_Basic = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        ' IDs 14 to 31 come in triplets per element, in the order font style, foreground,
        ' background. There are six elements, so 6 x 3 = 18 IDs. An element's first ID is 14 + 3 x
        ' its position; for example, Comments at position 2 starts at 20.
        If (connectionId = 14) Then
            Me.cmb_document_syntax_highlithing_knownFunctions_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 15) Then
            Me.cp_document_syntax_highlithing_knownFunctions_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 16) Then
            Me.cp_document_syntax_highlithing_knownFunctions_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 17) Then
            Me.cmb_document_syntax_highlithing_UnknownFunctions_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 18) Then
            Me.cp_document_syntax_highlithing_unknownFunctions_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 19) Then
            Me.cp_document_syntax_highlithing_unknownFunctions_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 20) Then
            Me.cmb_document_syntax_highlithing_Comments_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 21) Then
            Me.cp_document_syntax_highlithing_comments_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 22) Then
            Me.cp_document_syntax_highlithing_comments_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 23) Then
            Me.cmb_document_syntax_highlithing_String_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 24) Then
            Me.cp_document_syntax_highlithing_string_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 25) Then
            Me.cp_document_syntax_highlithing_string_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 26) Then
            Me.cmb_document_syntax_highlithing_Arguments_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 27) Then
            Me.cp_document_syntax_highlithing_arguments_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 28) Then
            Me.cp_document_syntax_highlithing_arguments_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 29) Then
            Me.cmb_document_syntax_highlithing_basic_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 30) Then
            Me.cp_document_syntax_highlithing_basic_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 31) Then
            Me.cp_document_syntax_highlithing_basic_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        ' IDs 32 to 36 are the autocompletion switch, its ignored-packages button and the
        ' intelisence check box. After them come the two labels that show the ignored-package
        ' counts for syntax highlighting and for autocompletion.
        If (connectionId = 32) Then
            Me.cb_document_autocompletion = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 33) Then
            Me.btn_document_autocompletion_ignoredPackages = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 34) Then
            Me.cb_document_intelisence = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 35) Then
            Me.lbl_Document_Syntax_IgnoredPackages_Count = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 36) Then
            Me.lbl_Document_AutoCompletion_IgnoredPackages_Count = CType(target,System.Windows.Controls.Label)
            Return
        End If
        ' The console page starts at ID 37. Unlike on the document page, its ignored-package count
        ' label (41) directly follows its button (40).
        If (connectionId = 37) Then
            Me.cp_console_background = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 38) Then
            Me.cp_console_foreground = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 39) Then
            Me.cb_console_syntax_highlithing = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 40) Then
            Me.btn_console_syntax_highlithing_Ignore_Packages = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 41) Then
            Me.lbl_console_Syntax_IgnoredPackages_Count = CType(target,System.Windows.Controls.Label)
            Return
        End If
        ' The seven console element check boxes take IDs 42 to 48. The console adds an output
        ' element that the document page does not have.
        If (connectionId = 42) Then
            Me.cb_console_syntax_highlithing_knownFunctions = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 43) Then
            Me.cb_console_syntax_highlithing_UnknownFunctions = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 44) Then
            Me.cb_console_syntax_highlithing_Comments = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 45) Then
            Me.cb_console_syntax_highlithing_String = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 46) Then
            Me.cb_console_syntax_highlithing_Arguments = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 47) Then
            Me.cb_console_syntax_highlithing_output = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 48) Then
            Me.cb_console_syntax_highlithing_basic = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        ' Console triplets run from 49 to 69, which is 7 elements x 3 = 21 IDs. Output therefore
        ' starts at 49 + 3 x 5 = 64, and basic at 67.
        If (connectionId = 49) Then
            Me.cmb_console_syntax_highlithing_knownFunctions_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 50) Then
            Me.cp_console_syntax_highlithing_knownFunctions_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 51) Then
            Me.cp_console_syntax_highlithing_knownFunctions_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 52) Then
            Me.cmb_console_syntax_highlithing_UnknownFunctions_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 53) Then
            Me.cp_console_syntax_highlithing_unknownFunctions_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 54) Then
            Me.cp_console_syntax_highlithing_unknownFunctions_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 55) Then
            Me.cmb_console_syntax_highlithing_Comments_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 56) Then
            Me.cp_console_syntax_highlithing_comments_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 57) Then
            Me.cp_console_syntax_highlithing_comments_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 58) Then
            Me.cmb_console_syntax_highlithing_String_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 59) Then
            Me.cp_console_syntax_highlithing_string_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 60) Then
            Me.cp_console_syntax_highlithing_string_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 61) Then
            Me.cmb_console_syntax_highlithing_Arguments_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 62) Then
            Me.cp_console_syntax_highlithing_arguments_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 63) Then
            Me.cp_console_syntax_highlithing_arguments_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 64) Then
            Me.cmb_console_syntax_highlithing_output_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 65) Then
            Me.cp_console_syntax_highlithing_output_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 66) Then
            Me.cp_console_syntax_highlithing_output_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 67) Then
            Me.cmb_console_syntax_highlithing_basic_FontStyle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 68) Then
            Me.cp_console_syntax_highlithing_basic_fore = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        If (connectionId = 69) Then
            Me.cp_console_syntax_highlithing_basic_back = CType(target,Microsoft.Windows.Controls.ColorPicker)
            Return
        End If
        ' IDs 70 to 77 are the application page: ribbon visibility, then the seven side-panel
        ' check boxes.
        If (connectionId = 70) Then
            Me.cb_application_Ribbon_Visibility = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 71) Then
            Me.cb_application_panel_Computer = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 72) Then
            Me.cb_application_panel_WorkDir = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 73) Then
            Me.cb_application_panel_RFuncions = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 74) Then
            Me.cb_application_panel_FasteRConsole = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 75) Then
            Me.cb_application_panel_Helper = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 76) Then
            Me.cb_application_panel_RDocumentation = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 77) Then
            Me.cb_application_panel_ObjectBrowser = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 78) Then
            Me.Button1 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 79) Then
            Me.Button3 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        ' An ID outside 1 to 79 assigns nothing. It only sets _contentLoaded, so a later
        ' InitializeComponent call returns without loading the markup again.
        Me._contentLoaded = true
    End Sub

End Class
