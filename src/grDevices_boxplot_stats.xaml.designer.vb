'''<summary>
'''Interaction logic for grDevices_boxplot_stats.xaml
'''</summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>  _
Partial Public Class grDevices_boxplot_stats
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
        Dim resourceLocater As System.Uri = New System.Uri("/FasterR;component/packages/grdevices/grdevices_boxplot_stats.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\..\packages\GRDevices\grDevices_boxplot_stats.xaml",4)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
    
    Friend WithEvents txt_x As myTextBox
    
    Friend WithEvents txt_coef As myTextBox
    
    Friend WithEvents cb_do_conf As System.Windows.Controls.ComboBox
    
    Friend WithEvents cb_do_out As System.Windows.Controls.ComboBox
    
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
            Me.txt_x = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.txt_coef = CType(target,FasterR.myTextBox)
            Return
        End If
        If (connectionId = 3) Then
            Me.cb_do_conf = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 4) Then
            Me.cb_do_out = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 5) Then
            Me.Button2 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 6) Then
            Me.Button1 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        Me._contentLoaded = true
    End Sub
End Class
