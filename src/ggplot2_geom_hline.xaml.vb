' Dialog that builds the argument list of a ggplot2 geom_hline call from its form fields. Apply,
' or Enter, adds each filled field in a fixed order to a bracketed string, stores it in
' ReturnCode, sets IsApply and closes the window. Cancel or Escape closes the window without
' touching either field. Besides the text and stat/position choices, a three-way show_guide list
' can add an R logical. The height is capped on first load, and F1 opens R help for geom_hline.
Imports System
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Media.Animation

Public Class ggplot2_geom_hline

    ''' <summary>
    ''' Stays False unless the apply handler finishes, which lets the opener ignore ReturnCode after
    ''' a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Result such as "(yintercept=5, colour=\"blue\")". It stays empty until apply runs.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Cleared after the first Loaded event, so later Loaded events cannot cap the height again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If (FirstLoad = True) Then
            ' A window sized to content that came out taller than 500 units is fixed at 500 under
            ' manual sizing.
            If (ActualHeight > 500) Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        If (e.Key = Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Key.Enter) Then
            ' Enter goes down the same apply path as the button, including closing the window.
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Key.F1) Then
            Dim mf As MainWindow = Application.Current.MainWindow
            mf.myRHelp.GetFunctionHelpOut("ggplot2", "geom_hline")

        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()

    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        Dim sCode As String
        Dim item As ComboBoxItem
        ' Each argument checks whether the string is still just "(" (length 1). If it is, the
        ' argument goes in bare; if not, it gets a ", " prefix. This keeps a comma from appearing
        ' right after the bracket, whichever fields are left blank.
        sCode = "("

        If (txt_mapping.Text <> "") Then
            sCode &= "mapping=" & txt_mapping.Text
        End If

        If (txt_data.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "data=" & txt_data.Text
            Else
                sCode &= ", data=" & txt_data.Text
            End If
        End If

        ' The first list entry means "not set". Other entries are written as quoted strings, for
        ' example position="identity".
        If (cb_stat.SelectedIndex > 0) Then
            item = cb_stat.SelectedItem
            If (sCode.Length = 1) Then
                If (cb_stat.SelectedIndex > 0) Then
                    sCode &= "stat=""" & item.Content.ToString() & """"
                End If
            Else
                If (cb_stat.SelectedIndex > 0) Then
                    sCode &= ", stat=""" & item.Content.ToString() & """"
                End If
            End If
        End If

        If (cb_position.SelectedIndex > 0) Then
            item = cb_position.SelectedItem
            If (sCode.Length = 1) Then
                If (cb_position.SelectedIndex > 0) Then
                    sCode &= "position=""" & item.Content.ToString() & """"
                End If
            Else
                If (cb_position.SelectedIndex > 0) Then
                    sCode &= ", position=""" & item.Content.ToString() & """"
                End If
            End If
        End If

        ' show_guide: index 0 leaves the argument out, index 1 writes show_guide=FALSE and index 2
        ' writes show_guide=TRUE, as bare R logicals rather than quoted text. An index above 2
        ' passes this test but adds nothing.
        If (cb_show_guide.SelectedIndex > 0) Then
            If (sCode.Length = 1) Then
                If (cb_show_guide.SelectedIndex = 1) Then
                    sCode &= ("show_guide=FALSE")
                ElseIf (cb_show_guide.SelectedIndex = 2) Then
                    sCode &= ("show_guide=TRUE")

                End If
            Else
                If (cb_show_guide.SelectedIndex = 1) Then
                    sCode &= (", show_guide=FALSE")
                ElseIf (cb_show_guide.SelectedIndex = 2) Then
                    sCode &= (", show_guide=TRUE")

                End If
            End If
        End If

        ' The intercept is inserted as typed, so an R expression works. For example, "c(10, 20)"
        ' gives yintercept=c(10, 20).
        If (txt_yintercept.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "yintercept=" & txt_yintercept.Text
            Else
                sCode &= ", yintercept=" & txt_yintercept.Text
            End If
        End If

        If (txt_alpha.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "alpha=" & txt_alpha.Text
            Else
                sCode &= ", alpha=" & txt_alpha.Text
            End If
        End If

        If (txt_colour.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "colour=" & txt_colour.Text
            Else
                sCode &= ", colour=" & txt_colour.Text
            End If
        End If

        If (txt_linetype.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "linetype=" & txt_linetype.Text
            Else
                sCode &= ", linetype=" & txt_linetype.Text
            End If
        End If

        If (txt_size.Text <> "") Then
            If (sCode.Length = 1) Then
                sCode &= "size=" & txt_size.Text
            Else
                sCode &= ", size=" & txt_size.Text
            End If
        End If

        ' The closing bracket is added last. If nothing was filled in, the result is "()".
        ReturnCode = sCode & ")"

        IsApply = True
        Me.Close()

    End Sub

End Class
