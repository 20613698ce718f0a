' Builds an argument list for R's dev.copy from three text fields, device, extra arguments and
' which, and returns it through ReturnCode with isApply set. Each field's text is inserted without
' quoting. Escape or Button1 cancels the dialog, while Enter or Button2 applies it.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_dev_copy
    Public isApply As Boolean = False
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim m As MainWindow = Application.Current.MainWindow
            m.myRHelp.GetFunctionHelpOut("grDevices", "dev.copy")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim ret As String = "("

        If txt_device.Text <> "" Then
            ret &= "device=" & txt_device.Text
        End If

        ' The extra-arguments text is appended with no name= prefix. It is expected to already
        ' contain complete arguments, for example width=7, height=5.
        If txt_args.Text <> "" Then
            If ret.Length = 1 Then
                ret &= txt_args.Text
            Else
                ret &= ", " & txt_args.Text
            End If
        End If

        If txt_which.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "which=" & txt_which.Text
            Else
                ret &= ", which=" & txt_which.Text
            End If
        End If

        ReturnCode = ret & ")"
        isApply = True
        Me.Close()
    End Sub

End Class
