' A dialog window that turns the user's field and combo-box entries into a parenthesized argument
' list for the grDevices png function. Button2_Click (also reached with the Return key) writes the
' text to ReturnCode, sets IsApply and closes the window. Escape or Button1 close the window
' without changing either field, so the caller reads IsApply and ReturnCode after the window
' closes to tell apply from cancel.
Imports System.Windows

Public Class grDevices_png
    Inherits Window

    ''' <summary>
    ''' Set to True only in Button2_Click, just before Close, so it stays False after any other way
    ''' of closing.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the finished argument text, for example "(width =480, units="px")"; it stays empty
    ''' when the dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Passing Nothing for sender and args works because Button2_Click reads neither of
            ' them.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' CType throws InvalidCastException if the application's main window is not a
            ' MainWindow.
            Dim f = CType(System.Windows.Application.Current.MainWindow, MainWindow)
            f.myRHelp.GetFunctionHelpOut("grDevices", "png")
        End If
    End Sub

    ''' <summary>
    ''' Loaded can fire more than once, so this flag limits the height cap to the first load.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub my_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Switching to Manual sizing stops the window from growing back to fit its content
                ' once the height is set to 500.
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
        ' A length of 1 means only "(" has been written so far, so the next argument needs no
        ' leading comma; every later field uses the same test.
        Dim Str As String = "("
        ' Text boxes are copied verbatim with no quoting, so string values need their quotes typed
        ' in, e.g. a filename of "a.png" and a width of 480 give (filename ="a.png", width =480.
        If txt_fileName.Text <> "" Then Str = Str & "filename =" & txt_fileName.Text
        If txt_width.Text <> "" Then If Str.Length = 1 Then Str = Str & "width =" & txt_width.Text Else Str = Str & ", width =" & txt_width.Text
        If txt_heigth.Text <> "" Then If Str.Length = 1 Then Str = Str & "height=" & txt_heigth.Text Else Str = Str & ", height=" & txt_heigth.Text

        ' Index 0 counts as no choice and is omitted; indexes 1 to 3 give px, cm and mm.
        If cb_Units.SelectedIndex > 0 Then
            If Str.Length = 1 Then
                If cb_Units.SelectedIndex = 1 Then
                    Str = Str & "units=""px"""
                ElseIf cb_Units.SelectedIndex = 2 Then
                    Str = Str & "units=""cm"""
                ElseIf cb_Units.SelectedIndex = 3 Then
                    Str = Str & "units=""mm"""
                End If
            Else
                If cb_Units.SelectedIndex = 1 Then
                    Str = Str & ", units=""px"""
                ElseIf cb_Units.SelectedIndex = 2 Then
                    Str = Str & ", units=""cm"""
                ElseIf cb_Units.SelectedIndex = 3 Then
                    Str = Str & ", units=""mm"""
                End If
            End If
        End If

        ' Point size, bg, res and family follow the same pattern: an empty box is skipped,
        ' anything else is inserted unquoted.
        If txt_pointSize.Text <> "" Then If Str.Length = 1 Then Str = Str & "pointsize=" & txt_pointSize.Text Else Str = Str & ", pointsize=" & txt_pointSize.Text
        If txt_bg.Text <> "" Then If Str.Length = 1 Then Str = Str & "bg=" & txt_bg.Text Else Str = Str & ", bg=" & txt_bg.Text
        If txt_res.Text <> "" Then If Str.Length = 1 Then Str = Str & "res=" & txt_res.Text Else Str = Str & ", res=" & txt_res.Text
        If txt_family.Text <> "" Then If Str.Length = 1 Then Str = Str & "family=" & txt_family.Text Else Str = Str & ", family=" & txt_family.Text

        ' Index 1 writes FALSE and index 2 writes TRUE; index 0 leaves the argument out.
        If cb_restoreConsole.SelectedIndex > 0 Then
            If Str.Length = 1 Then
                If cb_restoreConsole.SelectedIndex = 1 Then
                    Str = Str & "restoreConsole=FALSE"
                ElseIf cb_restoreConsole.SelectedIndex = 2 Then
                    Str = Str & "restoreConsole=TRUE"
                End If
            Else
                If cb_restoreConsole.SelectedIndex = 1 Then
                    Str = Str & ", restoreConsole=FALSE"
                ElseIf cb_restoreConsole.SelectedIndex = 2 Then
                    Str = Str & ", restoreConsole=TRUE"
                End If
            End If
        End If

        ' Indexes 1 to 3 select "windows", "cairo" and "cairo-png", written quoted.
        If cb_type.SelectedIndex > 0 Then
            If Str.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    Str = Str & "type =""windows"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    Str = Str & "type =""cairo"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    Str = Str & "type =""cairo-png"""
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    Str = Str & ", type =""windows"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    Str = Str & ", type =""cairo"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    Str = Str & ", type =""cairo-png"""
                End If
            End If
        End If


        ' Indexes 1 to 4 map to "default", "none", "cleartype" and "gray"; index 0 adds nothing.
        If cb_antialias.SelectedIndex > 0 Then
            If Str.Length = 1 Then
                If cb_antialias.SelectedIndex = 1 Then
                    Str = Str & "antialias=""default"""
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    Str = Str & "antialias=""none"""
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    Str = Str & "antialias=""cleartype"""
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    Str = Str & "antialias=""gray"""
                End If
            Else
                If cb_antialias.SelectedIndex = 1 Then
                    Str = Str & ", antialias=""default"""
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    Str = Str & ", antialias=""none"""
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    Str = Str & ", antialias=""cleartype"""
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    Str = Str & ", antialias=""gray"""
                End If
            End If
        End If

        ' With every field empty and every combo at index 0, the result is just "()".
        ReturnCode = Str & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
