' The My namespace of a WPF application (MyType Custom): My.Application is this program's
' Application class, My.Computer gives the file system and the clipboard.
Namespace My
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Module MyWpfExtension
        Private ReadOnly s_Computer As New Global.Microsoft.VisualBasic.Devices.Computer

        Friend ReadOnly Property Application() As Global.FasterR.Application
            Get
                Return CType(Global.System.Windows.Application.Current, Global.FasterR.Application)
            End Get
        End Property

        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer
            End Get
        End Property
    End Module
End Namespace

Partial Class Application
    Inherits Global.System.Windows.Application

    Friend ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Get
            Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(GetType(Application).Assembly)
        End Get
    End Property
End Class
