''' <summary>
''' Holds the plain data objects that the rest of the program binds to, stores and lists. Each class
''' keeps private backing fields behind properties, and a few getters work out a display value when
''' read instead of storing it: a WPF visibility from a flag, a pipe-joined call key, text with its
''' spaces collapsed, a fresh brush, or a shortened path. FasteR_Settings gathers the settings,
''' including lists of the nested connection and ignored-package types, and carries XmlInclude
''' attributes so XmlSerializer can handle those nested types. Its Clone copies only the top level,
''' so a copy shares its lists with the original.
''' </summary>
Public Class myDataClass

    ''' <summary>
    ''' One function entry. The only constructor fills all five fields at once. The two read-only
    ''' properties at the end compute their values from those fields on every read, so changing
    ''' Library, Command or InludeDialog is seen the next time they are read.
    ''' </summary>
    Public Class R_Functions
        Private m_Library As String
        Private m_Command As String
        Private m_Parameters As String
        Private m_Description As String
        ''' <summary>
        ''' The False initializer is always overwritten, because the class has one constructor and
        ''' it assigns this field from its Dialog argument.
        ''' </summary>
        Private m_IncludeDialog As Boolean = False

        Public Property Library() As String
            Get
                Return m_Library
            End Get
            Set(ByVal value As String)
                m_Library = value
            End Set
        End Property
        Public Property Command() As String
            Get
                Return m_Command
            End Get
            Set(ByVal value As String)
                m_Command = value
            End Set
        End Property
        Public Property Parameters() As String
            Get
                Return m_Parameters
            End Get
            Set(ByVal value As String)
                m_Parameters = value
            End Set
        End Property
        Public Property Description() As String
            Get
                Return m_Description
            End Get
            Set(ByVal value As String)
                m_Description = value
            End Set
        End Property
        ''' <summary>
        ''' The property name is spelled InludeDialog while the field is m_IncludeDialog. Any
        ''' binding or code that refers to this property by name must use the property's spelling.
        ''' </summary>
        Public Property InludeDialog() As Boolean
            Get
                Return m_IncludeDialog
            End Get
            Set(ByVal value As Boolean)
                m_IncludeDialog = value
            End Set
        End Property
        ''' <summary>
        ''' Turns the dialog flag into a WPF visibility: True gives Visible and False gives
        ''' Collapsed. Collapsed means the element takes no layout space, unlike Hidden. The value
        ''' is not cached, so it follows the current flag.
        ''' </summary>
        Public ReadOnly Property ImgVisibility() As System.Windows.Visibility
            Get
                If InludeDialog Then
                    Return System.Windows.Visibility.Visible
                Else
                    Return System.Windows.Visibility.Collapsed
                End If

            End Get
        End Property
        ''' <summary>
        ''' Builds a key from Library, a pipe, and Command. For example, Library "stats" and Command
        ''' "lm" give "stats|lm". Because VB's &amp; operator treats Nothing as an empty string, a
        ''' Library of Nothing gives "|lm" rather than throwing.
        ''' </summary>
        Public ReadOnly Property FunCall As String
            Get
                Return Library & "|" & Command
            End Get
        End Property

        ''' <summary>
        ''' The arguments are assigned in a different order from the parameter list, but each one
        ''' goes to its matching field. Dialog, the last parameter, sets the flag that ImgVisibility
        ''' reads.
        ''' </summary>
        Sub New(ByVal Libr As String, ByVal Comm As String, ByVal Parr As String, ByVal Desc As String, ByVal Dialog As Boolean)
            m_Library = Libr
            m_Command = Comm
            m_IncludeDialog = Dialog
            m_Parameters = Parr
            m_Description = Desc

        End Sub
    End Class

    ''' <summary>
    ''' One package entry of six strings. Package and Version return exactly what was stored. Title,
    ''' Author, Description and License rebuild their text on each read so that runs of spaces
    ''' become single spaces, and the raw text stays in the fields.
    ''' </summary>
    Public Class R_Packages
        Private m_Package As String
        Private m_Title As String
        Private m_Version As String
        Private m_Author As String
        ''' <summary>
        ''' The field name is spelled m_Decription. The Description property and the constructor
        ''' both use it under that spelling.
        ''' </summary>
        Private m_Decription As String
        Private m_License As String
        Property Package() As String
            Get
                Return m_Package
            End Get
            Set(ByVal value As String)
                m_Package = value
            End Set
        End Property
        Property Title() As String
            Get
                ' Splitting on the space character turns each run of spaces into empty pieces, and
                ' the loop skips those. Only the space character is a separator, so tabs and line
                ' breaks stay inside the words.
                Dim Temp() As String = m_Title.Split(" ")
                Dim myEx As String
                ' Each kept word is appended after one space, so myEx always starts with a space.
                ' For "  Linear   Models ", the pieces are "", "", "Linear", "", "", "Models", "",
                ' and myEx becomes " Linear Models".
                For j = 0 To Temp.Length - 1
                    If Temp(j) <> "" Then myEx = myEx & " " & Temp(j)
                Next

                ' Substring(1) drops the leading space the loop added, so " Linear Models" is
                ' returned as "Linear Models". myEx is only assigned inside the loop, so this
                ' getter expects m_Title to hold at least one non-space character.
                Return myEx.Substring(1)

            End Get
            Set(ByVal value As String)
                m_Title = value
            End Set
        End Property
        Property Version() As String
            Get
                Return m_Version
            End Get
            Set(ByVal value As String)
                m_Version = value
            End Set
        End Property
        Property Author() As String
            Get
                ' Collapses spaces in the same way as Title: split on the space character, drop
                ' the empty pieces, and join with single spaces behind one leading space. It
                ' carries the same expectation that at least one word is present.
                Dim Temp() As String = m_Author.Split(" ")
                Dim myEx As String
                For j = 0 To Temp.Length - 1
                    If Temp(j) <> "" Then myEx = myEx & " " & Temp(j)
                Next

                ' This strips the single leading space, so " Jane Q" becomes "Jane Q".
                Return myEx.Substring(1)

            End Get
            Set(ByVal value As String)
                m_Author = value
            End Set
        End Property
        Property Description() As String
            Get
                ' Description is normalized the same way, reading the m_Decription field.
                Dim Temp() As String = m_Decription.Split(" ")
                Dim myEx As String
                For j = 0 To Temp.Length - 1
                    If Temp(j) <> "" Then myEx = myEx & " " & Temp(j)
                Next

                Return myEx.Substring(1)
            End Get
            Set(ByVal value As String)
                m_Decription = value
            End Set
        End Property
        Property License() As String
            Get
                ' Collapses spaces in the same way as the three getters above. Unlike them, it
                ' then checks the result before cutting off the first character, so an empty or
                ' blank license gives "" instead of reaching Substring.
                Dim Temp() As String = m_License.Split(" ")
                Dim myEx As String
                For j = 0 To Temp.Length - 1
                    If Temp(j) <> "" Then myEx = myEx & " " & Temp(j)
                Next
                ' myEx remains Nothing when no word survives. That happens when the license is ""
                ' or only spaces, and in that case the getter returns "".
                If Not IsNothing(myEx) Then
                    ' The length test counts the leading space. "GPL-2" builds " GPL-2" of length
                    ' 6 and returns "GPL-2". A one-character license such as "X" builds " X" of
                    ' length 2, which fails the test, so the getter returns "".
                    If myEx.Length > 2 Then

                        Return myEx.Substring(1)
                    Else
                        Return ""
                    End If
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                m_License = value
            End Set
        End Property

        ''' <summary>
        ''' Stores every argument unchanged. Space collapsing happens only when the properties are
        ''' read, so the fields keep whatever spacing the caller passed in.
        ''' </summary>
        Sub New(ByVal Package As String, ByVal Title As String, ByVal Version As String, ByVal Author As String, ByVal Description As String, ByVal License As String)
            m_Author = Author
            m_Decription = Description
            m_License = License
            m_Package = Package
            m_Title = Title
            m_Version = Version
        End Sub
    End Class
    ''' <summary>
    ''' Pairs a display name with a WPF Color. The Color is a value type, so the setter and the
    ''' constructor store their own copy of it.
    ''' </summary>
    Public Class R_Color
        Private m_Name As String
        Private m_Color As System.Windows.Media.Color
        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property
        Public Property Color As System.Windows.Media.Color
            Get
                Return m_Color
            End Get
            Set(ByVal value As System.Windows.Media.Color)
                m_Color = value
            End Set
        End Property

        Public Sub New(ByVal Name As String, ByVal Color As System.Windows.Media.Color)
            m_Name = Name
            m_Color = Color
        End Sub

        ''' <summary>
        ''' Creates a new SolidColorBrush from m_Color on every read. A brush returned earlier keeps
        ''' the color it was built with, so a later change to Color only reaches bindings that read
        ''' this property again.
        ''' </summary>
        Public ReadOnly Property myBackground As System.Windows.Media.SolidColorBrush
            Get
                Return New System.Windows.Media.SolidColorBrush(m_Color)
            End Get
        End Property
    End Class
    ''' <summary>
    ''' A saved connection, made of a name and a directory. It is listed in
    ''' FasteR_Settings.R_Connections and registered there through XmlInclude.
    ''' </summary>
    <Serializable()>
    Public Class R_Connection
        Private m_Name As String
        Private m_Directory As String

        Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property
        Property Directory() As String
            Get
                Return m_Directory
            End Get
            Set(ByVal value As String)
                m_Directory = value
            End Set
        End Property

        ''' <summary>
        ''' Without an access modifier this constructor is Public. XmlSerializer needs a public
        ''' parameterless constructor to create the object before it sets Name and Directory through
        ''' their public setters.
        ''' </summary>
        Sub New()
        End Sub

        ''' <summary>
        ''' The arguments are assigned in the opposite order to the parameter list, but each one
        ''' reaches its matching field.
        ''' </summary>
        Sub New(ByVal Name As String, ByVal Directory As String)
            m_Directory = Directory
            m_Name = Name
        End Sub
    End Class
    ''' <summary>
    ''' Wraps a single package name in its own object so that it can appear in the ignored-package
    ''' lists of FasteR_Settings. Those lists are serialized along with the settings.
    ''' </summary>
    <Serializable()>
    Public Class R_IngoredPackages
        Private m_Package As String
        Property Package() As String
            Get
                Return m_Package
            End Get
            Set(ByVal value As String)
                m_Package = value
            End Set
        End Property

        ''' <summary>
        ''' This parameterless constructor serves the same deserialization need as the one in
        ''' R_Connection.
        ''' </summary>
        Sub New()
        End Sub

        Sub New(ByVal Package As String)
            m_Package = Package
        End Sub
    End Class
End Class
''' <summary>
''' A flat bag of settings with no logic apart from Clone. The panel flags and most IsUsed flags
''' start False. Most colour and font-style strings start Nothing, except the document base colours,
''' LicenseCode and Document_Syntax_IsUsed, which have initializers. The Serializable and XmlInclude
''' attributes let the whole object, its nested lists included, be written out and read back.
''' </summary>
<Serializable>
<Xml.Serialization.XmlIncludeAttribute(GetType(myDataClass.R_Connection))>
<Xml.Serialization.XmlIncludeAttribute(GetType(myDataClass.R_IngoredPackages))>
Public Class FasteR_Settings


    'Connections
    Private m_R_Connections As New List(Of myDataClass.R_Connection)
    ''' <summary>
    ''' Of the list settings, only this one has an initializer (an empty list) on its backing field,
    ''' so a new settings object can take Add calls straight away. The getter hands out the live
    ''' list, not a copy.
    ''' </summary>
    Public Property R_Connections() As List(Of myDataClass.R_Connection)
        Get
            Return m_R_Connections
        End Get
        Set(ByVal value As List(Of myDataClass.R_Connection))
            m_R_Connections = value
        End Set
    End Property
    'Ribbon Visib
    Private m_RibbonVisibility As Boolean
    ''' <summary>
    ''' This is a plain flag with no initializer, so it starts False.
    ''' </summary>
    Public Property RibbonVisibility() As Boolean
        Get
            Return m_RibbonVisibility
        End Get
        Set(ByVal value As Boolean)
            m_RibbonVisibility = value
        End Set
    End Property
    'Ribbon tabs
    Private m_RibbonVisibleTabs As List(Of String)
    ''' <summary>
    ''' The backing field has no initializer, so this list is Nothing until something assigns it.
    ''' Callers must assign it before adding items.
    ''' </summary>
    Public Property RibbonVisibleTabs() As List(Of String)
        Get
            Return m_RibbonVisibleTabs
        End Get
        Set(ByVal value As List(Of String))
            m_RibbonVisibleTabs = value
        End Set
    End Property
    'Panels
    Private m_Panels_Computer As Boolean
    ''' <summary>
    ''' Each Panels_ flag starts False, so a new settings object begins with every panel flag off
    ''' until it is set or loaded.
    ''' </summary>
    Public Property Panels_Computer() As Boolean
        Get
            Return m_Panels_Computer
        End Get
        Set(ByVal value As Boolean)
            m_Panels_Computer = value
        End Set
    End Property
    ''' <summary>
    ''' This follows the same pattern as Panels_Computer: a Boolean with no initializer.
    ''' </summary>
    Private m_Panels_WorkDir As Boolean
    Public Property Panels_WorkDir() As Boolean
        Get
            Return m_Panels_WorkDir
        End Get
        Set(ByVal value As Boolean)
            m_Panels_WorkDir = value
        End Set
    End Property
    Private m_Panels_RFunctions As Boolean
    Public Property Panels_RFunctions() As Boolean
        Get
            Return m_Panels_RFunctions
        End Get
        Set(ByVal value As Boolean)
            m_Panels_RFunctions = value
        End Set
    End Property
    Private m_Panels_FasteRConsole As Boolean
    Public Property Panels_FasteRConsole() As Boolean
        Get
            Return m_Panels_FasteRConsole
        End Get
        Set(ByVal value As Boolean)
            m_Panels_FasteRConsole = value
        End Set
    End Property
    Private m_Panels_Helper As Boolean
    Public Property Panels_Helper() As Boolean
        Get
            Return m_Panels_Helper
        End Get
        Set(ByVal value As Boolean)
            m_Panels_Helper = value
        End Set
    End Property
    Private m_Panels_RDocumentation As Boolean
    Public Property Panels_RDocumentation() As Boolean
        Get
            Return m_Panels_RDocumentation
        End Get
        Set(ByVal value As Boolean)
            m_Panels_RDocumentation = value
        End Set
    End Property
    Private m_Panels_ObjectsBrowser As Boolean
    Public Property Panels_ObjectsBrowser() As Boolean
        Get
            Return m_Panels_ObjectsBrowser
        End Get
        Set(ByVal value As Boolean)
            m_Panels_ObjectsBrowser = value
        End Set
    End Property
    'Licence
    Private m_LicenseCode As String = ""
    ''' <summary>
    ''' Starts as "" rather than Nothing, so string methods called on it work for a fresh object.
    ''' </summary>
    Public Property LicenseCode() As String
        Get
            Return m_LicenseCode
        End Get
        Set(ByVal value As String)
            m_LicenseCode = value
        End Set
    End Property
    'Editor
    Private m_Document_Syntax_IsUsed As Boolean = True
    ''' <summary>
    ''' This is the only IsUsed flag with an initializer. It starts True, and every other IsUsed
    ''' flag starts False.
    ''' </summary>
    Public Property Document_Syntax_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_IgnoredPackages As List(Of myDataClass.R_IngoredPackages)
    ''' <summary>
    ''' No initializer here, so the list is Nothing until assigned. It is a separate field from the
    ''' auto-completion and console ignored-package lists.
    ''' </summary>
    Public Property Document_Syntax_IgnoredPackages() As List(Of myDataClass.R_IngoredPackages)
        Get
            Return m_Document_Syntax_IgnoredPackages
        End Get
        Set(ByVal value As List(Of myDataClass.R_IngoredPackages))
            m_Document_Syntax_IgnoredPackages = value
        End Set
    End Property
    ''' <summary>
    ''' The colour is stored as text so the serializer writes it as a plain string.
    ''' Colors.Black.ToString gives "#FF000000", the ARGB hex form that WPF prints. Code that needs
    ''' a Color back has to parse this string.
    ''' </summary>
    Private m_Document_Syntax_ForeColor As String = System.Windows.Media.Colors.Black.ToString
    Public Property Document_Syntax_ForeColor() As String
        Get
            Return m_Document_Syntax_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_BackColor As String = System.Windows.Media.Colors.White.ToString
    ''' <summary>
    ''' Colors.White.ToString gives "#FFFFFFFF". The string setters accept any text and do not check
    ''' that it parses as a colour.
    ''' </summary>
    Public Property Document_Syntax_BackColor() As String
        Get
            Return m_Document_Syntax_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_BackColor = value
        End Set
    End Property
    'Known Functions
    Private m_Document_Syntax_KnownFunctions_IsUsed As Boolean
    ''' <summary>
    ''' Each highlight group that follows has the same four settings: an IsUsed flag, a font style,
    ''' a fore colour and a back colour. In these groups the strings have no initializer and start
    ''' Nothing.
    ''' </summary>
    Public Property Document_Syntax_KnownFunctions_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_KnownFunctions_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_KnownFunctions_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_KnownFunctions_FontStyle As String
    ''' <summary>
    ''' The font style is kept as free text. The setter does not check it, so any value is stored
    ''' and serialized as it is.
    ''' </summary>
    Public Property Document_Syntax_KnownFunctions_FontStyle() As String
        Get
            Return m_Document_Syntax_KnownFunctions_FontStyle
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_KnownFunctions_FontStyle = value
        End Set
    End Property
    Private m_Document_Syntax_KnownFunctions_ForeColor As String
    Public Property Document_Syntax_KnownFunctions_ForeColor() As String
        Get
            Return m_Document_Syntax_KnownFunctions_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_KnownFunctions_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_KnownFunctions_BackColor As String
    Public Property Document_Syntax_KnownFunctions_BackColor() As String
        Get
            Return m_Document_Syntax_KnownFunctions_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_KnownFunctions_BackColor = value
        End Set
    End Property
    'UnKnown Functions
    Private m_Document_Syntax_UnKnownFunctions_IsUsed As Boolean
    ''' <summary>
    ''' The unknown-functions group has the same four-part layout, with no defaults.
    ''' </summary>
    Public Property Document_Syntax_UnKnownFunctions_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_UnKnownFunctions_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_UnKnownFunctions_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_UnKnownFunctions_FontStyle As String
    Public Property Document_Syntax_UnKnownFunctions_FontStyle() As String
        Get
            Return m_Document_Syntax_UnKnownFunctions_FontStyle
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_UnKnownFunctions_FontStyle = value
        End Set
    End Property
    Private m_Document_Syntax_UnKnownFunctions_ForeColor As String
    Public Property Document_Syntax_UnKnownFunctions_ForeColor() As String
        Get
            Return m_Document_Syntax_UnKnownFunctions_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_UnKnownFunctions_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_UnKnownFunctions_BackColor As String
    Public Property Document_Syntax_UnKnownFunctions_BackColor() As String
        Get
            Return m_Document_Syntax_UnKnownFunctions_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_UnKnownFunctions_BackColor = value
        End Set
    End Property
    'Document_Syntax_Comments
    Private m_Document_Syntax_Comments_IsUsed As Boolean
    ''' <summary>
    ''' The comment highlight settings for the document use the same four-part layout.
    ''' </summary>
    Public Property Document_Syntax_Comments_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_Comments_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_Comments_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_Comments_FontStyle As String
    Public Property Document_Syntax_Comments_FontStyle() As String
        Get
            Return m_Document_Syntax_Comments_FontStyle
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Comments_FontStyle = value
        End Set
    End Property
    Private m_Document_Syntax_Comments_ForeColor As String
    Public Property Document_Syntax_Comments_ForeColor() As String
        Get
            Return m_Document_Syntax_Comments_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Comments_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_Comments_BackColor As String
    Public Property Document_Syntax_Comments_BackColor() As String
        Get
            Return m_Document_Syntax_Comments_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Comments_BackColor = value
        End Set
    End Property
    'Document_Syntax_Strings
    Private m_Document_Syntax_Strings_IsUsed As Boolean
    ''' <summary>
    ''' Same four-part layout for the string settings.
    ''' </summary>
    Public Property Document_Syntax_Strings_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_Strings_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_Strings_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_Strings_FontStyle As String
    Public Property Document_Syntax_Strings_FontStyle() As String
        Get
            Return m_Document_Syntax_Strings_FontStyle
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Strings_FontStyle = value
        End Set
    End Property
    Private m_Document_Syntax_Strings_ForeColor As String
    Public Property Document_Syntax_Strings_ForeColor() As String
        Get
            Return m_Document_Syntax_Strings_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Strings_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_Strings_BackColor As String
    Public Property Document_Syntax_Strings_BackColor() As String
        Get
            Return m_Document_Syntax_Strings_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Strings_BackColor = value
        End Set
    End Property
    'Document_Syntax_Arguments
    Private m_Document_Syntax_Arguments_IsUsed As Boolean
    ''' <summary>
    ''' Same four-part layout for the argument settings.
    ''' </summary>
    Public Property Document_Syntax_Arguments_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_Arguments_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_Arguments_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_Arguments_FontStyle As String
    Public Property Document_Syntax_Arguments_FontStyle() As String
        Get
            Return m_Document_Syntax_Arguments_FontStyle
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Arguments_FontStyle = value
        End Set
    End Property
    Private m_Document_Syntax_Arguments_ForeColor As String
    Public Property Document_Syntax_Arguments_ForeColor() As String
        Get
            Return m_Document_Syntax_Arguments_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Arguments_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_Arguments_BackColor As String
    Public Property Document_Syntax_Arguments_BackColor() As String
        Get
            Return m_Document_Syntax_Arguments_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Arguments_BackColor = value
        End Set
    End Property
    'Document_Syntax_Basic
    Private m_Document_Syntax_Basic_IsUsed As Boolean
    ''' <summary>
    ''' Same four-part layout for the basic-syntax settings.
    ''' </summary>
    Public Property Document_Syntax_Basic_IsUsed() As Boolean
        Get
            Return m_Document_Syntax_Basic_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Syntax_Basic_IsUsed = value
        End Set
    End Property
    Private m_Document_Syntax_Basic_FontStyle As String
    Public Property Document_Syntax_Basic_FontStyle() As String
        Get
            Return m_Document_Syntax_Basic_FontStyle
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Basic_FontStyle = value
        End Set
    End Property
    Private m_Document_Syntax_Basic_ForeColor As String
    Public Property Document_Syntax_Basic_ForeColor() As String
        Get
            Return m_Document_Syntax_Basic_ForeColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Basic_ForeColor = value
        End Set
    End Property
    Private m_Document_Syntax_Basic_BackColor As String
    Public Property Document_Syntax_Basic_BackColor() As String
        Get
            Return m_Document_Syntax_Basic_BackColor
        End Get
        Set(ByVal value As String)
            m_Document_Syntax_Basic_BackColor = value
        End Set
    End Property
    'AutoCompletion
    Private m_Document_AutoCompletion_IsUsed As Boolean
    ''' <summary>
    ''' Like every IsUsed flag except Document_Syntax_IsUsed, this one starts False.
    ''' </summary>
    Public Property Document_AutoCompletion_IsUsed() As Boolean
        Get
            Return m_Document_AutoCompletion_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_AutoCompletion_IsUsed = value
        End Set
    End Property
    Private m_Document_AutoCompletion_IgnoredPackages As List(Of myDataClass.R_IngoredPackages)
    ''' <summary>
    ''' A list independent of Document_Syntax_IgnoredPackages. If the same list instance were
    ''' assigned to both, adding a package to one would also show up in the other.
    ''' </summary>
    Public Property Document_AutoCompletion_IgnoredPackages() As List(Of myDataClass.R_IngoredPackages)
        Get
            Return m_Document_AutoCompletion_IgnoredPackages
        End Get
        Set(ByVal value As List(Of myDataClass.R_IngoredPackages))
            m_Document_AutoCompletion_IgnoredPackages = value
        End Set
    End Property
    'Intelisence
    Private m_Document_Intelisence_IsUsed As Boolean
    ''' <summary>
    ''' A single flag with no related colour or style settings. It starts False.
    ''' </summary>
    Public Property Document_Intelisence_IsUsed() As Boolean
        Get
            Return m_Document_Intelisence_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Document_Intelisence_IsUsed = value
        End Set
    End Property

    'Console
    Private m_Console_Syntax_IsUsed As Boolean
    ''' <summary>
    ''' The console settings below repeat the document layout, but the console base colours have no
    ''' initializer, unlike the document's black and white.
    ''' </summary>
    Public Property Console_Syntax_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_IgnoredPackages As List(Of myDataClass.R_IngoredPackages)
    ''' <summary>
    ''' This list is also Nothing until assigned, and it is kept apart from the two document lists.
    ''' </summary>
    Public Property Console_Syntax_IgnoredPackages() As List(Of myDataClass.R_IngoredPackages)
        Get
            Return m_Console_Syntax_IgnoredPackages
        End Get
        Set(ByVal value As List(Of myDataClass.R_IngoredPackages))
            m_Console_Syntax_IgnoredPackages = value
        End Set
    End Property
    Private m_Console_Syntax_ForeColor As String
    ''' <summary>
    ''' This starts Nothing, so a reader that expects a colour string has to handle the unset case.
    ''' </summary>
    Public Property Console_Syntax_ForeColor() As String
        Get
            Return m_Console_Syntax_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_BackColor As String
    Public Property Console_Syntax_BackColor() As String
        Get
            Return m_Console_Syntax_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_BackColor = value
        End Set
    End Property
    'Known Functions
    Private m_Console_Syntax_KnownFunctions_IsUsed As Boolean
    ''' <summary>
    ''' The console's known-functions group has the same four settings as the document's.
    ''' </summary>
    Public Property Console_Syntax_KnownFunctions_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_KnownFunctions_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_KnownFunctions_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_KnownFunctions_FontStyle As String
    Public Property Console_Syntax_KnownFunctions_FontStyle() As String
        Get
            Return m_Console_Syntax_KnownFunctions_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_KnownFunctions_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_KnownFunctions_ForeColor As String
    Public Property Console_Syntax_KnownFunctions_ForeColor() As String
        Get
            Return m_Console_Syntax_KnownFunctions_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_KnownFunctions_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_KnownFunctions_BackColor As String
    Public Property Console_Syntax_KnownFunctions_BackColor() As String
        Get
            Return m_Console_Syntax_KnownFunctions_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_KnownFunctions_BackColor = value
        End Set
    End Property
    'UnKnown Functions
    Private m_Console_Syntax_UnKnownFunctions_IsUsed As Boolean
    ''' <summary>
    ''' The console's unknown-functions group has the same four settings.
    ''' </summary>
    Public Property Console_Syntax_UnKnownFunctions_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_UnKnownFunctions_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_UnKnownFunctions_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_UnKnownFunctions_FontStyle As String
    Public Property Console_Syntax_UnKnownFunctions_FontStyle() As String
        Get
            Return m_Console_Syntax_UnKnownFunctions_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_UnKnownFunctions_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_UnKnownFunctions_ForeColor As String
    Public Property Console_Syntax_UnKnownFunctions_ForeColor() As String
        Get
            Return m_Console_Syntax_UnKnownFunctions_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_UnKnownFunctions_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_UnKnownFunctions_BackColor As String
    Public Property Console_Syntax_UnKnownFunctions_BackColor() As String
        Get
            Return m_Console_Syntax_UnKnownFunctions_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_UnKnownFunctions_BackColor = value
        End Set
    End Property
    'Console_Syntax_Comments
    Private m_Console_Syntax_Comments_IsUsed As Boolean
    ''' <summary>
    ''' The console's comment group has the same four settings.
    ''' </summary>
    Public Property Console_Syntax_Comments_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_Comments_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_Comments_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_Comments_FontStyle As String
    Public Property Console_Syntax_Comments_FontStyle() As String
        Get
            Return m_Console_Syntax_Comments_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Comments_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_Comments_ForeColor As String
    Public Property Console_Syntax_Comments_ForeColor() As String
        Get
            Return m_Console_Syntax_Comments_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Comments_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_Comments_BackColor As String
    Public Property Console_Syntax_Comments_BackColor() As String
        Get
            Return m_Console_Syntax_Comments_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Comments_BackColor = value
        End Set
    End Property
    'Console_Syntax_Strings
    Private m_Console_Syntax_Strings_IsUsed As Boolean
    ''' <summary>
    ''' The console's string group has the same four settings.
    ''' </summary>
    Public Property Console_Syntax_Strings_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_Strings_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_Strings_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_Strings_FontStyle As String
    Public Property Console_Syntax_Strings_FontStyle() As String
        Get
            Return m_Console_Syntax_Strings_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Strings_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_Strings_ForeColor As String
    Public Property Console_Syntax_Strings_ForeColor() As String
        Get
            Return m_Console_Syntax_Strings_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Strings_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_Strings_BackColor As String
    Public Property Console_Syntax_Strings_BackColor() As String
        Get
            Return m_Console_Syntax_Strings_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Strings_BackColor = value
        End Set
    End Property
    'Console_Syntax_Arguments
    Private m_Console_Syntax_Arguments_IsUsed As Boolean
    ''' <summary>
    ''' The console's argument group has the same four settings.
    ''' </summary>
    Public Property Console_Syntax_Arguments_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_Arguments_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_Arguments_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_Arguments_FontStyle As String
    Public Property Console_Syntax_Arguments_FontStyle() As String
        Get
            Return m_Console_Syntax_Arguments_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Arguments_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_Arguments_ForeColor As String
    Public Property Console_Syntax_Arguments_ForeColor() As String
        Get
            Return m_Console_Syntax_Arguments_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Arguments_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_Arguments_BackColor As String
    Public Property Console_Syntax_Arguments_BackColor() As String
        Get
            Return m_Console_Syntax_Arguments_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Arguments_BackColor = value
        End Set
    End Property
    'Console_Syntax_Basic
    Private m_Console_Syntax_Basic_IsUsed As Boolean
    ''' <summary>
    ''' The console's basic-syntax group has the same four settings.
    ''' </summary>
    Public Property Console_Syntax_Basic_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_Basic_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_Basic_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_Basic_FontStyle As String
    Public Property Console_Syntax_Basic_FontStyle() As String
        Get
            Return m_Console_Syntax_Basic_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Basic_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_Basic_ForeColor As String
    Public Property Console_Syntax_Basic_ForeColor() As String
        Get
            Return m_Console_Syntax_Basic_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Basic_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_Basic_BackColor As String
    Public Property Console_Syntax_Basic_BackColor() As String
        Get
            Return m_Console_Syntax_Basic_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Basic_BackColor = value
        End Set
    End Property
    'Console_Syntax_Output
    Private m_Console_Syntax_Output_IsUsed As Boolean
    ''' <summary>
    ''' This output group exists only on the console side. It has the same four settings and no
    ''' defaults.
    ''' </summary>
    Public Property Console_Syntax_Output_IsUsed() As Boolean
        Get
            Return m_Console_Syntax_Output_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Syntax_Output_IsUsed = value
        End Set
    End Property
    Private m_Console_Syntax_Output_FontStyle As String
    Public Property Console_Syntax_Output_FontStyle() As String
        Get
            Return m_Console_Syntax_Output_FontStyle
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Output_FontStyle = value
        End Set
    End Property
    Private m_Console_Syntax_Output_ForeColor As String
    Public Property Console_Syntax_Output_ForeColor() As String
        Get
            Return m_Console_Syntax_Output_ForeColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Output_ForeColor = value
        End Set
    End Property
    Private m_Console_Syntax_Output_BackColor As String
    Public Property Console_Syntax_Output_BackColor() As String
        Get
            Return m_Console_Syntax_Output_BackColor
        End Get
        Set(ByVal value As String)
            m_Console_Syntax_Output_BackColor = value
        End Set
    End Property
    'Intelisence
    Private m_Console_Intelisence_IsUsed As Boolean
    ''' <summary>
    ''' The console flag is separate from Document_Intelisence_IsUsed, and it also starts False.
    ''' </summary>
    Public Property Console_Intelisence_IsUsed() As Boolean
        Get
            Return m_Console_Intelisence_IsUsed
        End Get
        Set(ByVal value As Boolean)
            m_Console_Intelisence_IsUsed = value
        End Set
    End Property

    ''' <summary>
    ''' MemberwiseClone copies every field at the top level. Flags and strings are independent after
    ''' the copy, but each list field still points at the same list. For example, adding to
    ''' clone.R_Connections also changes the original. Assigning a new list to the clone's property
    ''' leaves the original untouched.
    ''' </summary>
    Public Function Clone() As FasteR_Settings
        Return DirectCast(Me.MemberwiseClone(), FasteR_Settings)
    End Function
End Class
''' <summary>
''' Holds one recently used directory and offers a shortened form of it for display.
''' </summary>
<Serializable>
Public Class LastDirs
    Private m_Dir As String
    Property Dir() As String
        Get
            Return m_Dir
        End Get
        Set(ByVal value As String)
            m_Dir = value
        End Set
    End Property
    ''' <summary>
    ''' Paths of 25 characters or fewer are returned unchanged. Longer ones become their first 15
    ''' characters, a padded ellipsis, a backslash and the text after the last backslash. For
    ''' example, "C:\Projects\Analysis\Results\Final" (34 characters) becomes "C:\Projects\Ana
    ''' ...    \Final". A path that ends in a backslash has an empty last piece, so its result ends
    ''' in "\". The getter reads m_Dir.Length, so Dir must not be Nothing.
    ''' </summary>
    Public ReadOnly Property GetDir As String
        Get
            If m_Dir.Length > 25 Then
                Dim Temp As String = m_Dir.Substring(0, 15) + "    ...    "
                Dim Temp1() As String = m_Dir.Split("\")
                Return Temp & "\" & Temp1(Temp1.Length - 1)
            Else
                Return m_Dir
            End If
        End Get
    End Property

    ''' <summary>
    ''' The only constructor takes the path. There is no parameterless one, unlike the
    ''' XmlSerializer-ready nested classes.
    ''' </summary>
    Sub New(ByVal Dir As String)
        m_Dir = Dir
    End Sub
End Class

''' <summary>
''' Holds the name of one loaded package. The name is stored as given.
''' </summary>
Public Class LoadedLibs
    Private m_Package As String
    Property Package() As String
        Get
            Return m_Package
        End Get
        Set(ByVal value As String)
            m_Package = value
        End Set
    End Property

    Sub New(ByVal Package As String)
        m_Package = Package
    End Sub
End Class
''' <summary>
''' One row of the object browser grid; the properties are the columns ls.objects names.
''' </summary>
Public Class CustomObj
    Private m_Name As String
    Private m_Type As String
    ''' <summary>
    ''' Size is a Decimal, so fractional values are kept exactly rather than rounded to an integer.
    ''' </summary>
    Private m_Size As Decimal
    Private m_Rows As Integer
    Private m_Columns As Integer
    Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Property Type() As String
        Get
            Return m_Type
        End Get
        Set(ByVal value As String)
            m_Type = value
        End Set
    End Property
    Property Size() As Decimal
        Get
            Return m_Size
        End Get
        Set(ByVal value As Decimal)
            m_Size = value
        End Set
    End Property
    Property Rows() As Integer
        Get
            Return m_Rows
        End Get
        Set(ByVal value As Integer)
            m_Rows = value
        End Set
    End Property
    Property Columns() As Integer
        Get
            Return m_Columns
        End Get
        Set(ByVal value As Integer)
            m_Columns = value
        End Set
    End Property

    ''' <summary>
    ''' length0 becomes Rows and length1 becomes Columns. For example, dimensions of 100 by 5 give
    ''' Rows 100 and Columns 5. The name and type strings are stored as given.
    ''' </summary>
    Sub New(ByVal name As String, ByVal type As String, ByVal size As Decimal, ByVal length0 As Integer, ByVal length1 As Integer)
        m_Name = name
        m_Type = type
        m_Size = size
        m_Rows = length0
        m_Columns = length1
    End Sub
End Class
