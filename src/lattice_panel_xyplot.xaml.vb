' Dialog window that collects arguments for lattice's panel.xyplot and turns them into an R
' argument-list string. Pressing Button2 or Enter builds the string into ReturnCode, sets IsApply
' and closes the window, so the caller reads both fields once the window has closed. Escape and
' Button1 close the window without setting either field. F1 asks the main window's R help object
' for the panel.xyplot page. On first load the window's height is capped at 500.
Imports System.Windows
Imports System.Windows.Controls

Partial Public Class lattice_panel_xyplot
    Inherits Window
    ''' <summary>
    ''' Stays False unless Button2_Click runs to its end, so the caller can tell an apply from a
    ''' cancel or an Escape.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, for example "(x=a, pch=16)". It is empty until the
    ''' dialog is applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap to the first Loaded event, so later Loaded events leave the height as
    ''' it is.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter reuses the apply handler. Passing Nothing works because that handler never
            ' reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' The main window is cast to MainWindow to reach its myRHelp member, which is then
            ' asked for help on panel.xyplot in the lattice package.
            Dim f As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.xyplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        'The ActualHeight property must be used here, as Height will be NAN when Sizetocontent = true
        If FirstLoad = True Then
            ' A window taller than 500 is switched to manual sizing and given a fixed height of
            ' 500. A shorter window keeps sizing to its content.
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

    ''' <summary>
    ''' Each field is added as name=value when its text box is non-empty or its combo box is past
    ''' index 0. The test s.Length = 1 means only "(" has been written so far, so no leading comma
    ''' is added. Values are inserted exactly as typed, without quoting, so each must already be a
    ''' valid R expression. For example, y typed as v and col typed as "red" give (y=v, col="red").
    ''' With every field empty the result is "()". Arguments always appear in the order of the
    ''' blocks below.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim s As String = "("
        If txt_x.Text <> "" Then
            If s.Length = 1 Then
                s &= "x=" & txt_x.Text
            Else
                s &= ", x=" & txt_x.Text
            End If
        End If
        If txt_y.Text <> "" Then
            If s.Length = 1 Then
                s &= "y=" & txt_y.Text
            Else
                s &= ", y=" & txt_y.Text
            End If
        End If
        If txt_type.Text <> "" Then
            If s.Length = 1 Then
                s &= "type=" & txt_type.Text
            Else
                s &= ", type=" & txt_type.Text
            End If
        End If
        If txt_groups.Text <> "" Then
            If s.Length = 1 Then
                s &= "groups=" & txt_groups.Text
            Else
                s &= ", groups=" & txt_groups.Text
            End If
        End If
        If txt_pch.Text <> "" Then
            If s.Length = 1 Then
                s &= "pch=" & txt_pch.Text
            Else
                s &= ", pch=" & txt_pch.Text
            End If
        End If
        If txt_col.Text <> "" Then
            If s.Length = 1 Then
                s &= "col=" & txt_col.Text
            Else
                s &= ", col=" & txt_col.Text
            End If
        End If
        If txt_col_line.Text <> "" Then
            If s.Length = 1 Then
                s &= "col.line=" & txt_col_line.Text
            Else
                s &= ", col.line=" & txt_col_line.Text
            End If
        End If
        If txt_col_symbol.Text <> "" Then
            If s.Length = 1 Then
                s &= "col.symbol=" & txt_col_symbol.Text
            Else
                s &= ", col.symbol=" & txt_col_symbol.Text
            End If
        End If
        If txt_font.Text <> "" Then
            If s.Length = 1 Then
                s &= "font=" & txt_font.Text
            Else
                s &= ", font=" & txt_font.Text
            End If
        End If
        If txt_fontfamily.Text <> "" Then
            If s.Length = 1 Then
                s &= "fontfamily=" & txt_fontfamily.Text
            Else
                s &= ", fontfamily=" & txt_fontfamily.Text
            End If
        End If
        If txt_fontface.Text <> "" Then
            If s.Length = 1 Then
                s &= "fontface=" & txt_fontface.Text
            Else
                s &= ", fontface=" & txt_fontface.Text
            End If
        End If
        If txt_lty.Text <> "" Then
            If s.Length = 1 Then
                s &= "lty=" & txt_lty.Text
            Else
                s &= ", lty=" & txt_lty.Text
            End If
        End If
        If txt_cex.Text <> "" Then
            If s.Length = 1 Then
                s &= "cex=" & txt_cex.Text
            Else
                s &= ", cex=" & txt_cex.Text
            End If
        End If
        If txt_fill.Text <> "" Then
            If s.Length = 1 Then
                s &= "fill=" & txt_fill.Text
            Else
                s &= ", fill=" & txt_fill.Text
            End If
        End If
        If txt_lwd.Text <> "" Then
            If s.Length = 1 Then
                s &= "lwd=" & txt_lwd.Text
            Else
                s &= ", lwd=" & txt_lwd.Text
            End If
        End If
        ' Index 0 means the argument is left out, index 1 writes FALSE and index 2 writes TRUE. A
        ' combo box with no selection has index -1, so it is skipped as well.
        If cb_horizontal.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then s &= "horizontal=FALSE"
                If cb_horizontal.SelectedIndex = 2 Then s &= "horizontal=TRUE"
            Else
                If cb_horizontal.SelectedIndex = 1 Then s &= ", horizontal=FALSE"
                If cb_horizontal.SelectedIndex = 2 Then s &= ", horizontal=TRUE"
            End If
        End If
        If txt_grid.Text <> "" Then
            If s.Length = 1 Then
                s &= "grid=" & txt_grid.Text
            Else
                s &= ", grid=" & txt_grid.Text
            End If
        End If
        If txt_abline.Text <> "" Then
            If s.Length = 1 Then
                s &= "abline=" & txt_abline.Text
            Else
                s &= ", abline=" & txt_abline.Text
            End If
        End If
        ' Uses the same index-to-value rule as horizontal. A third item or later in this combo box
        ' would add nothing to the string.
        If cb_jitter_x.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_jitter_x.SelectedIndex = 1 Then s &= "jitter.x=FALSE"
                If cb_jitter_x.SelectedIndex = 2 Then s &= "jitter.x=TRUE"
            Else
                If cb_jitter_x.SelectedIndex = 1 Then s &= ", jitter.x=FALSE"
                If cb_jitter_x.SelectedIndex = 2 Then s &= ", jitter.x=TRUE"
            End If
        End If
        If cb_jitter_y.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_jitter_y.SelectedIndex = 1 Then s &= "jitter.y=FALSE"
                If cb_jitter_y.SelectedIndex = 2 Then s &= "jitter.y=TRUE"
            Else
                If cb_jitter_y.SelectedIndex = 1 Then s &= ", jitter.y=FALSE"
                If cb_jitter_y.SelectedIndex = 2 Then s &= ", jitter.y=TRUE"
            End If
        End If
        If txt_factor.Text <> "" Then
            If s.Length = 1 Then
                s &= "factor=" & txt_factor.Text
            Else
                s &= ", factor=" & txt_factor.Text
            End If
        End If

        If txt_amount.Text <> "" Then
            If s.Length = 1 Then
                s &= "amount=" & txt_amount.Text
            Else
                s &= ", amount=" & txt_amount.Text
            End If
        End If

        If txt_identifier.Text <> "" Then
            If s.Length = 1 Then
                s &= "identifier=" & txt_identifier.Text
            Else
                s &= ", identifier=" & txt_identifier.Text
            End If
        End If

        ' The closing parenthesis completes the list. IsApply is set before Close, so code that
        ' runs when the window closes already sees the applied state.
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
