' Builds the parenthesised argument list for an R matplot call from the dialog's text boxes and
' combo boxes, and hands it back to whoever opened the window. Button2_Click, reached by the
' button or by Enter, assembles the string, stores it in ReturnCode, sets IsApply and closes.
' Escape and Button1 close without touching either field, so a caller can tell a cancel from an
' apply by reading IsApply after the window closes. F1 asks the main window's help object for the
' matplot help page.
Imports System.Windows
Public Class graphics_matplot
    ''' <summary>
    ''' Stays False unless Button2_Click finishes, so it tells the opener whether ReturnCode holds a
    ''' fresh result.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Lets the height cap in my_Loaded run only on the first Loaded event, so later loads keep any
    ''' size the user chose.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Passing Nothing for sender and e works because Button2_Click reads neither argument.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Assumes the application's main window is a MainWindow; the result is used directly
            ' with no type check.
            Dim MainForm As MainWindow = Application.Current.MainWindow
            MainForm.myRHelp.GetFunctionHelpOut("graphics", "matplot")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' When content sizing made the window taller than 500, sizing is switched to Manual
            ' first so the fixed height of 500 sticks.
            If ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Starting with "(" makes Length = 1 mean that no argument has been written yet, which
        ' each block below uses to decide whether a leading comma is needed.
        Dim generatedCode = "("
        ' Text is inserted exactly as typed, so the user must enter valid R syntax, such as quotes
        ' around xlab or a vector for xlim.
        If Not txt_x.Text = "" Then
            generatedCode &= "x=" & txt_x.Text
        End If
        If Not txt_y.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "y=" & txt_y.Text
            Else
                generatedCode &= ", y=" & txt_y.Text
            End If
        End If
        ' Index 0 adds nothing, so R's default applies; indexes 1 to 9 map in order to p, l, b, c,
        ' o, h, s, S and n. For example, index 2 with x already set appends ", type=""l""".
        If cb_type.SelectedIndex > 0 Then
            If generatedCode.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    generatedCode &= "type=""p"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    generatedCode &= "type=""l"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    generatedCode &= "type=""b"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    generatedCode &= "type=""c"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    generatedCode &= "type=""o"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    generatedCode &= "type=""h"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    generatedCode &= "type=""s"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    generatedCode &= "type=""S"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    generatedCode &= "type=""n"""
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    generatedCode &= ", type=""p"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    generatedCode &= ", type=""l"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    generatedCode &= ", type=""b"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    generatedCode &= ", type=""c"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    generatedCode &= ", type=""o"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    generatedCode &= ", type=""h"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    generatedCode &= ", type=""s"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    generatedCode &= ", type=""S"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    generatedCode &= ", type=""n"""
                End If
            End If
        End If
        ' The remaining text fields follow the same pattern, each appended only when non-empty, in
        ' the fixed order lty, lwd, lend, pch, col, cex, bg, xlab, ylab, xlim, ylim.
        If Not txt_lty.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "lty=" & txt_lty.Text
            Else
                generatedCode &= ", lty=" & txt_lty.Text
            End If
        End If
        If Not txt_lwd.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "lwd=" & txt_lwd.Text
            Else
                generatedCode &= ", lwd=" & txt_lwd.Text
            End If
        End If
        If Not txt_lend.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "lend=" & txt_lend.Text
            Else
                generatedCode &= ", lend=" & txt_lend.Text
            End If
        End If
        If Not txt_pch.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "pch=" & txt_pch.Text
            Else
                generatedCode &= ", pch=" & txt_pch.Text
            End If
        End If
        If Not txt_col.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "col=" & txt_col.Text
            Else
                generatedCode &= ", col=" & txt_col.Text
            End If
        End If
        If Not txt_cex.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "cex=" & txt_cex.Text
            Else
                generatedCode &= ", cex=" & txt_cex.Text
            End If
        End If
        If Not txt_bg.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "bg=" & txt_bg.Text
            Else
                generatedCode &= ", bg=" & txt_bg.Text
            End If
        End If
        If Not txt_xlab.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "xlab=" & txt_xlab.Text
            Else
                generatedCode &= ", xlab=" & txt_xlab.Text
            End If
        End If
        If Not txt_ylab.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "ylab=" & txt_ylab.Text
            Else
                generatedCode &= ", ylab=" & txt_ylab.Text
            End If
        End If
        If Not txt_xlim.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "xlim=" & txt_xlim.Text
            Else
                generatedCode &= ", xlim=" & txt_xlim.Text
            End If
        End If
        If Not txt_ylim.Text = "" Then
            If generatedCode.Length = 1 Then
                generatedCode &= "ylim=" & txt_ylim.Text
            Else
                generatedCode &= ", ylim=" & txt_ylim.Text
            End If
        End If
        ' Index 0 leaves add out, 1 writes add=FALSE and 2 writes add=TRUE; cb_verbose below uses
        ' the same three-way mapping.
        If cb_add.SelectedIndex > 0 Then
            If generatedCode.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then
                    generatedCode &= "add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    generatedCode &= "add=TRUE"
                End If
            Else
                If cb_add.SelectedIndex = 1 Then
                    generatedCode &= ", add=FALSE"
                ElseIf cb_add.SelectedIndex = 2 Then
                    generatedCode &= ", add=TRUE"
                End If
            End If
        End If
        If cb_verbose.SelectedIndex > 0 Then
            If generatedCode.Length = 1 Then
                If cb_verbose.SelectedIndex = 1 Then
                    generatedCode &= "verbose=FALSE"
                ElseIf cb_verbose.SelectedIndex = 2 Then
                    generatedCode &= "verbose=TRUE"
                End If
            Else
                If cb_verbose.SelectedIndex = 1 Then
                    generatedCode &= ", verbose=FALSE"
                ElseIf cb_verbose.SelectedIndex = 2 Then
                    generatedCode &= ", verbose=TRUE"
                End If
            End If
        End If
        ' Only the argument list is returned, not the function name. With x "a", type index 2 and
        ' every other input empty or index 0, the result is (x=a, type="l"); if nothing is filled
        ' in, it is ().
        Me.ReturnCode = generatedCode & ")"
        Me.IsApply = True
        ' IsApply and ReturnCode must be set before Close, because the opener reads them once the
        ' window is gone.
        Me.Close()
    End Sub
End Class
