' A modal form that builds the argument list for R's coordinate conversion call from one free-text
' value and two unit choices. Button2_Click, or the Enter key, writes the typed value first and
' then the chosen from and to units as quoted strings. It stores the parenthesised result in
' ReturnCode, sets IsApply and closes the window. Escape and Button1 close the window without
' changing either field.
Imports System.Windows
Imports System.Windows.Input
Imports FasterR.WPFMessageBoxTest
Imports Microsoft.Win32

Class graphics_convertXY

    ' ############## '
    ' # Attributes # '
    ' ############## '
    Public IsApply As Boolean = False
    ''' <summary>
    ''' ReturnCode is filled only by Button2_Click, which is also the only place that sets IsApply
    ''' to True.
    ''' </summary>
    Public ReturnCode As String = ""

    ' ########## '
    ' # Loaded # '
    ' ########## '
    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Enter takes the same path as Button2, and its Nothing arguments are never read. F1 opens
    ''' help for the grconvertX topic of the graphics package.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "grconvertX")
        End If
    End Sub
    ''' <summary>
    ''' This caps the first-shown height at 500 by switching to manual sizing. A window that is
    ''' already 500 or shorter is left as it is.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ' ########################## '
    ' # Bottom Ribbon Controls # '
    ' ########################## '
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' txt_xy is written first as an unnamed positional argument, exactly as typed. For
        ' example, "c(1,2)" with from index 4 and to index 1 gives "(c(1,2), from="ndc",
        ' to="user")".
        Dim cmd As String = "("
        If txt_xy.Text <> "" Then : cmd &= txt_xy.Text : End If
        ' Chr(34) is the double-quote character, so each unit becomes an R string. Indexes 1 to 7
        ' map in order to user, inches, device, ndc, nfc, npc and nic. Index 0, no selection, or
        ' any other index adds nothing. If xy was empty, from becomes the first argument and gets
        ' no leading comma.
        If cb_from.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_from.SelectedIndex = 1 Then : cmd &= "from=" & Chr(34) & "user" & Chr(34)
                ElseIf cb_from.SelectedIndex = 2 Then : cmd &= "from=" & Chr(34) & "inches" & Chr(34)
                ElseIf cb_from.SelectedIndex = 3 Then : cmd &= "from=" & Chr(34) & "device" & Chr(34)
                ElseIf cb_from.SelectedIndex = 4 Then : cmd &= "from=" & Chr(34) & "ndc" & Chr(34)
                ElseIf cb_from.SelectedIndex = 5 Then : cmd &= "from=" & Chr(34) & "nfc" & Chr(34)
                ElseIf cb_from.SelectedIndex = 6 Then : cmd &= "from=" & Chr(34) & "npc" & Chr(34)
                ElseIf cb_from.SelectedIndex = 7 Then : cmd &= "from=" & Chr(34) & "nic" & Chr(34) : End If
            Else
                If cb_from.SelectedIndex = 1 Then : cmd &= ", from=" & Chr(34) & "user" & Chr(34)
                ElseIf cb_from.SelectedIndex = 2 Then : cmd &= ", from=" & Chr(34) & "inches" & Chr(34)
                ElseIf cb_from.SelectedIndex = 3 Then : cmd &= ", from=" & Chr(34) & "device" & Chr(34)
                ElseIf cb_from.SelectedIndex = 4 Then : cmd &= ", from=" & Chr(34) & "ndc" & Chr(34)
                ElseIf cb_from.SelectedIndex = 5 Then : cmd &= ", from=" & Chr(34) & "nfc" & Chr(34)
                ElseIf cb_from.SelectedIndex = 6 Then : cmd &= ", from=" & Chr(34) & "npc" & Chr(34)
                ElseIf cb_from.SelectedIndex = 7 Then : cmd &= ", from=" & Chr(34) & "nic" & Chr(34) : End If
            End If
        End If
        ' The length test is repeated here because both earlier parts may have added nothing. With
        ' only to index 3 chosen, the result is "(to="device")".
        If cb_to.SelectedIndex > 0 Then
            If cmd.Length = 1 Then
                If cb_to.SelectedIndex = 1 Then : cmd &= "to=" & Chr(34) & "user" & Chr(34)
                ElseIf cb_to.SelectedIndex = 2 Then : cmd &= "to=" & Chr(34) & "inches" & Chr(34)
                ElseIf cb_to.SelectedIndex = 3 Then : cmd &= "to=" & Chr(34) & "device" & Chr(34)
                ElseIf cb_to.SelectedIndex = 4 Then : cmd &= "to=" & Chr(34) & "ndc" & Chr(34)
                ElseIf cb_to.SelectedIndex = 5 Then : cmd &= "to=" & Chr(34) & "nfc" & Chr(34)
                ElseIf cb_to.SelectedIndex = 6 Then : cmd &= "to=" & Chr(34) & "npc" & Chr(34)
                ElseIf cb_to.SelectedIndex = 7 Then : cmd &= "to=" & Chr(34) & "nic" & Chr(34) : End If
            Else
                If cb_to.SelectedIndex = 1 Then : cmd &= ", to=" & Chr(34) & "user" & Chr(34)
                ElseIf cb_to.SelectedIndex = 2 Then : cmd &= ", to=" & Chr(34) & "inches" & Chr(34)
                ElseIf cb_to.SelectedIndex = 3 Then : cmd &= ", to=" & Chr(34) & "device" & Chr(34)
                ElseIf cb_to.SelectedIndex = 4 Then : cmd &= ", to=" & Chr(34) & "ndc" & Chr(34)
                ElseIf cb_to.SelectedIndex = 5 Then : cmd &= ", to=" & Chr(34) & "nfc" & Chr(34)
                ElseIf cb_to.SelectedIndex = 6 Then : cmd &= ", to=" & Chr(34) & "npc" & Chr(34)
                ElseIf cb_to.SelectedIndex = 7 Then : cmd &= ", to=" & Chr(34) & "nic" & Chr(34) : End If
            End If
        End If
        ' IsApply is set before Close, so it is already True when the window closes.
        Me.ReturnCode = cmd & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
