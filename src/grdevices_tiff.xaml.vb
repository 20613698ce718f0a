' Collects the arguments for R's grDevices tiff call in a WPF dialog and turns them into a single
' argument-list string. Button2_Click reads each text box and combo box in a fixed order and
' appends a name=value pair for every one that is filled in. It then wraps the result in
' parentheses, stores it in ReturnCode, sets IsApply and closes the window. Escape and Button1
' close without touching either field, so IsApply stays False. F1 opens the R help for tiff
' through the main window, and the first Loaded event caps the window height.
Imports System.Windows.Input

Public Class grDevices_tiff
    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, so after the window closes it tells an
    ''' applied dialog from one closed with Escape or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, for example "(width =480, res=72)", and stays empty
    ''' unless the dialog was applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards my_Loaded so the height cap runs on the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As System.Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passes Nothing for sender and e, which Button2_Click never reads, so pressing Enter
            ' behaves the same as clicking Button2.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Casts the application's main window to MainWindow to reach its myRHelp object, which
            ' assumes the main window is of that type.
            Dim myMainWindow As MainWindow = System.Windows.Application.Current.MainWindow
            myMainWindow.myRHelp.GetFunctionHelpOut("grDevices", "tiff")
        End If
    End Sub


    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        If (FirstLoad) Then
            ' ActualHeight here is the height SizeToContent produced. Switching SizeToContent to
            ' Manual first lets the explicit 500-pixel Height take effect instead of the
            ' content-driven size.
            If (Me.ActualHeight > 500) Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Starts with only the opening parenthesis, so a length of 1 below means no argument has
        ' been added yet and the next one needs no leading comma.
        Dim tmpStr As String = "("

        ' Text values are inserted verbatim after the name, so anything R needs as a string, such
        ' as the file name, must be typed with its quotes. Filename is checked first, so it never
        ' takes a comma.
        If txt_fileName.Text <> "" Then
            tmpStr += "filename =" & txt_fileName.Text
        End If
        If txt_width.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "width =" & txt_width.Text
            Else
                tmpStr += ", width =" & txt_width.Text
            End If
        End If
        If txt_heigth.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "height=" & txt_heigth.Text
            Else
                tmpStr += ", height=" & txt_heigth.Text

            End If
        End If
        ' Index 0 of each combo box omits the argument. For units, indices 1 to 3 map to "px",
        ' "cm" and "mm", and any other index appends nothing.
        If cb_Units.SelectedIndex > 0 Then
            If tmpStr.Length = 1 Then
                If cb_Units.SelectedIndex = 1 Then
                    tmpStr += "units=" & """px" & """"
                ElseIf cb_Units.SelectedIndex = 2 Then
                    tmpStr += "units=" & """cm" & """"
                ElseIf cb_Units.SelectedIndex = 3 Then
                    tmpStr += "units=" & """mm" & """"
                End If
            Else
                If cb_Units.SelectedIndex = 1 Then
                    tmpStr += ", units=" & """px" & """"
                ElseIf cb_Units.SelectedIndex = 2 Then
                    tmpStr += ", units=" & """cm" & """"
                ElseIf cb_Units.SelectedIndex = 3 Then
                    tmpStr += ", units=" & """mm" & """"
                End If
            End If
        End If
        If txt_pointSize.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "pointsize=" & txt_pointSize.Text
            Else
                tmpStr += ", pointsize=" & txt_pointSize.Text

            End If
        End If
        ' Compression indices 1 to 5 map to none, rle, lzw, jpeg and zip. Unlike the text-box
        ' values, these strings are emitted already quoted.
        If (cb_compression.SelectedIndex > 0) Then
            If tmpStr.Length = 1 Then
                If (cb_compression.SelectedIndex = 1) Then
                    tmpStr += "compression =" & """none"""
                ElseIf (cb_compression.SelectedIndex = 2) Then
                    tmpStr += "compression =" & """rle"""
                ElseIf (cb_compression.SelectedIndex = 3) Then
                    tmpStr += "compression =" & """lzw"""
                ElseIf (cb_compression.SelectedIndex = 4) Then
                    tmpStr += "compression =" & """jpeg"""
                ElseIf (cb_compression.SelectedIndex = 5) Then
                    tmpStr += "compression =" & """zip"""
                End If
            Else
                If (cb_compression.SelectedIndex = 1) Then
                    tmpStr += ", compression =" & """none"""
                ElseIf (cb_compression.SelectedIndex = 2) Then
                    tmpStr += ", compression =" & """rle"""
                ElseIf (cb_compression.SelectedIndex = 3) Then
                    tmpStr += ", compression =" & """lzw"""
                ElseIf (cb_compression.SelectedIndex = 4) Then
                    tmpStr += ", compression =" & """jpeg"""
                ElseIf (cb_compression.SelectedIndex = 5) Then
                    tmpStr += ", compression =" & """zip"""
                End If
            End If
        End If
        If txt_bg.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "bg=" & txt_bg.Text
            Else
                tmpStr += ", bg=" & txt_bg.Text

            End If
        End If
        If txt_res.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "res=" & txt_res.Text
            Else
                tmpStr += ", res=" & txt_res.Text

            End If
        End If
        If txt_family.Text <> "" Then
            If tmpStr.Length = 1 Then
                tmpStr += "family=" & txt_family.Text
            Else
                tmpStr += ", family=" & txt_family.Text

            End If
        End If

        ' Index 1 writes R's logical FALSE and index 2 writes TRUE, both unquoted.
        If cb_restoreConsole.SelectedIndex > 0 Then
            If (tmpStr.Length = 1) Then
                If (cb_restoreConsole.SelectedIndex = 1) Then
                    tmpStr += "restoreConsole=FALSE"
                ElseIf (cb_restoreConsole.SelectedIndex = 2) Then
                    tmpStr += "restoreConsole=TRUE"
                End If
            Else
                If (cb_restoreConsole.SelectedIndex = 1) Then
                    tmpStr += ", restoreConsole=FALSE"
                ElseIf (cb_restoreConsole.SelectedIndex = 2) Then
                    tmpStr += ", restoreConsole=TRUE"
                End If
            End If
        End If
        ' Index 1 selects the quoted "windows" type and index 2 selects "cairo".
        If cb_type.SelectedIndex > 0 Then
            If (tmpStr.Length = 1) Then
                If (cb_type.SelectedIndex = 1) Then
                    tmpStr += "type =" & """windows"""
                ElseIf (cb_type.SelectedIndex = 2) Then
                    tmpStr += "type =" & """cairo"""
                End If
            Else
                If (cb_type.SelectedIndex = 1) Then
                    tmpStr += ", type =" & """windows"""
                ElseIf (cb_type.SelectedIndex = 2) Then
                    tmpStr += ", type =" & """cairo"""
                End If

            End If
        End If


        ' Antialias indices 1 to 4 map to the quoted values default, none, cleartype and gray.
        If cb_antialias.SelectedIndex > 0 Then
            If (tmpStr.Length = 1) Then
                If (cb_antialias.SelectedIndex = 1) Then
                    tmpStr += "antialias=" & """default"""
                ElseIf (cb_antialias.SelectedIndex = 2) Then
                    tmpStr += "antialias=" & """none"""
                ElseIf (cb_antialias.SelectedIndex = 3) Then
                    tmpStr += "antialias=" & """cleartype"""
                ElseIf (cb_antialias.SelectedIndex = 4) Then
                    tmpStr += "antialias=" & """gray"""

                End If
            Else
                If (cb_antialias.SelectedIndex = 1) Then
                    tmpStr += ", antialias=" & """default"""
                ElseIf (cb_antialias.SelectedIndex = 2) Then
                    tmpStr += ", antialias=" & """none"""
                ElseIf (cb_antialias.SelectedIndex = 3) Then
                    tmpStr += ", antialias=" & """cleartype"""
                ElseIf (cb_antialias.SelectedIndex = 4) Then
                    tmpStr += ", antialias=" & """gray"""

                End If
            End If
        End If

        ' For example, width 480, units index 1 and res 72 give "(width =480, units="px",
        ' res=72)", while an entirely empty form gives "()". IsApply is set before Close so it is
        ' already True once the window has closed.
        Me.ReturnCode = tmpStr & ")"
        Me.IsApply = True
        Me.Close()

    End Sub

End Class
