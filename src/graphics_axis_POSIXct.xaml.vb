' Dialog that builds a parenthesized argument list from side, x, at, format and labels controls,
' in that order. Button2 or Enter joins the set values, stores the result in ReturnCode, sets
' IsApply and closes. Escape or Button1 closes with IsApply False and ReturnCode empty. F1 passes
' "graphics" and "axis.POSIXct" to the main window's myRHelp.
Imports System.Windows
Imports System.Windows.Input
Class graphics_axis_POSIXct
    ''' <summary>
    ''' Cleared after the first Loaded event, so the window height is capped only once.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""


    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Button2_Click ignores its parameters, so Nothing is enough to reuse the apply path
            ' from the keyboard.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim ParentForm As MainWindow = Application.Current.MainWindow
            ParentForm.myRHelp.GetFunctionHelpOut("graphics", "axis.POSIXct")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Leaving content sizing on would let the window resize to its content again, so
                ' Manual is set before the 500 height.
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
        Dim LineToPrint As String

        ' Side comes first, so it never needs a comma; index 0 leaves it out, and 1 to 4 give
        ' side=1 to side=4.
        LineToPrint = "("
        If cb_side.SelectedIndex > 0 Then
            If cb_side.SelectedIndex = 1 Then
                LineToPrint = LineToPrint & "side=1"
            ElseIf cb_side.SelectedIndex = 2 Then
                LineToPrint = LineToPrint & "side=2"
            ElseIf cb_side.SelectedIndex = 3 Then
                LineToPrint = LineToPrint & "side=3"
            ElseIf cb_side.SelectedIndex = 4 Then
                LineToPrint = LineToPrint & "side=4"
            End If
        End If

        ' A length of 1 means only "(" has been written, so the argument goes in without a leading
        ' comma. Box text is inserted exactly as typed.
        If txt_x.Text <> "" Then
            If LineToPrint.Length = 1 Then
                LineToPrint = LineToPrint & "x=" & txt_x.Text
            Else
                LineToPrint = LineToPrint & ", x=" & txt_x.Text
            End If
        End If
        If txt_at.Text <> "" Then
            If LineToPrint.Length = 1 Then
                LineToPrint = LineToPrint & "at=" & txt_at.Text
            Else
                LineToPrint = LineToPrint & ", at=" & txt_at.Text
            End If
        End If
        If txt_format.Text <> "" Then
            If LineToPrint.Length = 1 Then
                LineToPrint = LineToPrint & "format=" & txt_format.Text
            Else
                LineToPrint = LineToPrint & ", format=" & txt_format.Text
            End If
        End If
        ' Index 0 omits labels, 1 writes FALSE and 2 writes TRUE. Example: side index 3, format
        ' "'%H:%M'" and labels index 2 give "(side=3, format='%H:%M', labels=TRUE)".
        If cb_labels.SelectedIndex > 0 Then
            If LineToPrint.Length = 1 Then
                If cb_labels.SelectedIndex = 1 Then
                    LineToPrint = LineToPrint & "labels=FALSE"
                ElseIf cb_labels.SelectedIndex = 2 Then
                    LineToPrint = LineToPrint & "labels=TRUE"
                End If
            Else
                If cb_labels.SelectedIndex = 1 Then
                    LineToPrint = LineToPrint & ", labels=FALSE"
                ElseIf cb_labels.SelectedIndex = 2 Then
                    LineToPrint = LineToPrint & ", labels=TRUE"
                End If
            End If
        End If



        ReturnCode = LineToPrint & ")"
        ' Set only on this path, so a True value tells apart a built ReturnCode from a cancelled
        ' window.
        IsApply = True
        Me.Close()
    End Sub


End Class
