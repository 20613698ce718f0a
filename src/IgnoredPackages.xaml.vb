Imports System.Windows
Imports Microsoft.Windows
Imports Microsoft.Windows.Controls


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>  _
Public Class IgnoredPackages
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' This stays False unless Button2 is used, so closing with Button1 or the title bar reads as
    ''' cancel. Callers should check it after the window closes.
    ''' </summary>
    Public isApply As Boolean = False
    Friend WithEvents CheckListBox1 As Microsoft.Windows.Controls.CheckListBox
    Friend WithEvents Button1 As System.Windows.Controls.Button
    Friend WithEvents Button2 As System.Windows.Controls.Button
    Private _contentLoaded As Boolean

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' This is set before Close so the flag is already True when the caller resumes after the
        ' window closes.
        isApply = True
        Me.Close()
    End Sub

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/FasterR;component/ignoredpackages.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.CheckListBox1 = CType(target,Microsoft.Windows.Controls.CheckListBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.Button1 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 3) Then
            Me.Button2 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        ' An unmatched ID only marks the content as loaded.
        Me._contentLoaded = true
    End Sub
End Class
