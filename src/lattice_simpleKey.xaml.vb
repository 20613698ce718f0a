' A dialog that turns its form fields into one parenthesised, comma-separated list of name=value
' pairs. It stores that list in ReturnCode, sets IsApply, and closes. Escape closes without
' applying, Return applies, and F1 asks the main window's myRHelp for the lattice/simpleKey help.
' The caller is expected to read IsApply and ReturnCode once the window has closed.
#Region " Imports "

Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
#End Region

Public Class lattice_simpleKey
    ''' <summary>
    ''' Only a completed Button2_Click sets this to True, so closing by Escape or Button1 leaves it
    ''' False and lets the caller tell an apply from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the dialog is applied.
    ''' </summary>
    Public ReturnCode As String = ""

#Region " Events "
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event, so later loads keep
    ''' whatever size the user set.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        Select Case e.Key
            Case Key.Escape
                Me.Close()
            Case Key.Return
                ' Reuses the apply handler, which ignores its sender and event arguments, so
                ' passing Nothing is enough.
                Button2_Click(Nothing, Nothing)
            Case Key.F1
                ' Assumes the application's main window is a MainWindow, because the cast and the
                ' myRHelp call depend on that type.
                Dim f As MainWindow = Application.Current.MainWindow
                f.myRHelp.GetFunctionHelpOut("lattice", "simpleKey")
            Case Else

        End Select

    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If Me.FirstLoad = True Then
            ' While SizeToContent is active, setting Height has no effect, so sizing is switched
            ' to Manual before a taller window is capped at 500.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            Me.FirstLoad = False
        End If
    End Sub

#End Region

#Region " Functions "
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        'save all variables
        Dim t As String = "("
        'text
        If txt_text.Text <> "" Then
            ' A length of 1 means only "(" has been written, so this is the first pair and gets no
            ' leading comma; every later block uses the same test.
            If t.Length = 1 Then
                t &= "text=" & txt_text.Text
            Else
                t &= ", text=" & txt_text.Text
            End If
        End If

        'points
        If cb_points.SelectedIndex > 0 Then
            ' For each combo box, index 0 leaves the option out, 1 writes FALSE and 2 writes TRUE;
            ' any other index adds nothing.
            If t.Length = 1 Then
                If cb_points.SelectedIndex = 1 Then
                    t &= "points=FALSE"
                ElseIf cb_points.SelectedIndex = 2 Then
                    t &= "points=TRUE"
                End If
            Else
                If cb_points.SelectedIndex = 1 Then
                    t &= ", points=FALSE"
                ElseIf cb_points.SelectedIndex = 2 Then
                    t &= ", points=TRUE"
                End If
            End If
        End If

        'rectangles
        If cb_rectangles.SelectedIndex > 0 Then
            If t.Length = 1 Then
                If cb_rectangles.SelectedIndex = 1 Then
                    t &= "rectangles=FALSE"
                ElseIf cb_rectangles.SelectedIndex = 2 Then
                    t &= "rectangles=TRUE"
                End If
            Else
                If cb_rectangles.SelectedIndex = 1 Then
                    t &= ", rectangles=FALSE"
                ElseIf cb_rectangles.SelectedIndex = 2 Then
                    t &= ", rectangles=TRUE"
                End If
            End If
        End If

        'lines
        If cb_lines.SelectedIndex > 0 Then
            If t.Length = 1 Then
                If cb_lines.SelectedIndex = 1 Then
                    t &= "lines=FALSE"
                ElseIf cb_lines.SelectedIndex = 2 Then
                    t &= "lines=TRUE"
                End If
            Else
                If cb_lines.SelectedIndex = 1 Then
                    t &= ", lines=FALSE"
                ElseIf cb_lines.SelectedIndex = 2 Then
                    t &= ", lines=TRUE"
                End If
            End If
        End If

        'col
        If txt_col.Text <> "" Then
            ' Text boxes are appended exactly as typed, with no quoting or checking, so whatever
            ' the user enters must already be a valid value.
            If t.Length = 1 Then
                t &= "col=" & txt_col.Text
            Else
                t &= ", col=" & txt_col.Text
            End If
        End If

        'cex
        If txt_cex.Text <> "" Then
            If t.Length = 1 Then
                t &= "cex=" & txt_cex.Text
            Else
                t &= ", cex=" & txt_cex.Text
            End If
        End If


        'alpha
        If txt_alpha.Text <> "" Then
            If t.Length = 1 Then
                t &= "alpha=" & txt_alpha.Text
            Else
                t &= ", alpha=" & txt_alpha.Text
            End If
        End If

        'font
        If txt_font.Text <> "" Then
            If t.Length = 1 Then
                t &= "font=" & txt_font.Text
            Else
                t &= ", font=" & txt_font.Text
            End If
        End If

        'fontface
        If txt_fontface.Text <> "" Then
            If t.Length = 1 Then
                t &= "fontface=" & txt_fontface.Text
            Else
                t &= ", fontface=" & txt_fontface.Text
            End If
        End If

        'fontfamily
        If txt_fontfamily.Text <> "" Then
            If t.Length = 1 Then
                t &= "fontfamily=" & txt_fontfamily.Text
            Else
                t &= ", fontfamily=" & txt_fontfamily.Text
            End If
        End If

        'lineheight
        If txt_lineheight.Text <> "" Then
            If t.Length = 1 Then
                t &= "lineheight=" & txt_lineheight.Text
            Else
                t &= ", lineheight=" & txt_lineheight.Text
            End If
        End If


        ' For example, points at index 2 and cex "0.8" with every other field empty give
        ' "(points=TRUE, cex=0.8)"; if every field is empty the result is "()".
        ReturnCode = t & ")"
        IsApply = True
        Me.Close()
    End Sub

#End Region

End Class
