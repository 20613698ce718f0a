' Collects optional arguments for a lattice panel.segments call and builds them into one argument
' string in parentheses. The caller reads IsApply and then ReturnCode after the window closes.
' Enter and Button2 share the builder, while Escape and Button1 close without setting either
' field. F1 opens the panel.segments help topic through the main window, and the first Loaded
' event caps a tall window at 500 units.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class lattice_panel_segments
    Inherits Window

    ''' <summary>
    ''' Becomes True only when Button2_Click finishes; a cancel leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, for example "(x0=1, y0=2)". It stays empty after a cancel.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Stops the height cap from being applied again on later Loaded events.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Escape closes without applying, and Enter applies through the same handler as Button2.
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.segments")
        End If
    End Sub

    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Content sizing has to be switched off so the fixed 500 height sticks.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The "(" start means Length = 1 until the first argument is added, which decides whether
        ' ", " goes in front. For example, x0 "1" and y1 "4" give "(x0=1, y1=4)", and all fields
        ' empty give "()".
        Dim cmd As String = "("

        ' Text is pasted in as typed, with no checks, so any expression the user enters goes
        ' straight into the call.
        If Not txt_x0.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "x0=" + txt_x0.Text
            Else
                cmd += ", x0=" + txt_x0.Text
            End If
        End If

        If Not txt_y0.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "y0=" + txt_y0.Text
            Else
                cmd += ", y0=" + txt_y0.Text
            End If
        End If

        If Not txt_x1.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "x1=" + txt_x1.Text
            Else
                cmd += ", x1=" + txt_x1.Text
            End If
        End If

        If Not txt_y1.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "y1=" + txt_y1.Text
            Else
                cmd += ", y1=" + txt_y1.Text
            End If
        End If

        ' x2 and y2 are handled the same way; each field is included on its own, whether or not
        ' its partner is filled.
        If Not txt_x2.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "x2=" + txt_x2.Text
            Else
                cmd += ", x2=" + txt_x2.Text
            End If
        End If

        If Not txt_y2.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "y2=" + txt_y2.Text
            Else
                cmd += ", y2=" + txt_y2.Text
            End If
        End If

        If Not txt_col.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "col=" + txt_col.Text
            Else
                cmd += ", col=" + txt_col.Text
            End If
        End If
        If Not txt_alpha.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "alpha=" + txt_alpha.Text
            Else
                cmd += ", alpha=" + txt_alpha.Text
            End If
        End If
        If Not txt_lty.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "lty=" + txt_lty.Text
            Else
                cmd += ", lty=" + txt_lty.Text
            End If
        End If
        If Not txt_lwd.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "lwd=" + txt_lwd.Text
            Else
                cmd += ", lwd=" + txt_lwd.Text
            End If
        End If
        If Not txt_font.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "font=" + txt_font.Text
            Else
                cmd += ", font=" + txt_font.Text
            End If
        End If
        If Not txt_fontface.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "fontface=" + txt_fontface.Text
            Else
                cmd += ", fontface=" + txt_fontface.Text
            End If
        End If
        If Not txt_identifier.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "identifier=" + txt_identifier.Text
            Else
                cmd += ", identifier=" + txt_identifier.Text
            End If
        End If
        ' name.type is the last argument written, so it always comes at the end of a non-empty
        ' list.
        If Not txt_name_type.Text = "" Then
            If cmd.Length = 1 Then
                cmd += "name.type=" + txt_name_type.Text
            Else
                cmd += ", name.type=" + txt_name_type.Text
            End If
        End If

        ' IsApply is set before Close so the caller finds a complete result once the window is
        ' gone.
        ReturnCode = cmd + ")"
        IsApply = True
        Close()
    End Sub

End Class
