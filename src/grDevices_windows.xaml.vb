' Builds the argument list for R's grDevices windows() call from text boxes and combo boxes,
' appending each filled option in a fixed order and storing the text wrapped in parentheses in
' ReturnCode. isApply becomes True only when Button2_Click finishes, which Enter and the apply
' button both reach; Escape and Button1 just close the window. F1 routes to the main window's R
' help for windows. The Loaded handler caps the first-shown height at 500 so a long form stays on
' screen.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Public Class grDevices_windows
    ''' <summary>
    ''' Stays False unless Button2_Click runs to the end, so a False value after closing means the
    ''' dialog was dismissed.
    ''' </summary>
    Public isApply As Boolean = False
    Public ReturnCode As String
    ''' <summary>
    ''' Cleared after the first Loaded event so the height cap is not reapplied if Loaded fires
    ''' again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As System.Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        If e.Key = Key.Return Then
            ' The handler never reads its sender or event arguments, so passing Nothing is enough
            ' to apply from the keyboard.
            Me.Button2_Click(Nothing, Nothing)
        End If
        If e.Key = Key.F1 Then
            Dim myMain As MainWindow = Application.Current.MainWindow
            myMain.myRHelp.GetFunctionHelpOut("grDevices", "windows")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Switching SizeToContent to Manual is needed first, otherwise the window would keep
            ' sizing itself to its content and ignore the fixed height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' PS starts as "(" and every block below tests PS.Length = 1 to decide whether a leading
        ' ", " is needed, so the first option written never gets a comma.
        Dim PS As String = "("
        ' Text boxes are copied as typed, with no quoting or checking, so the entered text must
        ' already be valid R for that argument.
        If Me.txt_width.Text <> "" Then
            PS = PS & "width=" & Me.txt_width.Text
        End If
        If Me.txt_heigth.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "height=" & Me.txt_heigth.Text
            Else
                PS = PS & ", height=" & Me.txt_heigth.Text
            End If
        End If

        If Me.txt_PointSize.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "pointsize=" & Me.txt_PointSize.Text
            Else
                PS = PS & ", pointsize=" & Me.txt_PointSize.Text
            End If
        End If

        ' Index 0 leaves the argument out so R's default applies; index 1 writes FALSE and index 2
        ' writes TRUE, and any higher index adds nothing.
        If Me.cb_Record.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_Record.SelectedIndex = 1 Then
                    PS = PS & "record=FALSE"
                ElseIf Me.cb_Record.SelectedIndex = 2 Then
                    PS = PS & "record=TRUE"
                End If
            Else
                If Me.cb_Record.SelectedIndex = 1 Then
                    PS = PS & ", record=FALSE"
                ElseIf Me.cb_Record.SelectedIndex = 2 Then
                    PS = PS & ", record=TRUE"
                End If
            End If
        End If


        ' Rescale takes a string in R, so Chr(34) wraps each choice in double quotes; index 2, for
        ' example, gives rescale="fit".
        If Me.cb_Rescale.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_Rescale.SelectedIndex = 1 Then
                    PS = PS & "rescale=" & Chr(34) & "R" & Chr(34)
                ElseIf Me.cb_Rescale.SelectedIndex = 2 Then
                    PS = PS & "rescale=" & Chr(34) & "fit" & Chr(34)
                ElseIf Me.cb_Rescale.SelectedIndex = 3 Then
                    PS = PS & "rescale=" & Chr(34) & "fixed" & Chr(34)
                End If
            Else
                If Me.cb_Rescale.SelectedIndex = 1 Then
                    PS = PS & ", rescale=" & Chr(34) & "R" & Chr(34)
                ElseIf Me.cb_Rescale.SelectedIndex = 2 Then
                    PS = PS & ", rescale=" & Chr(34) & "fit" & Chr(34)
                ElseIf Me.cb_Rescale.SelectedIndex = 3 Then
                    PS = PS & ", rescale=" & Chr(34) & "fixed" & Chr(34)
                End If
            End If
        End If


        If Me.txt_Xpinch.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "xpinch=" & Me.txt_Xpinch.Text
            Else
                PS = PS & ", xpinch=" & Me.txt_Xpinch.Text
            End If
        End If

        If Me.txt_Ypinch.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "ypinch=" & Me.txt_Ypinch.Text
            Else
                PS = PS & ", ypinch=" & Me.txt_Ypinch.Text
            End If
        End If

        ' bg is inserted without quotes, so a colour name has to be typed with its own quotes,
        ' such as "white", to form an R string.
        If Me.txt_bg.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "bg=" & Me.txt_bg.Text
            Else
                PS = PS & ", bg=" & Me.txt_bg.Text
            End If
        End If

        If Me.txt_canvas.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "canvas=" & Me.txt_canvas.Text
            Else
                PS = PS & ", canvas=" & Me.txt_canvas.Text
            End If
        End If

        If Me.txt_gamma.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "gamma=" & Me.txt_gamma.Text
            Else
                PS = PS & ", gamma=" & Me.txt_gamma.Text
            End If
        End If

        If Me.txt_xpos.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "xpos=" & Me.txt_xpos.Text
            Else
                PS = PS & ", xpos=" & Me.txt_xpos.Text
            End If
        End If

        If Me.txt_ypos.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "ypos=" & Me.txt_ypos.Text
            Else
                PS = PS & ", ypos=" & Me.txt_ypos.Text
            End If
        End If

        ' Follows the same 0 omit, 1 FALSE, 2 TRUE mapping as record.
        If Me.cb_buffered.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_buffered.SelectedIndex = 1 Then
                    PS = PS & "buffered=FALSE"
                ElseIf Me.cb_buffered.SelectedIndex = 2 Then
                    PS = PS & "buffered=TRUE"
                End If
            Else
                If Me.cb_buffered.SelectedIndex = 1 Then
                    PS = PS & ", buffered=FALSE"
                ElseIf Me.cb_buffered.SelectedIndex = 2 Then
                    PS = PS & ", buffered=TRUE"
                End If
            End If
        End If

        ' The title is not quoted either, so the box must hold a quoted R string or an expression.
        If Me.txt_title.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "title=" & Me.txt_title.Text
            Else
                PS = PS & ", title=" & Me.txt_title.Text
            End If
        End If

        ' Uses the same three-way index mapping as the other logical options.
        If Me.cb_restoreConsole.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_restoreConsole.SelectedIndex = 1 Then
                    PS = PS & "restoreConsole=FALSE"
                ElseIf Me.cb_restoreConsole.SelectedIndex = 2 Then
                    PS = PS & "restoreConsole=TRUE"
                End If
            Else
                If Me.cb_restoreConsole.SelectedIndex = 1 Then
                    PS = PS & ", restoreConsole=FALSE"
                ElseIf Me.cb_restoreConsole.SelectedIndex = 2 Then
                    PS = PS & ", restoreConsole=TRUE"
                End If
            End If
        End If

        ' Index 1 writes FALSE and index 2 writes TRUE, as for the other logical combo boxes.
        If Me.cb_clickToConfirm.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_clickToConfirm.SelectedIndex = 1 Then
                    PS = PS & "clickToConfirm=FALSE"
                ElseIf Me.cb_clickToConfirm.SelectedIndex = 2 Then
                    PS = PS & "clickToConfirm=TRUE"
                End If
            Else
                If Me.cb_clickToConfirm.SelectedIndex = 1 Then
                    PS = PS & ", clickToConfirm=FALSE"
                ElseIf Me.cb_clickToConfirm.SelectedIndex = 2 Then
                    PS = PS & ", clickToConfirm=TRUE"
                End If
            End If
        End If


        ' Uses the same index mapping as the other logical options.
        If Me.cb_fillOddEven.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_fillOddEven.SelectedIndex = 1 Then
                    PS = PS & "fillOddEven=FALSE"
                ElseIf Me.cb_fillOddEven.SelectedIndex = 2 Then
                    PS = PS & "fillOddEven=TRUE"
                End If
            Else
                If Me.cb_fillOddEven.SelectedIndex = 1 Then
                    PS = PS & ", fillOddEven=FALSE"
                ElseIf Me.cb_fillOddEven.SelectedIndex = 2 Then
                    PS = PS & ", fillOddEven=TRUE"
                End If
            End If
        End If

        If Me.txt_family.Text <> "" Then
            If PS.Length = 1 Then
                PS = PS & "family=" & Me.txt_family.Text
            Else
                PS = PS & ", family=" & Me.txt_family.Text
            End If
        End If


        ' Indexes 1 to 4 select default, none, cleartype and gray, each written as a quoted R
        ' string; index 0 leaves antialias out.
        If Me.cb_antialias.SelectedIndex > 0 Then
            If PS.Length = 1 Then
                If Me.cb_antialias.SelectedIndex = 1 Then
                    PS = PS & "antialias=" & Chr(34) & "default" & Chr(34)
                ElseIf Me.cb_antialias.SelectedIndex = 2 Then
                    PS = PS & "antialias=" & Chr(34) & "none" & Chr(34)
                ElseIf Me.cb_antialias.SelectedIndex = 3 Then
                    PS = PS & "antialias=" & Chr(34) & "cleartype" & Chr(34)
                ElseIf Me.cb_antialias.SelectedIndex = 4 Then
                    PS = PS & "antialias=" & Chr(34) & "gray" & Chr(34)
                End If
            Else
                If Me.cb_antialias.SelectedIndex = 1 Then
                    PS = PS & ", antialias=" & Chr(34) & "default" & Chr(34)
                ElseIf Me.cb_antialias.SelectedIndex = 2 Then
                    PS = PS & ", antialias=" & Chr(34) & "none" & Chr(34)
                ElseIf Me.cb_antialias.SelectedIndex = 3 Then
                    PS = PS & ", antialias=" & Chr(34) & "cleartype" & Chr(34)
                ElseIf Me.cb_antialias.SelectedIndex = 4 Then
                    PS = PS & ", antialias=" & Chr(34) & "gray" & Chr(34)
                End If
            End If
        End If


        ' Arguments appear in the order of the checks above, so width 7, record index 2 and
        ' rescale index 2 give "(width=7, record=TRUE, rescale="fit")", and an untouched form
        ' gives "()".
        Me.ReturnCode = PS & ")"
        Me.isApply = True
        Me.Close()
    End Sub
End Class
