' Collects options for the x11 device and builds a parenthesised argument list in ReturnCode,
' setting isApply only when the user applies through the button or Enter. Each non-empty text
' field is copied exactly as typed, in this order: width, height, pointsize, bg, gamma, xpos,
' ypos, title. Empty fields are skipped. Escape and the cancel button close without changing
' either public field, and F1 shows the x11 help page through the main window.
Imports System.Windows.Threading
Imports System.Drawing.Printing
Imports System.Windows.Input

Partial Public Class grDevices_x11
    Public isApply As Boolean = False

    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public ReturnCode As String

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passes Nothing for both arguments; Button2_Click reads only the controls, so Enter
            ' applies just as the button does.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myWindow As MainWindow = System.Windows.Application.Current.MainWindow
            myWindow.myRHelp.GetFunctionHelpOut("grDevices", "x11")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then

            ' A content-sized window taller than 500 units is capped at 500 with manual sizing,
            ' and a shorter one keeps fitting its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Length = 1 below means nothing follows the "(" yet, so the next argument needs no comma.
        ' Example: xpos 10 and ypos 20, with all else empty, gives "(xpos=10, ypos=20)".
        Dim txt As String = "("

        If txt_width.Text <> "" Then
            txt = txt & "width=" & txt_width.Text
        End If


        If txt_heigth.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "height=" & txt_heigth.Text
            Else
                txt = txt & ", height=" & txt_heigth.Text
            End If
        End If

        If txt_PointSize.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "pointsize=" & txt_PointSize.Text
            Else
                txt = txt & ", pointsize=" & txt_PointSize.Text
            End If
        End If

        ' bg and title get no added quotes, so the user must type them with their own quotes for
        ' them to be read as strings.
        If txt_Bg.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "bg=" & txt_Bg.Text
            Else
                txt = txt & ", bg=" & txt_Bg.Text
            End If
        End If

        If txt_Gamma.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "gamma=" & txt_Gamma.Text
            Else
                txt = txt & ", gamma=" & txt_Gamma.Text
            End If
        End If

        If txt_Xpos.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "xpos=" & txt_Xpos.Text
            Else
                txt = txt & ", xpos=" & txt_Xpos.Text
            End If
        End If


        If txt_Ypos.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "ypos=" & txt_Ypos.Text
            Else
                txt = txt & ", ypos=" & txt_Ypos.Text
            End If
        End If


        If txt_Title.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "title=" & txt_Title.Text
            Else
                txt = txt & ", title=" & txt_Title.Text
            End If
        End If

        ' Closes the list, giving "()" when every field is empty, and marks the close as an apply.
        ReturnCode = txt & ")"
        Me.isApply = True
        Me.Close()
    End Sub

End Class
