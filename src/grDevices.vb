' Three dialog windows each gather argument values for an R function from text boxes and combo
' boxes and build an argument-list string such as "(n=10, alpha=0.3)". All three share one flow.
' Enter runs the same builder as Button2, and Escape or Button1 closes the window without
' applying. F1 asks the main window's help object for the R function's page. On the first load, a
' window taller than 500 is cut to that height.
Imports System.Windows
Imports System.Windows.Threading
Imports System.Windows.Controls

Public Class grDevices_cm_colors
    ''' <summary>
    ''' Becomes True only when Button2_Click finishes, so closing by Escape or Button1 leaves it
    ''' False and ReturnCode stays Nothing.
    ''' </summary>
    Public isApply As Boolean = False
    Public ReturnCode As String

    ''' <summary>
    ''' Limits the height cap to the first Loaded event, so a later Loaded does not undo a height
    ''' the user has set.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Passing Nothing works because Button2_Click never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim MainWindow As MainWindow = Application.Current.MainWindow
            MainWindow.myRHelp.GetFunctionHelpOut("grDevices", "cm.colors")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent must switch to Manual first, otherwise the window would keep
                ' sizing itself to its content and ignore the new height.
                Me.SizeToContent = Me.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(", so a length of 1 means no argument has been added yet and no
        ' ", " separator is needed. For example, n blank and alpha 0.3 gives "(alpha=0.3)", n 10
        ' and alpha 0.3 gives "(n=10, alpha=0.3)", and both blank gives "()".
        Dim myCode As String = "("

        If txt_n.Text <> "" Then
            ' The box text goes in unchanged, with no quoting or checking, so it must already be
            ' valid R.
            myCode &= "n=" & txt_n.Text
        End If

        If txt_alpha.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "alpha=" & txt_alpha.Text
            Else
                myCode &= ", alpha=" & txt_alpha.Text
            End If
        End If


        ' isApply is set before Close, so it is already True when the window has closed.
        ReturnCode = myCode & ")"
        Me.isApply = True
        Me.Close()
    End Sub

End Class
Public Class grDevices_col2rgb
    Public isApply As Boolean = False
    Public ReturnCode As String

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim MainWindow As MainWindow = Application.Current.MainWindow
            MainWindow.myRHelp.GetFunctionHelpOut("grDevices", "col2rgb")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Me.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim myCode As String = "("

        If txt_col.Text <> "" Then
            ' Text is copied verbatim, so a colour name needs its own R quotes, as in "red" typed
            ' with the quote marks.
            myCode &= "col=" & txt_col.Text
        End If

        ' Index 0 leaves alpha out so R's default applies. Index 1 maps to FALSE and 2 to TRUE,
        ' and any higher index adds nothing.
        If cb_alpha.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_alpha.SelectedIndex = 1 Then
                    myCode &= "alpha=FALSE"
                ElseIf cb_alpha.SelectedIndex = 2 Then
                    myCode &= "alpha=TRUE"
                End If
            Else
                If cb_alpha.SelectedIndex = 1 Then
                    myCode &= ", alpha=FALSE"
                ElseIf cb_alpha.SelectedIndex = 2 Then
                    myCode &= ", alpha=TRUE"
                End If
            End If
        End If


        ReturnCode = myCode & ")"
        Me.isApply = True
        Me.Close()
    End Sub

End Class
Public Class grDevices_colorRampPalette
    Public isApply As Boolean = False
    Public ReturnCode As String

    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim MainWindow As MainWindow = Application.Current.MainWindow
            MainWindow.myRHelp.GetFunctionHelpOut("grDevices", "colorRampPalette")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Me.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim myCode As String = "("

        If txt_color.Text <> "" Then
            ' Typed as an R expression, for example a c(...) vector of colours, because nothing is
            ' quoted here.
            myCode &= "colors=" & txt_color.Text
        End If

        If txt_bias.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "bias=" & txt_bias.Text
            Else
                myCode &= ", bias=" & txt_bias.Text
            End If
        End If

        ' Arguments are always added in the order colors, bias, space, interpolate, and each
        ' checks the length to decide on a separator. With only space at index 2 the result is
        ' "(space="Lab")".
        If cb_space.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_space.SelectedIndex = 1 Then
                    ' Each doubled quote in the VB literal emits one quote character, so R
                    ' receives space="rgb".
                    myCode &= "space=""rgb"""
                ElseIf cb_space.SelectedIndex = 2 Then
                    myCode &= "space=""Lab"""
                End If
            Else
                If cb_space.SelectedIndex = 1 Then
                    myCode &= ", space=""rgb"""
                ElseIf cb_space.SelectedIndex = 2 Then
                    myCode &= ", space=""Lab"""
                End If
            End If
        End If

        ' Works like space: index 0 omits the argument, 1 gives "linear" and 2 gives "spline".
        If cb_interpolate.SelectedIndex > 0 Then
            If myCode.Length = 1 Then
                If cb_interpolate.SelectedIndex = 1 Then
                    myCode &= "interpolate=""linear"""
                ElseIf cb_interpolate.SelectedIndex = 2 Then
                    myCode &= "interpolate=""spline"""
                End If
            Else
                If cb_interpolate.SelectedIndex = 1 Then
                    myCode &= ", interpolate=""linear"""
                ElseIf cb_interpolate.SelectedIndex = 2 Then
                    myCode &= ", interpolate=""spline"""
                End If
            End If
        End If

        ' Appending ")" here closes the list even when nothing was added, which yields "()".
        ReturnCode = myCode & ")"
        Me.isApply = True
        Me.Close()
    End Sub

End Class
