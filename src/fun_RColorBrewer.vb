Module fun_RColorBrewer
    ''' <summary>
    ''' Returns function arguments as string or opens relevant window with ability to obtain full code.
    ''' </summary>
    ''' <param name="Fun">Function name.</param>
    ''' <param name="Args">Function arguments.</param>
    ''' <param name="FunctionToo">Inform if function name should be added to function argument.</param>
    Public Function GetFun_RColorBrewer(ByVal Fun As String, Optional ByVal Args As String = "", Optional ByVal FunctionToo As Boolean = False) As String
        ' Stays Nothing for an unknown Fun or when the dialog closes without Apply, so callers get
        ' Nothing rather than an empty string.
        Dim ReturnedFun As String = Nothing
        'external
        Dim cw_RColorBrewer_brewer_pal As RColorBrewer_brewer_pal
        Select Case Fun
            Case "my_Require"
                ReturnedFun = "require(RColorBrewer)"
            Case "my_Install"
                ReturnedFun = "install.packages(""RColorBrewer"")"
            Case "my_Update"
                ReturnedFun = "update.packages(""RColorBrewer"")"
            Case "my_Detach"
                ReturnedFun = "detach(package:RColorBrewer)"
            Case "brewer.pal"
                cw_RColorBrewer_brewer_pal = New RColorBrewer_brewer_pal()
                ' Args is taken as the palette name to preselect in the list.
                cw_RColorBrewer_brewer_pal.Pal = Args
                cw_RColorBrewer_brewer_pal.ShowDialog()
                If cw_RColorBrewer_brewer_pal.IsApply Then
                    If FunctionToo Then
                        ' Prefixes the call with the function name, e.g. "brewer.pal" & "(n=5,
                        ' name=""Set1"")".
                        ReturnedFun = Fun & cw_RColorBrewer_brewer_pal.ReturnCode
                    Else
                        ReturnedFun = cw_RColorBrewer_brewer_pal.ReturnCode
                    End If
                End If
        End Select
        Return ReturnedFun
    End Function
End Module
