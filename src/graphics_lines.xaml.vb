' Dialog that collects optional arguments for a lines call and joins them into one argument-list
' string. The caller opens the window, then after it closes reads IsApply to see whether the user
' confirmed and ReturnCode for the text. Button2 or Enter builds the string from the boxes in a
' fixed order (x, y, type, lty, lwd, col, pch) and closes the window. Escape or Button1 just
' close, leaving both fields unchanged. F1 asks the main window's help object for the
' graphics/lines page.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Interaction logic for graphics_lines.xaml
''' </summary>
Public Class graphics_lines

    ''' <summary>
    ''' Set True only in Button2_Click just before closing, so False after closing means ReturnCode
    ''' should be ignored.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parentheses too; "()" when every field was left blank.
    ''' </summary>
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter runs the confirm path; passing Nothing works because the handler never reads
            ' sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The cast needs the application's main window to be a MainWindow.
            Dim MyFR As MainWindow = Application.Current.MainWindow
            MyFR.myRHelp.GetFunctionHelpOut("graphics", "lines")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' FirstLoad limits this to the first Loaded event; content sizing is switched off
            ' before setting Height so the 500 cap is kept instead of the window growing back to
            ' fit its content.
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
        ' Length = 1 means only "(" so far, which tells each later field whether it needs a
        ' leading comma.
        Dim mycode As String = "("
        ' x is added without a name, so it is the first, positional argument; this and every other
        ' box's text is inserted exactly as typed, unquoted and unchecked.
        If txt_x.Text <> "" Then mycode += txt_x.Text
        If txt_y.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "y=" + txt_y.Text
            Else
                mycode += ", y=" + txt_y.Text
            End If
        End If
        ' Index 0 (no choice) and -1 (nothing selected) add nothing, and neither does any index
        ' above 9.
        If cb_type.SelectedIndex > 0 Then
            If mycode.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    mycode += "type=""p"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    mycode += "type=""l"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    mycode += "type=""b"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    mycode += "type=""c"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    mycode += "type=""o"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    mycode += "type=""s"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    mycode += "type=""S"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    mycode += "type=""h"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    mycode += "type=""n"""
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    mycode += ", type=""p"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    mycode += ", type=""l"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    mycode += ", type=""b"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    mycode += ", type=""c"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    mycode += ", type=""o"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    mycode += ", type=""s"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    mycode += ", type=""S"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    mycode += ", type=""h"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    mycode += ", type=""n"""
                End If
            End If
        End If
        ' The lty value is the combo index minus one: index 1 gives lty=0, index 7 gives lty=6.
        If cb_lty.SelectedIndex > 0 Then
            If mycode.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then
                    mycode += "lty=" + CStr(0)
                ElseIf cb_lty.SelectedIndex = 2 Then
                    mycode += "lty=" + CStr(1)
                ElseIf cb_lty.SelectedIndex = 3 Then
                    mycode += "lty=" + CStr(2)
                ElseIf cb_lty.SelectedIndex = 4 Then
                    mycode += "lty=" + CStr(3)
                ElseIf cb_lty.SelectedIndex = 5 Then
                    mycode += "lty=" + CStr(4)
                ElseIf cb_lty.SelectedIndex = 6 Then
                    mycode += "lty=" + CStr(5)
                ElseIf cb_lty.SelectedIndex = 7 Then
                    mycode += "lty=" + CStr(6)
                End If
            Else
                If cb_lty.SelectedIndex = 1 Then
                    mycode += ", lty=" + CStr(0)
                ElseIf cb_lty.SelectedIndex = 2 Then
                    mycode += ", lty=" + CStr(1)
                ElseIf cb_lty.SelectedIndex = 3 Then
                    mycode += ", lty=" + CStr(2)
                ElseIf cb_lty.SelectedIndex = 4 Then
                    mycode += ", lty=" + CStr(3)
                ElseIf cb_lty.SelectedIndex = 5 Then
                    mycode += ", lty=" + CStr(4)
                ElseIf cb_lty.SelectedIndex = 6 Then
                    mycode += ", lty=" + CStr(5)
                ElseIf cb_lty.SelectedIndex = 7 Then
                    mycode += ", lty=" + CStr(6)
                End If
            End If
        End If
        If txt_lwd.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "lwd=" + txt_lwd.Text
            Else
                mycode += ", lwd=" + txt_lwd.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "col=" + txt_col.Text
            Else
                mycode += ", col=" + txt_col.Text
            End If
        End If
        If txt_pch.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "pch=" + txt_pch.Text
            Else
                mycode += ", pch=" + txt_pch.Text
            End If
        End If
        ' Example: x "a", type index 2, lwd "2", rest empty gives (a, type="l", lwd=2).
        ReturnCode = mycode + ")"
        IsApply = True
        Me.Close()

    End Sub

End Class
