' Dialog that builds the argument list for R's terrain.colors from two text boxes, n and alpha. It
' follows the same flow as the svg dialog. Apply, through Button2 or Enter, fills ReturnCode and
' sets isApply before closing. Cancel, through Button1 or Escape, closes without setting them, and
' F1 opens the help page.
Imports System.Windows

Public Class grDevices_terrain_colors
    Public isApply As Boolean = False
    ''' <summary>
    ''' Has no initializer, so it stays Nothing if the dialog is cancelled, unlike the empty string
    ''' in the svg dialog.
    ''' </summary>
    Public ReturnCode As String
    Private FirstLoad As Boolean = True

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


    End Sub

    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim m_MainWindow As MainWindow = Application.Current.MainWindow
            m_MainWindow.myRHelp.GetFunctionHelpOut("grDevices", "terrain.colors")
        End If

    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad And Me.ActualHeight > 500 Then
            SizeToContent = SizeToContent.Manual
            Me.Height = 500
        End If
        FirstLoad = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim strCode As String = "("
        ' n comes first, so it never needs a comma; alpha checks Length = 1 to decide. Example: n
        ' 10 and alpha 0.5 give "(n=10, alpha=0.5)".
        If txt_n.Text <> "" Then strCode &= "n=" & txt_n.Text
        If txt_alpha.Text <> "" Then
            If strCode.Length = 1 Then
                strCode &= "alpha=" & txt_alpha.Text
            Else
                strCode &= ", alpha=" & txt_alpha.Text
            End If
        End If
        ReturnCode = strCode & ")"
        isApply = True
        Me.Close()

    End Sub
End Class
