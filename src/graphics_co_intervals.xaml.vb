' Dialog that builds the argument string for the R co.intervals function from the x, number and
' overlap fields. Button2 or Enter stores the string in ReturnCode, sets IsApply and closes;
' Escape or Button1 closes without applying, and F1 opens the co.intervals help page through the
' main window.
Imports FasterR.MainWindow

Public Class graphics_co_intervals

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Call Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim mainForm As MainWindow = Application.Current.MainWindow
            mainForm.myRHelp.GetFunctionHelpOut("graphics", "co.intervals")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles MyBase.Loaded
        If FirstLoad = True Then
            ' The height is capped at 500 only on the first load, with SizeToContent set to Manual
            ' first so the fixed height holds.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Button2.Click
        ' Length = 1 means nothing has been appended yet, so the first named argument gets no
        ' comma; x is positional and never named.
        Dim tmp As String = "("
        If txt_x.Text <> "" Then
            tmp += txt_x.Text 'Vector/Factors
        End If

        If txt_number.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "number=" & txt_number.Text
            Else
                tmp += ", number=" & txt_number.Text
            End If
        End If

        If txt_overlap.Text <> "" Then
            If tmp.Length = 1 Then
                tmp += "overlap=" & txt_overlap.Text
            Else
                tmp += ", overlap=" & txt_overlap.Text
            End If
        End If

        ' Example: x "v" and overlap "0.2" give "(v, overlap=0.2)"; all fields empty give "()".
        Me.ReturnCode = tmp & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
