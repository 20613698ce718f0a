' Collects options for the win.print graphics device and turns them into a parenthesised,
' comma-separated argument list stored in ReturnCode, setting isApply to True only when the user
' applies. The apply button and the Enter key both run Button2_Click. Escape and the cancel button
' close the window without touching ReturnCode or isApply. On load, the printer combo box is
' filled with the installed printers behind a blank first entry, and the builder treats that entry
' as "no printer argument". F1 asks the main window's help object for the win.print page.
Imports System.Windows.Threading
Imports System.Drawing.Printing
Imports System.Windows.Input

Partial Public Class grDevices_WinPrint
    Public isApply As Boolean = False

    ''' <summary>
    ''' Makes the 500-unit height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public ReturnCode As String

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passes Nothing for sender and event args; Button2_Click reads only the controls, so
            ' Enter builds the text and closes exactly as a click would.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myWindow As MainWindow = System.Windows.Application.Current.MainWindow
            myWindow.myRHelp.GetFunctionHelpOut("grDevices", "win.print")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then

            ' A content-sized window taller than 500 units is capped at 500 and switched to manual
            ' sizing; a shorter window keeps fitting its content.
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
        ' txt starts as "(", so Length = 1 means no argument has been written yet, and each later
        ' field uses that test to decide whether it needs a leading comma. Example: width 7,
        ' height empty, pointsize 12 gives "(width=7, pointsize=12)".
        Dim txt As String = "("

        ' Text fields are inserted exactly as typed, with no quotes added, so any quoting a value
        ' needs must come from the user.
        If txt_width.Text <> "" Then
            txt = txt & "width=" & txt_width.Text
        End If


        If txt_heigth.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "height=" & txt_heigth.Text
            Else
                txt = txt & ", height=" & txt_heigth.Text
            End If
        End If

        If txt_PointSize.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "pointsize=" & txt_PointSize.Text
            Else
                txt = txt & ", pointsize=" & txt_PointSize.Text
            End If
        End If

        ' Index 0 is the blank entry added on load, so only a real printer adds an argument. The
        ' name is wrapped in double quotes, with each backslash doubled and each double quote
        ' escaped, so a name containing one backslash appears with two.
        If cb_printer.SelectedIndex > 0 Then
            If txt.Length = 1 Then
                txt = txt & "printer=" & Chr(34) & cb_printer.SelectedItem.ToString.Replace("\", "\\").Replace(Chr(34), "\" & Chr(34)) & Chr(34)
            Else
                txt = txt & ", printer=" & Chr(34) & cb_printer.SelectedItem.ToString.Replace("\", "\\").Replace(Chr(34), "\" & Chr(34)) & Chr(34)
            End If
        End If

        If txt_family.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "family=" & txt_family.Text
            Else
                txt = txt & ", family=" & txt_family.Text
            End If
        End If

        ' Indexes 1 to 4 map to the quoted values default, none, cleartype and gray, and index 0
        ' leaves the argument out.
        If cb_antialias.SelectedIndex > 0 Then
            If txt.Length = 1 Then
                If cb_antialias.SelectedIndex = 1 Then
                    txt = txt & "antialias=" & Chr(34) & "default" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    txt = txt & "antialias=" & Chr(34) & "none" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    txt = txt & "antialias=" & Chr(34) & "cleartype" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    txt = txt & "antialias=" & Chr(34) & "gray" & Chr(34)
                End If
            Else
                If cb_antialias.SelectedIndex = 1 Then
                    txt = txt & ", antialias=" & Chr(34) & "default" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    txt = txt & ", antialias=" & Chr(34) & "none" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    txt = txt & ", antialias=" & Chr(34) & "cleartype" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    txt = txt & ", antialias=" & Chr(34) & "gray" & Chr(34)
                End If
            End If
        End If

        ' Index 1 emits FALSE and index 2 emits TRUE as unquoted logical values, while index 0
        ' omits the argument.
        If cb_restoreConsole.SelectedIndex > 0 Then
            If txt.Length = 1 Then
                If cb_restoreConsole.SelectedIndex = 1 Then
                    txt = txt & "restoreConsole=FALSE"
                ElseIf cb_restoreConsole.SelectedIndex = 2 Then
                    txt = txt & "restoreConsole=TRUE"
                End If
            Else
                If cb_restoreConsole.SelectedIndex = 1 Then
                    txt = txt & ", restoreConsole=FALSE"
                ElseIf cb_restoreConsole.SelectedIndex = 2 Then
                    txt = txt & ", restoreConsole=TRUE"
                End If
            End If
        End If
        

        ' Closes the list; when nothing is set the result is "()". isApply distinguishes an
        ' applied close from a cancelled one.
        ReturnCode = txt & ")"
        Me.isApply = True
        Me.Close()
    End Sub

    Private Sub grDevices_WinPrint_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Dim printers As PrinterSettings.StringCollection = PrinterSettings.InstalledPrinters
        Dim printersList As New List(Of String)

        ' The empty first item keeps index 0 as the no-printer choice that Button2_Click skips;
        ' the installed printers follow in the order the collection returns them.
        printersList.Add("")

        For n As Integer = 0 To printers.Count - 1 Step 1
            printersList.Add(printers.Item(n))
        Next


        Me.cb_printer.ItemsSource = printersList
        ' Starts on the blank entry, so no printer argument is emitted unless the user picks one.
        Me.cb_printer.SelectedIndex = 0


    End Sub

End Class
