' Builds the argument list for a call to lattice's panel.stripplot from the fields of a dialog and
' hands it back through public fields. Button2_Click, reached by the OK button or the Enter key,
' walks the inputs in a fixed order and adds each non-empty one as name=value. It then stores the
' text in ReturnCode, sets IsApply and closes. Escape and Button1 close without touching either
' field, so the caller reads them after the window closes to tell apply from cancel.
Imports System.Windows

Public Class lattice_panel_stripplot
    ''' <summary>
    ''' Set to True only at the end of Button2_Click, so it stays False when the dialog is closed
    ''' any other way.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keeps the height cap in my_Loaded to the first Loaded event, so later loads don't shrink a
    ''' window the user has resized.
    ''' </summary>
    Private FirstLoad As Boolean = True


    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then Me.Close()
        If e.Key = Windows.Input.Key.Enter Then
            ' Enter runs the same path as the OK button; Nothing is passed because Button2_Click
            ' never reads sender or e.
            Me.Button2_Click(Nothing, Nothing)
        End If
        If e.Key = Windows.Input.Key.F1 Then
            ' F1 goes through the application's MainWindow, which owns the help object for the
            ' lattice panel.stripplot topic.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.stripplot")
        End If
    End Sub


    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent must be switched to Manual first, or the window would keep sizing
                ' itself to its content and the fixed height of 500 would not hold.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

        End If
        FirstLoad = False
    End Sub


    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' s starts as "(", so a length of 1 means no argument has been added yet; every block
        ' below uses that test to decide whether to put ", " in front.
        Dim s As String = "("

        If Me.txt_x.Text <> "" Then
            If s.Length = 1 Then
                s &= "x=" & txt_x.Text
            Else
                s &= ", x=" & txt_x.Text
            End If
        End If

        If Me.txt_y.Text <> "" Then
            If s.Length = 1 Then
                s &= "y=" & txt_y.Text
            Else
                s &= ", y=" & txt_y.Text
            End If
        End If

        ' Index 0 leaves the argument out so R uses its default; 1 writes FALSE and 2 writes TRUE,
        ' and any other index adds nothing.
        If Me.cb_jitter_data.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If Me.cb_jitter_data.SelectedIndex = 1 Then
                    s &= "jitter.data=FALSE"
                ElseIf Me.cb_jitter_data.SelectedIndex = 2 Then
                    s &= "jitter.data=TRUE"
                End If
            Else
                If Me.cb_jitter_data.SelectedIndex = 1 Then
                    s &= ", jitter.data=FALSE"
                ElseIf Me.cb_jitter_data.SelectedIndex = 2 Then
                    s &= ", jitter.data=TRUE"
                End If
            End If
        End If

        If Me.txt_factor.Text <> "" Then
            If s.Length = 1 Then
                s &= "factor=" & txt_factor.Text
            Else
                s &= ", factor=" & txt_factor.Text
            End If
        End If

        If Me.txt_amount.Text <> "" Then
            If s.Length = 1 Then
                s &= "amount=" & txt_amount.Text
            Else
                s &= ", amount=" & txt_amount.Text
            End If
        End If

        If Me.cb_horizontal.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If Me.cb_horizontal.SelectedIndex = 1 Then
                    s &= "horizontal=FALSE"
                ElseIf Me.cb_horizontal.SelectedIndex = 2 Then
                    s &= "horizontal=TRUE"
                End If
            Else
                If Me.cb_horizontal.SelectedIndex = 1 Then
                    s &= ", horizontal=FALSE"
                ElseIf Me.cb_horizontal.SelectedIndex = 2 Then
                    s &= ", horizontal=TRUE"
                End If
            End If
        End If

        If Me.txt_groups.Text <> "" Then
            If s.Length = 1 Then
                s &= "groups=" & txt_groups.Text
            Else
                s &= ", groups=" & txt_groups.Text
            End If
        End If

        If Me.txt_identifier.Text <> "" Then
            If s.Length = 1 Then
                s &= "identifier=" & txt_identifier.Text
            Else
                s &= ", identifier=" & txt_identifier.Text
            End If
        End If

        ' With x "a", jitter index 2 and horizontal index 1 this gives "(x=a, jitter.data=TRUE,
        ' horizontal=FALSE)"; with every field empty it gives "()".
        ReturnCode = s & ")"
        IsApply = True

        Me.Close()
    End Sub
End Class
