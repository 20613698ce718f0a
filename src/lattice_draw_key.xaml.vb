' Dialog that builds a parenthesised argument string from optional key, draw and vp inputs and
' returns it through public fields. Applying, by the second button or Return, writes ReturnCode,
' sets IsApply and closes. Escape and the first button close with IsApply still False, so the
' caller uses ReturnCode only when IsApply is True.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Window für das Hinzufügen eines Legenden-Details
''' </summary>
Public Class lattice_draw_key

    '---Public Variablen---'
    ''' <summary>
    ''' Benutzer hat Apply Button gedrückt?
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' CodeString-Rückgabe
    ''' </summary>
    Public ReturnCode As String = ""

    '---Private Variablen---'
    Dim FirstLoad As Boolean = True

    ''' <summary>
    ''' Return reuses the apply handler, which is why that handler's parameters are optional. F1
    ''' sends "lattice" and "draw.key" to the main window's help object.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            Button2_Click()
        ElseIf e.Key = Key.F1 Then
            Dim MYCallingWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            MYCallingWindow.myRHelp.GetFunctionHelpOut("lattice", "draw.key")
        End If
    End Sub

    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

        ' FirstLoad limits the 500-unit height cap to the first Loaded event.
        If FirstLoad = True Then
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

    Private Sub Button2_Click(Optional sender As System.Object = Nothing, Optional e As System.Windows.RoutedEventArgs = Nothing) Handles Button2.Click
        Dim code As String = "("
        If txt_key.Text <> "" Then
            ' Each argument after the first gets a ", " prefix, which the code detects by the
            ' string still being just "(".
            If code.Length = 1 Then
                code &= "key=" & txt_key.Text
            Else
                code &= ", key=" & txt_key.Text
            End If
        End If
        If cb_draw.SelectedIndex > 0 Then
            If code.Length = 1 Then
                If cb_draw.SelectedIndex = 1 Then
                    code &= "draw=FALSE"
                ElseIf cb_draw.SelectedIndex = 2 Then
                    code &= "draw=TRUE"
                End If
            Else
                If cb_draw.SelectedIndex = 1 Then
                    code &= ", draw=FALSE"
                ElseIf cb_draw.SelectedIndex = 2 Then
                    code &= ", draw=TRUE"
                End If
            End If
        End If
        ' Text entries are appended exactly as typed.
        If txt_vp.Text <> "" Then
            If code.Length = 1 Then
                code &= "vp=" & txt_vp.Text
            Else
                code &= ", vp=" & txt_vp.Text
            End If
        End If
        ' Example: an empty key, draw index 1 and vp "v" give "(draw=FALSE, vp=v)".
        ReturnCode = code & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
