'''<summary>
'''lattice_panel_rect
'''</summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>  _
Partial Public Class lattice_panel_rect
    Inherits Global.System.Windows.Window
    Implements Global.System.Windows.Markup.IComponentConnector
    
    Friend WithEvents txt_xleft As Global.FasterR.myTextBox
    
    Friend WithEvents txt_ybottom As Global.FasterR.myTextBox
    
    Friend WithEvents txt_xright As Global.FasterR.myTextBox
    
    Friend WithEvents txt_ytop As Global.FasterR.myTextBox
    
    Friend WithEvents txt_x As Global.FasterR.myTextBox
    
    Friend WithEvents txt_y As Global.FasterR.myTextBox
    
    Friend WithEvents txt_width As Global.FasterR.myTextBox
    
    Friend WithEvents txt_height As Global.FasterR.myTextBox
    
    Friend WithEvents txt_col As Global.FasterR.myTextBox
    
    Friend WithEvents txt_border As Global.FasterR.myTextBox
    
    Friend WithEvents txt_lty As Global.FasterR.myTextBox
    
    Friend WithEvents txt_lwd As Global.FasterR.myTextBox
    
    Friend WithEvents txt_alpha As Global.FasterR.myTextBox
    
    Friend WithEvents cb_just As Global.System.Windows.Controls.ComboBox
    
    Friend WithEvents cb_hjust As Global.System.Windows.Controls.ComboBox
    
    Friend WithEvents cb_vjust As Global.System.Windows.Controls.ComboBox
    
    Friend WithEvents txt_identifier As Global.FasterR.myTextBox
    
    Friend WithEvents txt_name_type As Global.FasterR.myTextBox
    
    Friend WithEvents Button2 As Global.System.Windows.Controls.Button
    
    Friend WithEvents Button1 As Global.System.Windows.Controls.Button
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("/FasterR;component/packages/lattice/lattice_panel_rect.xaml", Global.System.UriKind.Relative)
        
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Friend Function _CreateDelegate(ByVal delegateType As Global.System.Type, ByVal handler As String) As Global.System.Delegate
        Return Global.System.Delegate.CreateDelegate(delegateType, Me, handler)
    End Function
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Global.System.Object) Implements Global.System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.txt_xleft = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.txt_ybottom = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 3) Then
            Me.txt_xright = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 4) Then
            Me.txt_ytop = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 5) Then
            Me.txt_x = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 6) Then
            Me.txt_y = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 7) Then
            Me.txt_width = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 8) Then
            Me.txt_height = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 9) Then
            Me.txt_col = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 10) Then
            Me.txt_border = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 11) Then
            Me.txt_lty = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.txt_lwd = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 13) Then
            Me.txt_alpha = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 14) Then
            Me.cb_just = CType(target,Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 15) Then
            Me.cb_hjust = CType(target,Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 16) Then
            Me.cb_vjust = CType(target,Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 17) Then
            Me.txt_identifier = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 18) Then
            Me.txt_name_type = CType(target,Global.FasterR.myTextBox)
            Return
        End If
        If (connectionId = 19) Then
            Me.Button2 = CType(target,Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 20) Then
            Me.Button1 = CType(target,Global.System.Windows.Controls.Button)
            Return
        End If
        Me._contentLoaded = true
    End Sub
End Class
