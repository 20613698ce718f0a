'''<summary>
'''Interaction logic for grDevices_bmp.xaml
'''</summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>  _
Partial Public Class grDevices_bmp
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector
    
    Private _contentLoaded As Boolean
    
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
        Dim resourceLocater As System.Uri = New System.Uri("/FasterR;component/packages/grdevices/grdevices_bmp.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\..\Packages\GRDevices\grDevices_bmp.xaml",1)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
    
    Friend WithEvents txt_fileName As myTextBox
    
    Friend WithEvents txt_width As myTextBox
    
    Friend WithEvents txt_heigth As myTextBox
    
    Friend WithEvents cb_Units As System.Windows.Controls.ComboBox
    
    Friend WithEvents txt_pointSize As myTextBox
    
    Friend WithEvents txt_bg As myTextBox
    
    Friend WithEvents txt_res As myTextBox
    
    Friend WithEvents txt_family As myTextBox
    
    Friend WithEvents cb_restoreConsole As System.Windows.Controls.ComboBox
    
    Friend WithEvents cb_type As System.Windows.Controls.ComboBox
    
    Friend WithEvents cb_antialias As System.Windows.Controls.ComboBox
    
    Friend WithEvents Button2 As System.Windows.Controls.Button
    
    Friend WithEvents Button1 As System.Windows.Controls.Button
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Friend Function _CreateDelegate(ByVal delegateType As System.Type, ByVal handler As String) As System.Delegate
        Return System.Delegate.CreateDelegate(delegateType, Me, handler)
    End Function
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.txt_fileName = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.txt_width = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 3) Then
            Me.txt_heigth = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 4) Then
            Me.cb_Units = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 5) Then
            Me.txt_pointSize = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 6) Then
            Me.txt_bg = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 7) Then
            Me.txt_res = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 8) Then
            Me.txt_family = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 9) Then
            Me.cb_restoreConsole = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 10) Then
            Me.cb_type = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 11) Then
            Me.cb_antialias = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.Button2 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 13) Then
            Me.Button1 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        Me._contentLoaded = true
    End Sub
End Class
