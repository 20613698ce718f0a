' Collects settings for a text call of the graphics package and builds them into one parenthesised
' argument list. It uses the same scheme as the symbols window: each filled control adds one
' argument in fixed order, and empty ones are skipped. Enter or Button2 stores the list in
' ReturnCode, sets IsApply and closes the window. Escape or Button1 just closes it.
Imports System.Windows

''' <summary>
''' Interaction logic for graphics_text.xaml
''' </summary>
Partial Public Class graphics_text
    Inherits Window

    ''' <summary>
    ''' Set to True only when the argument list is built, which lets the caller tell an apply from a
    ''' cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' The apply handler ignores its arguments, so calling it with Nothing behaves exactly
            ' like clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim F As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            F.myRHelp.GetFunctionHelpOut("graphics", "text")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Caps the first-shown height at 500. Turning off SizeToContent keeps that height from
            ' being overridden by the content's size.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            Me.FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The lone "(" means no argument yet, so each field checks for length 1 before adding a
        ' comma. For example, labels "t" and cex "2" with nothing else give "(labels=t, cex=2)".
        Dim CurrentRCode As String = "("
        'x
        If txt_x.Text <> "" Then
            ' x is added by position, with no "x=" name, so it must stay the first argument added.
            CurrentRCode += txt_x.Text
        End If
        'y
        If txt_y.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "y=" + txt_y.Text
            Else
                CurrentRCode += ", y=" + txt_y.Text
            End If
        End If
        'labels
        If txt_labels.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "labels=" + txt_labels.Text
            Else
                CurrentRCode += ", labels=" + txt_labels.Text
            End If
        End If
        'adj
        If txt_adj.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "adj=" + txt_adj.Text
            Else
                CurrentRCode += ", adj=" + txt_adj.Text
            End If
        End If
        'pos
        If cb_pos.SelectedIndex > 0 Then
            ' Combo index 0 leaves pos out. Indexes 1 to 4 write pos=1 to pos=4, so the combo's
            ' items must stay in that order.
            If CurrentRCode.Length = 1 Then
                If cb_pos.SelectedIndex = 1 Then CurrentRCode += "pos=" + CType(1, String)
                If cb_pos.SelectedIndex = 2 Then CurrentRCode += "pos=" + CType(2, String)
                If cb_pos.SelectedIndex = 3 Then CurrentRCode += "pos=" + CType(3, String)
                If cb_pos.SelectedIndex = 4 Then CurrentRCode += "pos=" + CType(4, String)
            Else
                If cb_pos.SelectedIndex = 1 Then CurrentRCode += ", pos=" + CType(1, String)
                If cb_pos.SelectedIndex = 2 Then CurrentRCode += ", pos=" + CType(2, String)
                If cb_pos.SelectedIndex = 3 Then CurrentRCode += ", pos=" + CType(3, String)
                If cb_pos.SelectedIndex = 4 Then CurrentRCode += ", pos=" + CType(4, String)
            End If
        End If
        'offset
        If txt_offset.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "offset=" + txt_offset.Text
            Else
                CurrentRCode += ", offset=" + txt_offset.Text
            End If
        End If
        'vfont
        If txt_vfont.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "vfont=" + txt_vfont.Text
            Else
                CurrentRCode += ", vfont=" + txt_vfont.Text
            End If
        End If
        'cex
        If txt_cex.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "cex=" + txt_cex.Text
            Else
                CurrentRCode += ", cex=" + txt_cex.Text
            End If
        End If
        'col
        If txt_col.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "col=" + txt_col.Text
            Else
                CurrentRCode += ", col=" + txt_col.Text
            End If
        End If
        'font
        If txt_font.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "font=" + txt_font.Text
            Else
                CurrentRCode += ", font=" + txt_font.Text
            End If
        End If
        ' The text of every box goes in unquoted, so values like labels need their quotes typed by
        ' the user.
        ReturnCode = CurrentRCode + ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
