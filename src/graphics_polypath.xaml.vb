' Collects polypath arguments from text boxes and two combo boxes and builds a parenthesized
' argument string in ReturnCode. IsApply becomes True only when the user applies, so the caller
' reads both fields after the window closes. Escape or Button1 close the window without touching
' them, leaving IsApply False and ReturnCode empty. Return reuses Button2's handler, and F1 asks
' the main window's help object for the graphics polypath page.
Imports WPFExtensions


Public Class graphics_polypath
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run on the first Loaded event only.
    ''' </summary>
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
            f.myRHelp.GetFunctionHelpOut("graphics", "polypath")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        'Set Windows Height
        If FirstLoad Then
            ' Windows taller than 500 stop sizing to content and are fixed at 500, while shorter
            ' ones keep their automatic size.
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
        ' A tmp length of 1 means only "(" is present, so the first argument gets no leading
        ' comma. x is written unnamed and empty fields are skipped. For example, x "1:3" and col
        ' "red" give "(1:3, col=red)", and all-empty input gives "()".
        Dim tmp As String = "("
        If txt_x.Text <> "" Then tmp &= txt_x.Text
        ' In this single-line form the Else binds to the inner If, so nothing is appended when
        ' txt_y is empty.
        If txt_y.Text <> "" Then If tmp.Length = 1 Then tmp &= "y=" & txt_y.Text Else tmp &= ", y=" & txt_y.Text
        If txt_border.Text <> "" Then If tmp.Length = 1 Then tmp &= "border=" & txt_border.Text Else tmp &= ", border=" & txt_border.Text
        If txt_col.Text <> "" Then If tmp.Length = 1 Then tmp &= "col=" & txt_col.Text Else tmp &= ", col=" & txt_col.Text

        ' Index 0 means no choice, and index n writes lty=n-1, so index 3 writes lty=2.
        If cb_lty.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_lty.SelectedIndex = 1 Then tmp &= "lty=" & 0
                If cb_lty.SelectedIndex = 2 Then tmp &= "lty=" & 1
                If cb_lty.SelectedIndex = 3 Then tmp &= "lty=" & 2
                If cb_lty.SelectedIndex = 4 Then tmp &= "lty=" & 3
                If cb_lty.SelectedIndex = 5 Then tmp &= "lty=" & 4
                If cb_lty.SelectedIndex = 6 Then tmp &= "lty=" & 5
                If cb_lty.SelectedIndex = 7 Then tmp &= "lty=" & 6
            Else
                If cb_lty.SelectedIndex = 1 Then tmp &= ", lty=" & 0
                If cb_lty.SelectedIndex = 2 Then tmp &= ", lty=" & 1
                If cb_lty.SelectedIndex = 3 Then tmp &= ", lty=" & 2
                If cb_lty.SelectedIndex = 4 Then tmp &= ", lty=" & 3
                If cb_lty.SelectedIndex = 5 Then tmp &= ", lty=" & 4
                If cb_lty.SelectedIndex = 6 Then tmp &= ", lty=" & 5
                If cb_lty.SelectedIndex = 7 Then tmp &= ", lty=" & 6
            End If
        End If
        If cb_rule.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                ' The rule value is wrapped in quote characters, so index 1 writes rule="winding".
                If cb_rule.SelectedIndex = 1 Then tmp &= "rule=" & Chr(34) & "winding" & Chr(34)
                If cb_rule.SelectedIndex = 2 Then tmp &= "rule=" & Chr(34) & "evenodd" & Chr(34)
            Else
                If cb_rule.SelectedIndex = 1 Then tmp &= ", rule=" & Chr(34) & "winding" & Chr(34)
                If cb_rule.SelectedIndex = 2 Then tmp &= ", rule=" & Chr(34) & "evenodd" & Chr(34)
            End If
        End If

        ' ReturnCode and IsApply are set before Close, so the caller sees both once the window has
        ' closed.
        Me.ReturnCode = tmp & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
