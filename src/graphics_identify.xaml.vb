' Collects argument values for the graphics identify function and turns them into one argument
' list in parentheses. Button2_Click builds the list and stores it in ReturnCode, sets IsApply,
' then closes the window; the Return key also runs it. Escape and Button1 close the window without
' setting either field. my_Loaded limits the first shown height to 500, and F1 asks the main
' window's help object for this function's page.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_identify

    ''' <summary>
    ''' Stays False unless Button2_Click ran, so after Close it tells an applied dialog from a
    ''' cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Loaded can be raised again if the window is shown again; this flag applies the height cap
    ''' only the first time.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' The handler never reads sender or e, so passing Nothing gives the same result as
            ' clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "identify")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If FirstLoad Then
            ' SizeToContent is switched to Manual first so that content sizing does not override
            ' the fixed height.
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

        ' r starts as the bare opening bracket, so a later r.Length = 1 means no argument has been
        ' added yet, and no comma is needed. Text is copied as typed. Example: x blank, y "2" and
        ' n "5" give "(y=2, n=5)"; all fields blank give "()".
        Dim r As String = "("

        If txt_x.Text <> "" Then
            r &= "x=" & txt_x.Text
        End If

        If txt_y.Text <> "" Then
            If r.Length = 1 Then
                r &= "y=" & txt_y.Text
            Else
                r &= ", y=" & txt_y.Text
            End If
        End If

        If txt_labels.Text <> "" Then
            If r.Length = 1 Then
                r &= "labels=" & txt_labels.Text
            Else
                r &= ", labels=" & txt_labels.Text
            End If
        End If

        ' Index 0 leaves the argument out, 1 writes FALSE and 2 writes TRUE; cb_plot and cb_atpen
        ' use the same mapping.
        If cb_pos.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_pos.SelectedIndex = 1 Then
                    r &= "pos=FALSE"
                ElseIf cb_pos.SelectedIndex = 2 Then
                    r &= "pos=TRUE"
                End If
            Else
                If cb_pos.SelectedIndex = 1 Then
                    r &= ", pos=FALSE"
                ElseIf cb_pos.SelectedIndex = 2 Then
                    r &= ", pos=TRUE"
                End If
            End If
        End If

        If txt_n.Text <> "" Then
            If r.Length = 1 Then
                r &= "n=" & txt_n.Text
            Else
                r &= ", n=" & txt_n.Text
            End If
        End If

        If cb_plot.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_plot.SelectedIndex = 1 Then
                    r &= "plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    r &= "plot=TRUE"
                End If
            Else
                If cb_plot.SelectedIndex = 1 Then
                    r &= ", plot=FALSE"
                ElseIf cb_plot.SelectedIndex = 2 Then
                    r &= ", plot=TRUE"
                End If
            End If
        End If

        If cb_atpen.SelectedIndex > 0 Then
            If r.Length = 1 Then
                If cb_atpen.SelectedIndex = 1 Then
                    r &= "atpen=FALSE"
                ElseIf cb_atpen.SelectedIndex = 2 Then
                    r &= "atpen=TRUE"
                End If
            Else
                If cb_atpen.SelectedIndex = 1 Then
                    r &= ", atpen=FALSE"
                ElseIf cb_atpen.SelectedIndex = 2 Then
                    r &= ", atpen=TRUE"
                End If
            End If
        End If

        If txt_offset.Text <> "" Then
            If r.Length = 1 Then
                r &= "offset=" & txt_offset.Text
            Else
                r &= ", offset=" & txt_offset.Text
            End If
        End If

        If txt_tolerance.Text <> "" Then
            If r.Length = 1 Then
                r &= "tolerance=" & txt_tolerance.Text
            Else
                r &= ", tolerance=" & txt_tolerance.Text
            End If
        End If

        ReturnCode = r & ")"
        IsApply = True
        Me.Close()

    End Sub

End Class
