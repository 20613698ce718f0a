' Dialog that builds the argument string for grDevices dev.size from a units combo box. Enter
' applies, Escape or Button1 closes without applying, and F1 opens the dev.size help through the
' main window. Applying writes ReturnCode and sets isApply before closing.
Imports System.Windows

Public Class grDevices_dev_size
    Public isApply As Boolean = False
    Public ReturnCode As String
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim wnd As MainWindow = Application.Current.MainWindow
            wnd.myRHelp.GetFunctionHelpOut("grDevices", "dev.size")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Only the first Loaded event can shrink the window, so later loads leave a user-set
        ' height alone.
        If FirstLoad = True Then 'first Load we have act Height
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Index 0 "(default)" adds nothing, so the result is "()"; index 2 gives (units ="cm").
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim code As String = "("

        ' At most one argument is written, so no comma handling is needed; index 3 gives (units
        ' ="px") and -1, meaning no selection, gives ().
        If cb_units.SelectedIndex = 1 Then
            code &= "units =""in"""
        ElseIf cb_units.SelectedIndex = 2 Then
            code &= "units =""cm"""
        ElseIf cb_units.SelectedIndex = 3 Then
            code &= "units =""px"""
        End If


        ReturnCode = code & ")"
        isApply = True
        Me.Close()
    End Sub
End Class
