' Collects optional arguments for the lattice function panel.smoothScatter in a dialog and turns
' them into an R argument list such as "(x=a, nbin=64)". Each non-empty text box adds name=value,
' and the raster combo box adds FALSE or TRUE. Pressing Enter or Button2 builds the string, and
' Escape or Button1 closes the dialog without applying. F1 opens help through the main window.
' After the dialog closes, the caller reads IsApply and ReturnCode.
Imports System.Windows

Public Class lattice_panel_smoothScatter

    ''' <summary>
    ''' Stays False unless Button2_Click runs, so a caller can tell whether the dialog was
    ''' cancelled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds "()" when every field was left empty, because only the brackets are written.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height cap in my_Loaded apply only on the first Loaded event, so later loads keep
    ''' any size the user set.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Enter reuses the Apply handler. The handler ignores its arguments, so Nothing is
            ' passed.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.smoothScatter")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Tall content would stretch the window past 500. Sizing is switched to manual so that
            ' the fixed Height of 500 holds.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button2.Click
        ' s starts as "(", so a length of 1 means nothing has been added yet. Each field checks
        ' this to decide whether to prefix ", ".
        Dim s As String = "("
        If txt_x.Text <> "" Then
            ' Text is inserted verbatim with no quoting or checking, so R string values such as a
            ' colour name must be typed with their own quotes.
            If s.Length = 1 Then s &= "x=" & txt_x.Text Else s &= ", x=" & txt_x.Text
        End If
        If txt_y.Text <> "" Then
            If s.Length = 1 Then s &= "y=" & txt_y.Text Else s &= ", y=" & txt_y.Text
        End If
        If txt_nbin.Text <> "" Then
            If s.Length = 1 Then s &= "nbin=" & txt_nbin.Text Else s &= ", nbin=" & txt_nbin.Text
        End If
        If txt_cuts.Text <> "" Then
            If s.Length = 1 Then s &= "cuts=" & txt_cuts.Text Else s &= ", cuts=" & txt_cuts.Text
        End If
        If txt_bandwidth.Text <> "" Then
            If s.Length = 1 Then s &= "bandwidth=" & txt_bandwidth.Text Else s &= ", bandwidth=" & txt_bandwidth.Text
        End If
        If txt_colramp.Text <> "" Then
            If s.Length = 1 Then s &= "colramp=" & txt_colramp.Text Else s &= ", colramp=" & txt_colramp.Text
        End If
        If txt_nrpoints.Text <> "" Then
            If s.Length = 1 Then s &= "nrpoints=" & txt_nrpoints.Text Else s &= ", nrpoints=" & txt_nrpoints.Text
        End If
        If txt_transformation.Text <> "" Then
            If s.Length = 1 Then s &= "transformation=" & txt_transformation.Text Else s &= ", transformation=" & txt_transformation.Text
        End If
        If txt_pch.Text <> "" Then
            If s.Length = 1 Then s &= "pch=" & txt_pch.Text Else s &= ", pch=" & txt_pch.Text
        End If
        If txt_cex.Text <> "" Then
            If s.Length = 1 Then s &= "cex=" & txt_cex.Text Else s &= ", cex=" & txt_cex.Text
        End If
        If txt_col.Text <> "" Then
            If s.Length = 1 Then s &= "col=" & txt_col.Text Else s &= ", col=" & txt_col.Text
        End If
        If txt_range_x.Text <> "" Then
            If s.Length = 1 Then s &= "range.x=" & txt_range_x.Text Else s &= ", range.x=" & txt_range_x.Text
        End If
        ' Index 0 leaves the argument out, index 1 writes FALSE and index 2 writes TRUE. For
        ' example, index 2 with x=a already present appends ", raster=TRUE".
        If cb_raster.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_raster.SelectedIndex = 1 Then s &= "raster=FALSE"
                If cb_raster.SelectedIndex = 2 Then s &= "raster=TRUE"
            Else
                If cb_raster.SelectedIndex = 1 Then s &= ", raster=FALSE"
                If cb_raster.SelectedIndex = 2 Then s &= ", raster=TRUE"
            End If
        End If
        If txt_subscripts.Text <> "" Then
            If s.Length = 1 Then s &= "subscripts=" & txt_subscripts.Text Else s &= ", subscripts=" & txt_subscripts.Text
        End If
        If txt_identifier.Text <> "" Then
            If s.Length = 1 Then s &= "identifier=" & txt_identifier.Text Else s &= ", identifier=" & txt_identifier.Text
        End If

        ' IsApply is set before Close, so the caller finds the result once the dialog returns.
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()

    End Sub
End Class
