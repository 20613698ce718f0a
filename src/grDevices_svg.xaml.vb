' Dialog that collects options for the R svg graphics device and turns them into an argument-list
' string. The user fills text boxes and combo boxes. Button2, or the Enter key, joins the
' non-empty fields into ReturnCode as name=value pairs inside parentheses, sets IsApply and closes
' the window. Button1 or Escape closes with IsApply left False. F1 asks the main window's myRHelp
' for the grDevices svg help page, and the caller reads IsApply and ReturnCode once the window has
' closed.
Imports System.Windows

Public Class grDevices_svg
    ''' <summary>
    ''' Becomes True only in Button2_Click, so a caller can tell apply from cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()


    End Sub

    ''' <summary>
    ''' Enter calls the apply handler directly with Nothing arguments, which works because that
    ''' handler never reads its sender or e.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim m_MainWindow As MainWindow = Application.Current.MainWindow
            m_MainWindow.myRHelp.GetFunctionHelpOut("grDevices", "svg")
        End If

    End Sub

    ''' <summary>
    ''' Caps the dialog at 500 pixels tall on the first Loaded event only. SizeToContent is switched
    ''' to Manual first so the window does not size itself back to its content height.
    ''' </summary>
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
        ' The string starts as "(", so Length = 1 means no argument has been appended yet and
        ' decides whether a leading comma is needed. Example: width 7 and height 5 with every
        ' other field empty give "(width =7, height=5)".
        Dim strCode As String = "("
        ' Text box values are inserted verbatim, with no added quotes. Filename is checked first,
        ' so it never takes a comma.
        If txt_fileName.Text <> "" Then strCode &= "filename =" & txt_fileName.Text
        If txt_width.Text <> "" Then
            If strCode.Length = 1 Then
                strCode &= "width =" & txt_width.Text
            Else
                strCode &= ", width =" & txt_width.Text
            End If
        End If
        If txt_heigth.Text <> "" Then
            If strCode.Length = 1 Then
                strCode &= "height=" & txt_heigth.Text
            Else
                strCode &= ", height=" & txt_heigth.Text
            End If
        End If
        If txt_pointSize.Text <> "" Then
            If strCode.Length = 1 Then
                strCode &= "pointsize=" & txt_pointSize.Text
            Else
                strCode &= ", pointsize=" & txt_pointSize.Text
            End If
        End If
        ' Index 0 leaves onefile out; index 1 gives FALSE and index 2 gives TRUE.
        If cb_onefile.SelectedIndex > 0 Then
            If strCode.Length = 1 Then
                If cb_onefile.SelectedIndex = 1 Then
                    strCode &= "onefile=FALSE"
                ElseIf cb_onefile.SelectedIndex = 2 Then
                    strCode &= "onefile=TRUE"
                End If
            Else
                If cb_onefile.SelectedIndex = 1 Then
                    strCode &= ", onefile=FALSE"
                ElseIf cb_onefile.SelectedIndex = 2 Then
                    strCode &= ", onefile=TRUE"
                End If
            End If
        End If
        If txt_family.Text <> "" Then
            If strCode.Length = 1 Then
                strCode &= "family=" & txt_family.Text
            Else
                strCode &= ", family=" & txt_family.Text
            End If
        End If
        If txt_bg.Text <> "" Then
            If strCode.Length = 1 Then
                strCode &= "bg=" & txt_bg.Text
            Else
                strCode &= ", bg=" & txt_bg.Text
            End If
        End If
        ' Index 0 leaves antialias out; indices 1 to 4 give the quoted strings default, none, gray
        ' and subpixel.
        If cb_antialias.SelectedIndex > 0 Then
            If strCode.Length = 1 Then
                If cb_antialias.SelectedIndex = 1 Then
                    strCode &= "antialias=""default"""
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    strCode &= "antialias=""none"""
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    strCode &= "antialias=""gray"""
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    strCode &= "antialias=""subpixel"""
                End If
            Else
                If cb_antialias.SelectedIndex = 1 Then
                    strCode &= ", antialias=""default"""
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    strCode &= ", antialias=""none"""
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    strCode &= ", antialias=""gray"""
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    strCode &= ", antialias=""subpixel"""
                End If
            End If
        End If
        ' If every field is empty, ReturnCode is "()".
        ReturnCode = strCode & ")"
        IsApply = True
        Me.Close()

    End Sub
End Class
