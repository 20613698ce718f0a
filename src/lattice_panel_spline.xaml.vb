' Collects optional arguments for the lattice function panel.spline and builds the same kind of
' bracketed, comma-separated R argument string. The key handling, the first-load height cap and
' the close and apply buttons work as in the smoothScatter dialog. The two combo boxes, horizontal
' and keep.data, each map to an R logical. Fields are appended in a fixed order no matter which
' order the user filled them in.
Imports System.Windows

Public Class lattice_panel_spline

    ''' <summary>
    ''' Becomes True only through Button2_Click. Escape and Button1 leave it False.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Cleared after the first Loaded event so that the 500 height limit is applied only once.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            ' Shows help for panel.spline in the lattice package through the main window's help
            ' helper.
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.spline")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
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
        ' A length of 1 means no argument has been written yet. For example, if only lty is filled
        ' in, s becomes "(lty=2" with no leading comma.
        Dim s As String = "("
        If txt_x.Text <> "" Then
            If s.Length = 1 Then s &= "x=" & txt_x.Text Else s &= ", x=" & txt_x.Text
        End If
        If txt_y.Text <> "" Then
            If s.Length = 1 Then s &= "y=" & txt_y.Text Else s &= ", y=" & txt_y.Text
        End If
        If txt_npoints.Text <> "" Then
            If s.Length = 1 Then s &= "npoints=" & txt_npoints.Text Else s &= ", npoints=" & txt_npoints.Text
        End If
        If txt_lwd.Text <> "" Then
            If s.Length = 1 Then s &= "lwd=" & txt_lwd.Text Else s &= ", lwd=" & txt_lwd.Text
        End If
        If txt_lty.Text <> "" Then
            If s.Length = 1 Then s &= "lty=" & txt_lty.Text Else s &= ", lty=" & txt_lty.Text
        End If
        If txt_col.Text <> "" Then
            If s.Length = 1 Then s &= "col=" & txt_col.Text Else s &= ", col=" & txt_col.Text
        End If
        If txt_col_line.Text <> "" Then
            If s.Length = 1 Then s &= "col.line=" & txt_col_line.Text Else s &= ", col.line=" & txt_col_line.Text
        End If
        If txt_type.Text <> "" Then
            If s.Length = 1 Then s &= "type=" & txt_type.Text Else s &= ", type=" & txt_type.Text
        End If
        ' Index 0 means the default, and no argument is added. Index 1 adds FALSE and index 2 adds
        ' TRUE. Any other index adds nothing.
        If cb_horizontal.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_horizontal.SelectedIndex = 1 Then s &= "horizontal=FALSE"
                If cb_horizontal.SelectedIndex = 2 Then s &= "horizontal=TRUE"
            Else
                If cb_horizontal.SelectedIndex = 1 Then s &= ", horizontal=FALSE"
                If cb_horizontal.SelectedIndex = 2 Then s &= ", horizontal=TRUE"
            End If
        End If
        ' Follows the same index-to-logical rule as horizontal. For example, index 1 with nothing
        ' else set gives "(keep.data=FALSE".
        If cb_keep_data.SelectedIndex > 0 Then
            If s.Length = 1 Then
                If cb_keep_data.SelectedIndex = 1 Then s &= "keep.data=FALSE"
                If cb_keep_data.SelectedIndex = 2 Then s &= "keep.data=TRUE"
            Else
                If cb_keep_data.SelectedIndex = 1 Then s &= ", keep.data=FALSE"
                If cb_keep_data.SelectedIndex = 2 Then s &= ", keep.data=TRUE"
            End If
        End If
        If txt_identifier.Text <> "" Then
            If s.Length = 1 Then s &= "identifier=" & txt_identifier.Text Else s &= ", identifier=" & txt_identifier.Text
        End If

        ' The closing bracket is added even when s is still "(", so an empty form yields "()".
        ReturnCode = s & ")"
        IsApply = True
        Me.Close()

    End Sub
End Class
