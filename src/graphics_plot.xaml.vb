' Code-behind for a dialog that builds the argument list for R's graphics::plot call. It uses the
' same pattern: Apply or Enter assembles a parenthesized string from the non-empty fields into
' ReturnCode, sets IsApply and closes. Cancel or Escape closes without setting IsApply. F1
' requests the plot help from the main window, and the first Loaded event caps the window height
' at 500 pixels.
Imports System.Windows

Public Class graphics_plot
    ''' <summary>
    ''' Becomes True only in Button2_Click. The caller should ignore ReturnCode while this is False.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes sure the height cap in my_Loaded runs on the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' The apply handler ignores its arguments, so passing Nothing is enough to trigger it
            ' from Enter.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            ' Relies on the main window being a MainWindow that exposes myRHelp.
            f.myRHelp.GetFunctionHelpOut("graphics", "plot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Above 500 pixels of content height, the window switches to manual sizing so the
            ' fixed Height takes effect.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' out starts as "(", so Length = 1 means nothing has been appended yet and no comma
        ' separator is needed.
        Dim out As String = "("

        If txt_x.Text <> "" Then
            ' Here x is written as a named argument ("x="), so it could appear in any position.
            out &= "x=" & txt_x.Text
        End If

        ' Text is inserted unquoted, so R expressions such as a variable name or 1:10 work as
        ' typed.
        If txt_y.Text <> "" Then
            If out.Length = 1 Then
                out &= "y=" & txt_y.Text
            Else
                out &= ", y=" & txt_y.Text
            End If
        End If

        ' Index 0 means no type argument. Indices 1 to 9 map in order to p, l, b, c, o, h, s, S,
        ' n, and any other index adds nothing.
        If (cb_type.SelectedIndex > 0) Then
            If out.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    ' The doubled quotes are VB string escapes, so the output text is type="p".
                    out &= "type=""p"""
                Else
                    If cb_type.SelectedIndex = 2 Then
                        out &= "type=""l"""
                    Else
                        If cb_type.SelectedIndex = 3 Then
                            out &= "type=""b"""
                        Else
                            If cb_type.SelectedIndex = 4 Then
                                out &= "type=""c"""
                            Else
                                If cb_type.SelectedIndex = 5 Then
                                    out &= "type=""o"""
                                Else
                                    If cb_type.SelectedIndex = 6 Then
                                        out &= "type=""h"""
                                    Else
                                        If cb_type.SelectedIndex = 7 Then
                                            out &= "type=""s"""
                                        Else
                                            If cb_type.SelectedIndex = 8 Then
                                                ' Upper-case "S" is a separate R plot type from the
                                                ' lower-case "s" at index 7, so the case must be
                                                ' kept.
                                                out &= "type=""S"""
                                            Else
                                                If cb_type.SelectedIndex = 9 Then
                                                    out &= "type=""n"""
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Same index-to-letter mapping as above, but each value is prefixed with ", "
                ' because an argument already precedes it.
                If cb_type.SelectedIndex = 1 Then
                    out &= ", type=""p"""
                Else
                    If cb_type.SelectedIndex = 2 Then
                        out &= ", type=""l"""
                    Else
                        If cb_type.SelectedIndex = 3 Then
                            out &= ", type=""b"""
                        Else
                            If cb_type.SelectedIndex = 4 Then
                                out &= ", type=""c"""
                            Else
                                If cb_type.SelectedIndex = 5 Then
                                    out &= ", type=""o"""
                                Else
                                    If cb_type.SelectedIndex = 6 Then
                                        out &= ", type=""h"""
                                    Else
                                        If cb_type.SelectedIndex = 7 Then
                                            out &= ", type=""s"""
                                        Else
                                            If cb_type.SelectedIndex = 8 Then
                                                out &= ", type=""S"""
                                            Else
                                                If cb_type.SelectedIndex = 9 Then
                                                    out &= ", type=""n"""
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Titles and labels are inserted verbatim. A literal title needs its own quotes, e.g.
        ' typing "Sales" rather than Sales, which R would read as a variable.
        If txt_main.Text <> "" Then
            If out.Length = 1 Then
                out &= "main=" & txt_main.Text
            Else
                out &= ", main=" & txt_main.Text
            End If
        End If

        If txt_sub.Text <> "" Then
            If out.Length = 1 Then
                out &= "sub=" & txt_sub.Text
            Else
                out &= ", sub=" & txt_sub.Text
            End If
        End If

        If txt_xlab.Text <> "" Then
            If out.Length = 1 Then
                out &= "xlab=" & txt_xlab.Text
            Else
                out &= ", xlab=" & txt_xlab.Text
            End If
        End If

        If txt_ylab.Text <> "" Then
            If out.Length = 1 Then
                out &= "ylab=" & txt_ylab.Text
            Else
                out &= ", ylab=" & txt_ylab.Text
            End If
        End If

        ' asp is passed through unchanged and sets the y/x aspect ratio in R's plot.
        If txt_asp.Text <> "" Then
            If out.Length = 1 Then
                out &= "asp=" & txt_asp.Text
            Else
                out &= ", asp=" & txt_asp.Text
            End If
        End If

        ' Example: x "1:10", y "y", type index 2 and main "T" (typed with quotes) give (x=1:10,
        ' y=y, type="l", main="T").
        ReturnCode = out & ")"
        IsApply = True
        Close()

    End Sub
End Class
