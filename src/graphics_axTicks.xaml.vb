' A dialog collects options for the graphics axTicks function and turns them into an argument-list
' string such as "(side=1, log=TRUE)". Button2, or the Enter key, builds the string from the
' filled-in fields, stores it in ReturnCode, sets IsApply and closes. Escape or Button1 close
' without setting either field, so a caller should read ReturnCode only when IsApply is True. F1
' asks the main window's help object for the axTicks help page.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_axTicks
    Inherits Window

    ''' <summary>
    ''' Stays False unless Button2_Click finished building ReturnCode.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

#Region "Handles"
    ''' <summary>
    ''' Makes the height cap in my_Loaded apply only the first time the handler runs.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Enter applies the dialog exactly as a click on Button2 does.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myWin As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            myWin.myRHelp.GetFunctionHelpOut("graphics", "axTicks")
        End If
    End Sub
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded 'this happens twice : first (small form) will be used for measurement
        If FirstLoad Then 'for the big controls
            ' A window that sizes to its content would ignore a set Height, so sizing is switched
            ' to manual before the height is capped at 500.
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
        Dim str As String = "("

        ' Index 0 leaves side out, and indices 1 to 4 give side=1 to side=4.
        If Me.cb_side.SelectedIndex > 0 Then
            If Me.cb_side.SelectedIndex = 1 Then
                str += "side=1"
            ElseIf Me.cb_side.SelectedIndex = 2 Then
                str += "side=2"
            ElseIf Me.cb_side.SelectedIndex = 3 Then
                str += "side=3"
            ElseIf Me.cb_side.SelectedIndex = 4 Then
                str += "side=4"
            End If
        End If
        If txt_axp.Text <> "" Then
            ' A length of 1 means only "(" is present, so no comma is added; with only usr filled
            ' the result is "(usr=...)".
            If str.Length = 1 Then
                str += "axp=" + txt_axp.Text
            Else
                str += ", axp=" + txt_axp.Text
            End If
        End If
        If txt_usr.Text <> "" Then
            If str.Length = 1 Then
                str += "usr=" + txt_usr.Text
            Else
                str += ", usr=" + txt_usr.Text
            End If
        End If
        ' Index 0 leaves log out, 1 gives log=FALSE and 2 gives log=TRUE.
        If cb_log.SelectedIndex > 0 Then
            If str.Length = 1 Then
                If Me.cb_log.SelectedIndex = 1 Then
                    str += "log=FALSE"
                ElseIf Me.cb_log.SelectedIndex = 2 Then
                    str += "log=TRUE"
                End If
            Else
                If Me.cb_log.SelectedIndex = 1 Then
                    str += ", log=FALSE"
                ElseIf Me.cb_log.SelectedIndex = 2 Then
                    str += ", log=TRUE"
                End If
            End If
        End If
        If txt_nintLog.Text <> "" Then
            If str.Length = 1 Then
                str += "nintLog=" + txt_nintLog.Text
            Else
                str += ", nintLog=" + txt_nintLog.Text
            End If
        End If

        ' With no option set, the result is "()".
        ReturnCode = str + ")"
        IsApply = True
        Me.Close()
    End Sub
#End Region

End Class
