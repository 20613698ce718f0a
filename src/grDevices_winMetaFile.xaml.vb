' Collects options for the win.metafile device into a parenthesised argument list stored in
' ReturnCode, setting isApply only when the user applies through the button or Enter. Arguments
' are emitted in a fixed order: filename, width, height, pointsize, restoreConsole, family. Each
' one is omitted when its field is empty or its combo box is unselected. Escape and the cancel
' button close without changing either public field, and F1 opens the win.metafile help page
' through the main window.
Imports System.Windows.Threading
Imports System.Windows.Input

Partial Public Class grDevices_winMetaFile
    Public isApply As Boolean = False

    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Public ReturnCode As String

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Passes Nothing for both arguments; Button2_Click reads only the controls, so Enter
            ' behaves like the apply button.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim myWindow As MainWindow = System.Windows.Application.Current.MainWindow
            myWindow.myRHelp.GetFunctionHelpOut("grDevices", "win.metafile")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then

            ' A content-sized window taller than 500 units is capped at 500 with manual sizing,
            ' and a shorter one keeps fitting its content.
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
        ' Length = 1 below means only "(" has been written, so no comma is needed. Example: height
        ' 4 and restoreConsole index 2, with every other field empty, gives "(height=4,
        ' restoreConsole=TRUE)".
        Dim txt As String = "("

        ' The file name is written exactly as typed, with no quotes added around it.
        If txt_FileName.Text <> "" Then
            txt = txt & "filename=" & txt_FileName.Text
        End If

        If txt_width.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "width=" & txt_width.Text
            Else
                txt = txt & ", width=" & txt_width.Text
            End If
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


        ' Index 1 gives FALSE and index 2 gives TRUE, unquoted, while index 0 leaves the argument
        ' out.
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

        If txt_family.Text <> "" Then
            If txt.Length = 1 Then
                txt = txt & "family=" & txt_family.Text
            Else
                txt = txt & ", family=" & txt_family.Text
            End If
        End If

        ' Closes the list, giving "()" when nothing is set, and flags the close as an apply so it
        ' can be told apart from a cancel.
        ReturnCode = txt & ")"
        Me.isApply = True
        Me.Close()
    End Sub

End Class
