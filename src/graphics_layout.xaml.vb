' Builds a parenthesised argument string from the dialog's matrix, widths, heights and respect
' inputs. Enter or Button2 stores it in ReturnCode, sets IsApply and closes. Escape or Button1
' close without setting either. F1 asks the main window's help object for the "layout" topic.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class graphics_layout

    ''' <summary>
    ''' Stays False unless Button2_Click runs, so callers can tell an apply from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()

        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)

        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("graphics", "layout")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent must be switched to Manual first, or the window keeps sizing to
                ' its content and ignores the 500 height.
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim mReturn As String = "("
        If txt_mat.Text <> "" Then mReturn &= txt_mat.Text

        If txt_widths.Text <> "" Then
            ' A length of 1 means only "(" has been written, so no leading comma is needed; with
            ' no matrix, widths "c(1,2)" gives "(widths=c(1,2)".
            If mReturn.Length = 1 Then
                mReturn &= "widths=" & txt_widths.Text
            Else
                mReturn &= ", widths=" & txt_widths.Text
            End If
        End If


        If txt_heights.Text <> "" Then
            If mReturn.Length = 1 Then
                mReturn &= "heights=" & txt_heights.Text
            Else
                mReturn &= ", heights=" & txt_heights.Text
            End If
        End If


        ' Index 0 adds nothing, index 1 adds respect=FALSE and index 2 adds respect=TRUE.
        If cb_respect.SelectedIndex > 0 Then
            If mReturn.Length = 1 Then
                If cb_respect.SelectedIndex = 1 Then
                    mReturn &= "respect=FALSE"
                ElseIf cb_respect.SelectedIndex = 2 Then
                    mReturn &= "respect=TRUE"
                End If
            Else
                If cb_respect.SelectedIndex = 1 Then
                    mReturn &= ", respect=FALSE"
                ElseIf cb_respect.SelectedIndex = 2 Then
                    mReturn &= ", respect=TRUE"
                End If
            End If
        End If

        ' For example, matrix "m" with respect index 2 gives "(m, respect=TRUE)", and all inputs
        ' empty give "()".
        ReturnCode = mReturn & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
