' A WPF dialog that turns its text boxes into an R argument list for grDevices adjustcolor. Enter
' runs the same build as Button2, while Escape and Button1 close without it. Button2_Click writes
' ReturnCode and sets isApply before closing, so the caller should read ReturnCode only when
' isApply is True.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_adjustcolor
    ''' <summary>
    ''' Becomes True only in Button2_Click, so it stays False when the dialog is cancelled.
    ''' </summary>
    Public isApply As Boolean = False
    Public ReturnCode As String

    ''' <summary>
    ''' Lets the height cap in my_Loaded run on the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passes Nothing for both arguments; Button2_Click never reads them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MyMainWin As MainWindow = Application.Current.MainWindow
            MyMainWin.myRHelp.GetFunctionHelpOut("grDevices", "adjustcolor")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Switching SizeToContent to Manual stops the window from growing back to fit its
            ' content, so tall content stays capped at 500.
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
        Dim str As String = "("

        If Not txt_col.Text = "" Then
            str &= "col=" & txt_col.Text
        End If
        If Not txt_alpha_f.Text = "" Then
            ' A length of 1 means only "(" has been written so far, so no leading comma is needed.
            If str.Length = 1 Then
                str &= "alpha.f=" & txt_alpha_f.Text
            Else
                str &= ", alpha.f=" & txt_alpha_f.Text
            End If
        End If
        If Not txt_red_f.Text = "" Then
            If str.Length = 1 Then
                str &= "red.f=" & txt_red_f.Text
            Else
                str &= ", red.f=" & txt_red_f.Text
            End If
        End If
        If Not txt_green_f.Text = "" Then
            If str.Length = 1 Then
                str &= "green.f=" & txt_green_f.Text
            Else
                str &= ", green.f=" & txt_green_f.Text
            End If
        End If
        If Not txt_blue_f.Text = "" Then
            If str.Length = 1 Then
                str &= "blue.f=" & txt_blue_f.Text
            Else
                str &= ", blue.f=" & txt_blue_f.Text
            End If
        End If
        If Not txt_offset.Text = "" Then
            If str.Length = 1 Then
                str &= "offset=" & txt_offset.Text
            Else
                str &= ", offset=" & txt_offset.Text
            End If
        End If
        If Not txt_transform.Text = "" Then
            If str.Length = 1 Then
                str &= "transform=" & txt_transform.Text
            Else
                str &= ", transform=" & txt_transform.Text
            End If
        End If

        ' Text is inserted without quoting; for example alpha 0.5 and offset c(0,0,0,0) give
        ' "(alpha.f=0.5, offset=c(0,0,0,0))", and all-empty boxes give "()".
        ReturnCode = str & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
