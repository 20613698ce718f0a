' Builds an argument list for R's lattice panel.lines function from the dialog's text boxes, such
' as "(x=..., y=..., col=...)". The text-box values are inserted verbatim and unquoted. Button2 or
' the Return key stores the list in ReturnCode, sets IsApply and closes the window. Escape or
' Button1 close it without changing either field. F1 asks the main window's myRHelp for this
' function's help page.
Imports System.Windows

Public Class lattice_panel_lines
    ''' <summary>
    ''' IsApply and ReturnCode are public, so code outside the window can read them after it closes;
    ''' they change only in Button2_Click.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire again, for example after the window is re-shown, so this flag limits the
    ''' height clamp to the first load.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Return reuses the apply handler, and passing Nothing is fine because that handler
            ' never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim frmMain = DirectCast(Application.Current.MainWindow, MainWindow)
            frmMain.myRHelp.GetFunctionHelpOut("lattice", "panel.lines")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' With SizeToContent still active, a Height set here would keep being overridden by
            ' the content size, so Manual must come first to make the 500 cap stick.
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
        ' Length 1 means only "(" is present, so no argument has been added yet and no leading
        ' comma is needed. For example, x="a", y empty and col="2" give "(x=a, col=2)".
        Dim mycode = "("
        If txt_x.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "x=" + txt_x.Text
            Else
                mycode += ", x=" + txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "y=" + txt_y.Text
            Else
                mycode += ", y=" + txt_y.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "type=" + txt_type.Text

            Else
                mycode += ", type=" + txt_type.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "alpha=" + txt_alpha.Text

            Else
                mycode += ", alpha=" + txt_alpha.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "col=" + txt_col.Text

            Else
                mycode += ", col=" + txt_col.Text
            End If
        End If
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
        If txt_identifier.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "identifier=" + txt_identifier.Text

            Else
                mycode += ", identifier=" + txt_identifier.Text
            End If
        End If
        If txt_name_type.Text <> "" Then
            If mycode.Length = 1 Then
                mycode += "name.type=" + txt_name_type.Text

            Else
                mycode += ", name.type=" + txt_name_type.Text
            End If
        End If

        ' If every box is empty, the result is "()".
        ReturnCode = mycode & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
