' Builds a parenthesised argument list for stem from four text boxes and hands it back through
' public fields. Callers should read ReturnCode only when IsApply is True, because Escape and
' Button1 close the dialog without setting either.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Microsoft.Win32

Public Class graphics_stem
    ''' <summary>
    ''' Only Button2_Click sets this True, which separates an applied dialog from a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keeps the height cap in my_Loaded to the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passing Nothing works because Button2_Click never reads its arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myMainWindow As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            myMainWindow.myRHelp.GetFunctionHelpOut("graphics", "stem")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Turning off SizeToContent stops the window from growing back to fit its content once
            ' capped at 500.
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
        ' A length of 1 means nothing has been appended yet, so only later fields get a ", "
        ' prefix. For example, x "a" with width "2" gives "(a, width=2)", and all fields empty
        ' gives "()".
        Dim my_Command As String = "("
        If txt_x.Text <> "" Then
            If my_Command.Length = 1 Then
                my_Command &= txt_x.Text
            Else
                my_Command &= ", " & txt_x.Text
            End If
        End If
        If txt_scale.Text <> "" Then
            If my_Command.Length = 1 Then
                my_Command &= "scale=" & txt_scale.Text
            Else
                my_Command &= ", scale=" & txt_scale.Text
            End If
        End If
        If txt_width.Text <> "" Then
            If my_Command.Length = 1 Then
                my_Command &= "width=" & txt_width.Text
            Else
                my_Command &= ", width=" & txt_width.Text
            End If
        End If
        If txt_atom.Text <> "" Then
            If my_Command.Length = 1 Then
                my_Command &= "atom=" & txt_atom.Text
            Else
                my_Command &= ", atom=" & txt_atom.Text
            End If
        End If
        ReturnCode = my_Command & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
