' Dialog that assembles an argument list for the grDevices xyz.coords call from six text boxes and
' two combo boxes, storing the result in ReturnCode. Enter triggers the same handler as the OK
' button, Escape closes without applying, and F1 opens the xyz.coords help page through the main
' window. Only the OK path sets IsApply to True and fills ReturnCode, so a cancelled dialog leaves
' them False and empty. Arguments are emitted in a fixed order: x, y, z, xlab, ylab, zlab, log,
' then recycle, each only when its control holds a value.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_xyz_coords

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Both arguments are Nothing here, which is harmless because Button2_Click never reads
            ' sender or e.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "xyz.coords")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' The height limit applies only on the first Loaded event; SizeToContent must be Manual
        ' before Height is set, or auto-sizing would override it.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Each filled field is appended verbatim as name=text, with a comma only when something
        ' already follows "(" (length above 1); e.g. z "v" and zlab "\"Z\"" alone give "(z=v,
        ' zlab="Z")".
        Dim code As String = "("
        If txt_x.Text <> "" Then
            code += "x=" + txt_x.Text
        End If
        If txt_y.Text <> "" Then
            If code.Length = 1 Then
                code += "y=" + txt_y.Text
            Else
                code += ", y=" + txt_y.Text
            End If
        End If
        If txt_z.Text <> "" Then
            If code.Length = 1 Then
                code += "z=" + txt_z.Text
            Else
                code += ", z=" + txt_z.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If code.Length = 1 Then
                code += "xlab=" + txt_xlab.Text
            Else
                code += ", xlab=" + txt_xlab.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If code.Length = 1 Then
                code += "ylab=" + txt_ylab.Text
            Else
                code += ", ylab=" + txt_ylab.Text
            End If
        End If
        If txt_zlab.Text <> "" Then
            If code.Length = 1 Then
                code += "zlab=" + txt_zlab.Text
            Else
                code += ", zlab=" + txt_zlab.Text
            End If
        End If
        ' Index 0 means no log argument; indexes 1 to 7 map to the quoted axis strings "x", "y",
        ' "z", "xy", "xz", "yz" and "xyz" in that order, and an index above 7 appends nothing.
        If cb_log.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_log.SelectedIndex = 1 Then
                    code += "log=""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    code += "log=""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    code += "log=""z"""
                ElseIf cb_log.SelectedIndex = 4 Then
                    code += "log=""xy"""
                ElseIf cb_log.SelectedIndex = 5 Then
                    code += "log=""xz"""
                ElseIf cb_log.SelectedIndex = 6 Then
                    code += "log=""yz"""
                ElseIf cb_log.SelectedIndex = 7 Then
                    code += "log=""xyz"""
                End If
            Else
                If cb_log.SelectedIndex = 1 Then
                    code += ", log=""x"""
                ElseIf cb_log.SelectedIndex = 2 Then
                    code += ", log=""y"""
                ElseIf cb_log.SelectedIndex = 3 Then
                    code += ", log=""z"""
                ElseIf cb_log.SelectedIndex = 4 Then
                    code += ", log=""xy"""
                ElseIf cb_log.SelectedIndex = 5 Then
                    code += ", log=""xz"""
                ElseIf cb_log.SelectedIndex = 6 Then
                    code += ", log=""yz"""
                ElseIf cb_log.SelectedIndex = 7 Then
                    code += ", log=""xyz"""
                End If
            End If
        End If
        ' Index 0 omits recycle, 1 writes FALSE and 2 writes TRUE; any higher index appends
        ' nothing.
        If cb_recycle.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_recycle.SelectedIndex = 1 Then
                    code += "recycle=FALSE"
                ElseIf cb_recycle.SelectedIndex = 2 Then
                    code += "recycle=TRUE"
                End If
            Else
                If cb_recycle.SelectedIndex = 1 Then
                    code += ", recycle=FALSE"
                ElseIf cb_recycle.SelectedIndex = 2 Then
                    code += ", recycle=TRUE"
                End If
            End If
        End If
        ' The closing parenthesis is added once here, so an all-empty form returns "()".
        Me.ReturnCode = code + ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
