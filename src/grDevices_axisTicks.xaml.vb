' Builds the argument list for a grDevices axisTicks call from the dialog's fields, e.g.
' "(usr=c(1,100), log=TRUE)". Apply, by button or the Enter key, writes this text to ReturnCode,
' sets IsApply and closes the window. Cancel or Escape close it with IsApply still False, so a
' caller should check IsApply before reading ReturnCode.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_axisTicks
    ''' <summary>
    ''' Only Button2_Click sets this to True, just before closing.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Lets my_Loaded cap the height on the first Loaded event only.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' Passing Nothing is enough because Button2_Click never reads its arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            Dim ff As MainWindow = Application.Current.MainWindow
            ff.myRHelp.GetFunctionHelpOut("grDevices", "axisTicks")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' SizeToContent is switched to Manual first so that the fixed height of 500 is used
            ' instead of the size of the content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim temp As String
        ' Starting with just "(" lets each later step test Length = 1 to tell that nothing has
        ' been written yet, and so leave out the leading comma.
        temp = "("
        If txt_usr.Text <> "" Then
            ' Text is copied verbatim, so it must already be a valid expression such as c(1,100).
            temp = temp & "usr=" & txt_usr.Text
        End If

        ' Index 0 adds nothing and leaves log at its default, index 1 writes FALSE and index 2
        ' writes TRUE.
        If cb_log.SelectedIndex > 0 Then
            If temp.Length = 1 Then
                If cb_log.SelectedIndex = 1 Then
                    temp = temp & "log=FALSE"
                ElseIf cb_log.SelectedIndex = 2 Then
                    temp = temp & "log=TRUE"
                End If
            Else
                If cb_log.SelectedIndex = 1 Then
                    temp = temp & ", log=FALSE"
                ElseIf cb_log.SelectedIndex = 2 Then
                    temp = temp & ", log=TRUE"
                End If
            End If
        End If

        If txt_axp.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "axp=" & txt_axp.Text
            Else
                temp = temp & ", axp=" & txt_axp.Text
            End If
        End If

        If txt_nint.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "nint=" & txt_nint.Text
            Else
                temp = temp & ", nint=" & txt_nint.Text
            End If
        End If

        ' With usr c(1,100), log index 2 and nint 5, the result is "(usr=c(1,100), log=TRUE,
        ' nint=5)". With every field empty, it is "()".
        ReturnCode = temp & ")" : Me.IsApply = True : Me.Close()
    End Sub

End Class
