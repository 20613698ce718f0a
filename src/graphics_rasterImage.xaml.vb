' Builds a rasterImage argument string from text boxes and one combo box, using the same
' apply/cancel contract as the other dialog. ReturnCode holds the text and IsApply is True only
' after Button2 or Return. The image and four coordinates are written unnamed in the order image,
' xleft, ybottom, xright, ytop, and angle and interpolate are written as named arguments. Escape
' and Button1 close the window without changing either field. F1 opens the graphics rasterImage
' help.
Imports WPFExtensions

Public Class graphics_rasterImage
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            'Cancel Input
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Return Then
            'Apply Input
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            'HELP
            Dim f As MainWindow = System.Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "rasterImage")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Set Windows Height
        If FirstLoad Then
            ' The height is capped at 500 once, on the first load, and the window then stops
            ' sizing to its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim tmp As String = "("
        ' A blank positional field is dropped rather than left as an empty slot, so later values
        ' move into its position. For example, a blank image with xleft "0" starts the string
        ' "(0".
        If txt_image.Text <> "" Then If tmp.Length = 1 Then tmp &= txt_image.Text Else tmp &= ", " & txt_image.Text
        If txt_xleft.Text <> "" Then If tmp.Length = 1 Then tmp &= txt_xleft.Text Else tmp &= ", " & txt_xleft.Text
        If txt_ybottom.Text <> "" Then If tmp.Length = 1 Then tmp &= txt_ybottom.Text Else tmp &= ", " & txt_ybottom.Text
        If txt_xright.Text <> "" Then If tmp.Length = 1 Then tmp &= txt_xright.Text Else tmp &= ", " & txt_xright.Text
        If txt_ytop.Text <> "" Then If tmp.Length = 1 Then tmp &= txt_ytop.Text Else tmp &= ", " & txt_ytop.Text
        ' angle is named, so its position in the list does not matter.
        If txt_angle.Text <> "" Then If tmp.Length = 1 Then tmp &= "angle=" & txt_angle.Text Else tmp &= ", angle=" & txt_angle.Text

        ' Index 0 leaves interpolate out, index 1 writes FALSE and index 2 writes TRUE.
        If cb_interpolate.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_interpolate.SelectedIndex = 1 Then tmp &= "interpolate=FALSE"
                If cb_interpolate.SelectedIndex = 2 Then tmp &= "interpolate=TRUE"
            Else
                If cb_interpolate.SelectedIndex = 1 Then tmp &= ", interpolate=FALSE"
                If cb_interpolate.SelectedIndex = 2 Then tmp &= ", interpolate=TRUE"
            End If
        End If

        ' The closing parenthesis is added here, so empty input yields "()".
        Me.ReturnCode = tmp & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
