' Builds the argument list for a call to R's grDevices bmp function from the dialog's text boxes
' and combo boxes, and hands it back to the caller as a string. Pressing Enter or the apply button
' assembles the text in Button2_Click, stores it in ReturnCode, sets IsApply and closes the
' window. Escape or the cancel button closes without touching either field, so the caller can read
' IsApply after the window closes to tell the two outcomes apart. F1 opens the R help page for bmp
' through the main window.
Imports System.Windows
Imports System.Windows.Input

Public Class grDevices_bmp
    ''' <summary>
    ''' Becomes True only in Button2_Click, just before the window closes, so it stays False for
    ''' every other way of closing.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, for example "(width =480, height=480)", once the
    ''' dialog is applied.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keeps the height cap in my_Loaded from running more than once.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Closing here leaves IsApply False, which the caller treats as a cancel.
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Runs the same path as the apply button; the handler never reads sender or e, so
            ' passing Nothing is harmless.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "bmp")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' SizeToContent is switched to Manual first because otherwise it would keep resizing the
        ' window to its content and override the explicit 500 height.
        If FirstLoad Then
            If Me.ActualHeight > 500 Then Me.SizeToContent = Windows.SizeToContent.Manual : Me.Height = 500
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' Starts as "(" alone, so every later block takes Length = 1 to mean no argument has been
        ' added yet and leaves out the leading comma.
        Dim from_args As String = "("
        ' Text is inserted exactly as typed with no quotes added, so a string value such as a file
        ' name needs its own quotes in the box.
        If txt_fileName.Text <> "" Then from_args &= "filename =" & txt_fileName.Text
        If txt_width.Text <> "" Then
            If from_args.Length = 1 Then
                from_args &= "width =" & txt_width.Text
            Else
                from_args &= ", width =" & txt_width.Text
            End If
        End If

        If txt_heigth.Text <> "" Then
            If from_args.Length = 1 Then
                from_args &= "height=" & txt_heigth.Text
            Else
                from_args &= ", height=" & txt_heigth.Text
            End If
        End If

        ' Index 0 leaves the argument out so R uses its default; indexes 1 to 3 map to "px", "cm"
        ' and "mm", which are quoted here.
        If cb_Units.SelectedIndex > 0 Then
            If from_args.Length = 1 Then
                If cb_Units.SelectedIndex = 1 Then from_args &= "units=""px"""
                If cb_Units.SelectedIndex = 2 Then from_args &= "units=""cm"""
                If cb_Units.SelectedIndex = 3 Then from_args &= "units=""mm"""
            Else
                If cb_Units.SelectedIndex = 1 Then from_args &= ", units=""px"""
                If cb_Units.SelectedIndex = 2 Then from_args &= ", units=""cm"""
                If cb_Units.SelectedIndex = 3 Then from_args &= ", units=""mm"""
            End If
        End If

        If txt_pointSize.Text <> "" Then
            If from_args.Length = 1 Then
                from_args &= "pointsize=" & txt_pointSize.Text
            Else
                from_args &= ", pointsize=" & txt_pointSize.Text
            End If
        End If

        If txt_bg.Text <> "" Then
            If from_args.Length = 1 Then
                from_args &= "bg=" & txt_bg.Text
            Else
                from_args &= ", bg=" & txt_bg.Text
            End If
        End If

        If txt_res.Text <> "" Then
            If from_args.Length = 1 Then
                from_args &= "res=" & txt_res.Text
            Else
                from_args &= ", res=" & txt_res.Text
            End If
        End If

        If txt_family.Text <> "" Then
            If from_args.Length = 1 Then
                from_args &= "family=" & txt_family.Text
            Else
                from_args &= ", family=" & txt_family.Text
            End If
        End If


        ' Index 1 gives FALSE and index 2 gives TRUE; index 0 omits the argument.
        If cb_restoreConsole.SelectedIndex > 0 Then
            If from_args.Length = 1 Then
                If cb_restoreConsole.SelectedIndex = 1 Then from_args &= "restoreConsole=FALSE"
                If cb_restoreConsole.SelectedIndex = 2 Then from_args &= "restoreConsole=TRUE"
            Else
                If cb_restoreConsole.SelectedIndex = 1 Then from_args &= ", restoreConsole=FALSE"
                If cb_restoreConsole.SelectedIndex = 2 Then from_args &= ", restoreConsole=TRUE"
            End If
        End If

        If cb_type.SelectedIndex > 0 Then
            If from_args.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then from_args &= "type =""windows"""
                If cb_type.SelectedIndex = 2 Then from_args &= "type =""cairo"""
            Else
                If cb_type.SelectedIndex = 1 Then from_args &= ", type =""windows"""
                If cb_type.SelectedIndex = 2 Then from_args &= ", type =""cairo"""
            End If
        End If

        ' Indexes 1 to 4 map to the four quoted antialias names; index 0 omits it.
        If cb_antialias.SelectedIndex > 0 Then
            If from_args.Length = 1 Then
                If cb_antialias.SelectedIndex = 1 Then from_args &= "antialias=""default"""
                If cb_antialias.SelectedIndex = 2 Then from_args &= "antialias=""none"""
                If cb_antialias.SelectedIndex = 3 Then from_args &= "antialias=""cleartype"""
                If cb_antialias.SelectedIndex = 4 Then from_args &= "antialias=""gray"""
            Else
                If cb_antialias.SelectedIndex = 1 Then from_args &= ", antialias=""default"""
                If cb_antialias.SelectedIndex = 2 Then from_args &= ", antialias=""none"""
                If cb_antialias.SelectedIndex = 3 Then from_args &= ", antialias=""cleartype"""
                If cb_antialias.SelectedIndex = 4 Then from_args &= ", antialias=""gray"""
            End If
        End If
        ' With width 480, height 480 and units set to "px" this gives "(width =480, height=480,
        ' units="px")"; with nothing filled in it gives "()".
        ReturnCode = from_args & ")"
        IsApply = True
        Me.Close()
    End Sub

End Class
