' Collects optional arguments for R's grDevices hcl function in a dialog and turns them into an
' argument list string. Filled text boxes and the fixup choice are joined in a fixed order into
' ReturnCode. isApply is set only when the list is built through OK or Enter, while Escape and
' Button1 close without setting either. F1 asks the main window's help object for the hcl page.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_hcl
    Public isApply As Boolean = False
    Public ReturnCode As String
    ''' <summary>
    ''' Limits the height check to the first Loaded event only.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter OrElse e.Key = Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "hcl")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Windows taller than 500 are capped. SizeToContent must be switched to Manual first,
            ' or WPF would keep sizing the window to its content and ignore the new Height.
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

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim RCodeStr As String = "("
        
        If txt_h.Text <> "" Then
            RCodeStr &= "h=" & txt_h.Text
        End If
        
        If txt_c.Text <> "" Then
            ' A length of 1 means only the opening parenthesis is there, so no comma is needed.
            ' For example, with h blank and c=35 the string becomes "(c=35".
            If RCodeStr.Length = 1 Then
                RCodeStr &= "c=" & txt_c.Text
            Else
                RCodeStr &= ", c=" & txt_c.Text
            End If
        End If
        
        If txt_l.Text <> "" Then
            If RCodeStr.Length = 1 Then
                RCodeStr &= "l=" & txt_l.Text
            Else
                RCodeStr &= ", l=" & txt_l.Text
            End If
        End If
        
        
        If txt_alpha.Text <> "" Then
            If RCodeStr.Length = 1 Then
                RCodeStr &= "alpha=" & txt_alpha.Text
            Else
                RCodeStr &= ", alpha=" & txt_alpha.Text
            End If
        End If
        
        ' Index 0 leaves fixup out of the call, and indexes 1 and 2 write FALSE and TRUE.
        If cb_fixUp.SelectedIndex > 0 Then
            If RCodeStr.Length = 1 Then
                If cb_fixUp.SelectedIndex = 1 Then
                    RCodeStr &= "fixup=FALSE"
                ElseIf cb_fixUp.SelectedIndex = 2 Then
                    RCodeStr &= "fixup=TRUE"
                End If
            Else
                If cb_fixUp.SelectedIndex = 1 Then
                    RCodeStr &= ", fixup=FALSE"
                ElseIf cb_fixUp.SelectedIndex = 2 Then
                    RCodeStr &= ", fixup=TRUE"
                End If
            End If
        End If
        
        Me.ReturnCode = RCodeStr & ")"
        Me.isApply = True
        Me.Close()
    End Sub
End Class
