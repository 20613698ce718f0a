' Dialog that collects arguments for ggplot2's geom_errorbar and turns them into an R argument
' list. Button2_Click runs from the Apply button or the Enter key. It appends each filled field in
' a fixed order to a string that starts with "(", stores the closed result in ReturnCode, sets
' IsApply, then closes. Escape and Button1 close without touching either field, and F1 opens help
' for the function.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input


Public Class ggplot2_geom_errorbar
    ''' <summary>
    ''' Stays False unless the argument string was built, which separates an apply from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, for example "(x=dose, ymin=lo, ymax=hi)", and stays
    ''' empty until applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap below run only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window taller than 500 is switched to manual sizing so that the fixed height holds
            ' instead of following the content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' The handler never reads its arguments, so passing Nothing is enough.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MainW As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            MainW.myRHelp.GetFunctionHelpOut("ggplot2", "geom_errorbar")
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' A length of 1 means only "(" has been written, and each later field checks this to
        ' decide whether it needs a leading comma.
        Dim myCommand As String = "("
        Dim cmbi As ComboBoxItem
        ' mapping is always tested first, so it never takes a comma. Text goes in exactly as
        ' typed, so the user must enter valid R, such as an aes(...) call.
        If txt_mapping.Text <> "" Then myCommand &= "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "data=" & txt_data.Text
            Else
                myCommand &= ", data=" & txt_data.Text
            End If
        End If
        If txt_stat.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "stat=" & txt_stat.Text
            Else
                myCommand &= ", stat=" & txt_stat.Text
            End If
        End If
        ' The first item (index 0) and no selection (-1) add nothing. Any other choice has its
        ' content wrapped in double quotes.
        If cb_position.SelectedIndex > 0 Then
            cmbi = cb_position.SelectedItem
            If myCommand.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then myCommand &= "position=""" & cmbi.Content.ToString & """"
            Else
                If cb_position.SelectedIndex > 0 Then myCommand &= ", position=""" & cmbi.Content.ToString & """"
            End If
        End If
        If txt_x.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "x=" & txt_x.Text
            Else
                myCommand &= ", x=" & txt_x.Text
            End If
        End If
        If txt_ymax.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "ymax=" & txt_ymax.Text
            Else
                myCommand &= ", ymax=" & txt_ymax.Text
            End If
        End If
        If txt_ymin.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "ymin=" & txt_ymin.Text
            Else
                myCommand &= ", ymin=" & txt_ymin.Text
            End If
        End If
        If txt_alpha.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "alpha=" & txt_alpha.Text
            Else
                myCommand &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "colour=" & txt_colour.Text
            Else
                myCommand &= ", colour=" & txt_colour.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "linetype=" & txt_linetype.Text
            Else
                myCommand &= ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "size=" & txt_size.Text
            Else
                myCommand &= ", size=" & txt_size.Text
            End If
        End If
        If txt_width.Text <> "" Then
            If myCommand.Length = 1 Then
                myCommand &= "width=" & txt_width.Text
            Else
                myCommand &= ", width=" & txt_width.Text
            End If
        End If
        ' With every field empty the result is "()". With only data=df and ymin=lo filled it is
        ' "(data=df, ymin=lo)".
        ReturnCode = myCommand & ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
