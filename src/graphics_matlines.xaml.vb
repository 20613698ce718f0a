' Dialog that gathers optional arguments for a matlines call and assembles them into an
' argument-list string. Button2 or Enter appends each non-empty field in the order x, y, type,
' lty, lwd, pch, col, stores the result in ReturnCode, sets IsApply and closes. Escape or Button1
' close with IsApply still False. The caller reads both public fields once the window is gone. F1
' requests the graphics/matlines help page.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Interaction logic for graphics_matlines.xaml
''' </summary>
Public Class graphics_matlines

    ''' <summary>
    ''' Only Button2_Click sets this, right before closing.
    ''' </summary>
    Public IsApply As Boolean = False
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
            ' Safe to pass Nothing; Button2_Click uses neither argument.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MyFR As MainWindow = Application.Current.MainWindow
            MyFR.myRHelp.GetFunctionHelpOut("graphics", "matlines")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Once only, guarded by FirstLoad: taller windows leave content sizing and are fixed
            ' at 500 high.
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
        ' A length of 1 means nothing has been appended yet, so the next field goes in without a
        ' leading comma.
        Dim mycode As String = "("
        ' Unlike lines, x is passed by name; typed text is inserted verbatim.
        If txt_x.Text <> "" Then mycode += "x=" + txt_x.Text
        If txt_y.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "y=" + txt_y.Text
            Else
                mycode += ", y=" + txt_y.Text
            End If
        End If
        ' The order here is p, l, b, c, o, h, s, S, n for indexes 1 to 9, so index 6 is "h"; 0, -1
        ' and out-of-range indexes add nothing.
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
                    mycode += "type=""h"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    mycode += "type=""s"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    mycode += "type=""S"""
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
                    mycode += ", type=""h"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    mycode += ", type=""s"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    mycode += ", type=""S"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    mycode += ", type=""n"""
                End If
            End If
        End If
        ' lty is free text here, inserted exactly as typed rather than taken from a list.
        If txt_lty.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "lty=" + txt_lty.Text
            Else
                mycode += ", lty=" + txt_lty.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "lwd=" + txt_lwd.Text
            Else
                mycode += ", lwd=" + txt_lwd.Text
            End If
        End If
        If txt_pch.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "pch=" + txt_pch.Text
            Else
                mycode += ", pch=" + txt_pch.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "col=" + txt_col.Text
            Else
                mycode += ", col=" + txt_col.Text
            End If
        End If
        ' Example: x "m", lty "2", col "1:3" gives (x=m, lty=2, col=1:3).
        ReturnCode = mycode + ")"
        IsApply = True
        Me.Close()

    End Sub

End Class
