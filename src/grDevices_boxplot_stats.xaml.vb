' Builds the argument list for R's grDevices boxplot.stats from the dialog's fields and returns it
' through ReturnCode, setting IsApply when the user applies. Key handling, the one-time height cap
' and the close buttons follow the same pattern as the other argument dialogs, with F1 opening the
' boxplot.stats help page. Empty fields and combo index 0 leave an argument out so R falls back to
' its default.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_boxplot_stats
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "boxplot.stats")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then Me.SizeToContent = Windows.SizeToContent.Manual : Me.Height = 500
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' A length of 1 means only "(" is present, which is how each block decides whether it
        ' needs a leading comma.
        Dim from_args As String = "("

        ' x is the first argument, so it never needs a comma; its text goes in exactly as typed.
        If txt_x.Text <> "" Then from_args = from_args & "x=" & txt_x.Text
        If txt_coef.Text <> "" Then
            If from_args.Length = 1 Then
                from_args = from_args & "coef=" & txt_coef.Text
            Else
                from_args = from_args & ", coef=" & txt_coef.Text
            End If
        End If


        ' Index 1 gives FALSE and index 2 gives TRUE; the same mapping is used for do.out below.
        If cb_do_conf.SelectedIndex > 0 Then
            If from_args.Length = 1 Then
                If cb_do_conf.SelectedIndex = 1 Then from_args = from_args & "do.conf=FALSE"
                If cb_do_conf.SelectedIndex = 2 Then from_args = from_args & "do.conf=TRUE"
            Else
                If cb_do_conf.SelectedIndex = 1 Then from_args = from_args & ", do.conf=FALSE"
                If cb_do_conf.SelectedIndex = 2 Then from_args = from_args & ", do.conf=TRUE"
            End If
        End If

        If cb_do_out.SelectedIndex > 0 Then
            If from_args.Length = 1 Then
                If cb_do_out.SelectedIndex = 1 Then from_args = from_args & "do.out=FALSE"
                If cb_do_out.SelectedIndex = 2 Then from_args = from_args & "do.out=TRUE"
            Else
                If cb_do_out.SelectedIndex = 1 Then from_args = from_args & ", do.out=FALSE"
                If cb_do_out.SelectedIndex = 2 Then from_args = from_args & ", do.out=TRUE"
            End If
        End If


        ' For example, x "y" with do.out set to FALSE gives "(x=y, do.out=FALSE)".
        ReturnCode = from_args & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
