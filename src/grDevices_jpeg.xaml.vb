' Collects options for R's grDevices jpeg function in a WPF dialog and turns them into the text of
' an argument list. Keyboard shortcuts close the window, apply it, or show help for jpeg through
' the main window's help object. On apply, Button2_Click goes through the fields in a fixed order
' and appends each one that is not empty. It stores the result in ReturnCode, sets IsApply and
' closes. On cancel or Escape both public fields keep their defaults, False and an empty string.
Imports System.Windows.Input

Public Class grDevices_jpeg
    ''' <summary>
    ''' Only Button2_Click sets this to True, so it tells whether ReturnCode holds a built argument
    ''' list.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run once, even if Loaded fires again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter applies the dialog through the same code as the OK button; that code does not
            ' use the sender or event arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Expects the application's main window to be a MainWindow; the conversion or the help
            ' call fails otherwise.
            Dim mf As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
            mf.myRHelp.GetFunctionHelpOut("grDevices", "jpeg")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Caps an auto-sized window taller than 500 at a height of 500. Automatic sizing is
            ' turned off first so that the fixed height is kept.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Holds the argument list as it is built. While it is still just "(" no argument has been
        ' added, and each Length = 1 test checks this to decide whether a comma goes first.
        Dim filename As String = "("

        If txt_fileName.Text <> "" Then
            ' Text is inserted exactly as typed, so the user must write valid R, such as a quoted
            ' path. With filename "a.jpg" in quotes and width 480, the result so far is (filename
            ' ="a.jpg", width =480).
            filename &= "filename =" & txt_fileName.Text
        End If
        If txt_width.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "width =" & txt_width.Text
            Else
                filename &= ", width =" & txt_width.Text
            End If
        End If
        If txt_heigth.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "height=" & txt_heigth.Text
            Else
                filename &= ", height=" & txt_heigth.Text
            End If
        End If
        ' Index 0 means no choice, and the argument is left out so R uses its default. Indexes 1
        ' to 3 map to px, cm and mm in list order, and any higher index adds nothing.
        If cb_Units.SelectedIndex > 0 Then
            If filename.Length = 1 Then
                If cb_Units.SelectedIndex = 1 Then
                    filename &= "units=" & Chr(34) & "px" & Chr(34)
                ElseIf cb_Units.SelectedIndex = 2 Then
                    filename &= "units=" & Chr(34) & "cm" & Chr(34)
                ElseIf cb_Units.SelectedIndex = 3 Then
                    filename &= "units=" & Chr(34) & "mm" & Chr(34)
                End If
            Else
                If cb_Units.SelectedIndex = 1 Then
                    filename &= ", units=" & Chr(34) & "px" & Chr(34)
                ElseIf cb_Units.SelectedIndex = 2 Then
                    filename &= ", units=" & Chr(34) & "cm" & Chr(34)
                ElseIf cb_Units.SelectedIndex = 3 Then
                    filename &= ", units=" & Chr(34) & "mm" & Chr(34)
                End If
            End If
        End If

        If txt_pointSize.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "pointsize=" & txt_pointSize.Text
            Else
                filename &= ", pointsize=" & txt_pointSize.Text
            End If
        End If
        If txt_quality.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "quality=" & txt_quality.Text
            Else
                filename &= ", quality=" & txt_quality.Text
            End If
        End If
        ' Like the other text fields, bg and family are passed without added quotes, so a colour
        ' or font name must be typed with its own quotes.
        If txt_bg.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "bg=" & txt_bg.Text
            Else
                filename &= ", bg=" & txt_bg.Text
            End If
        End If
        If txt_res.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "res=" & txt_res.Text
            Else
                filename &= ", res=" & txt_res.Text
            End If
        End If
        If txt_family.Text <> "" Then
            If filename.Length = 1 Then
                filename &= "family=" & txt_family.Text
            Else
                filename &= ", family=" & txt_family.Text
            End If
        End If

        ' Index 1 gives FALSE and index 2 gives TRUE, so the order of items in the combo box must
        ' match.
        If cb_restoreConsole.SelectedIndex > 0 Then
            If filename.Length = 1 Then
                If cb_restoreConsole.SelectedIndex = 1 Then
                    filename &= "restoreConsole=FALSE"
                ElseIf cb_restoreConsole.SelectedIndex = 2 Then
                    filename &= "restoreConsole=TRUE"
                End If
            Else
                If cb_restoreConsole.SelectedIndex = 1 Then
                    filename &= ", restoreConsole=FALSE"
                ElseIf cb_restoreConsole.SelectedIndex = 2 Then
                    filename &= ", restoreConsole=TRUE"
                End If
            End If
        End If
        ' Index 1 gives "windows" and index 2 gives "cairo"; this argument is written as "type ="
        ' with a space, which R accepts.
        If cb_type.SelectedIndex > 0 Then
            If filename.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    filename &= "type =" & Chr(34) & "windows" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    filename &= "type =" & Chr(34) & "cairo" & Chr(34)
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    filename &= ", type =" & Chr(34) & "windows" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    filename &= ", type =" & Chr(34) & "cairo" & Chr(34)
                End If
            End If
        End If
        ' Indexes 1 to 4 map to the four antialias names in list order; any index beyond 4 adds
        ' nothing.
        If cb_antialias.SelectedIndex > 0 Then
            If filename.Length = 1 Then
                If cb_antialias.SelectedIndex = 1 Then
                    filename &= "antialias=" & Chr(34) & "default" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    filename &= "antialias=" & Chr(34) & "none" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    filename &= "antialias=" & Chr(34) & "cleartype" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    filename &= "antialias=" & Chr(34) & "gray" & Chr(34)
                End If
            Else
                If cb_antialias.SelectedIndex = 1 Then
                    filename &= ", antialias=" & Chr(34) & "default" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 2 Then
                    filename &= ", antialias=" & Chr(34) & "none" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 3 Then
                    filename &= ", antialias=" & Chr(34) & "cleartype" & Chr(34)
                ElseIf cb_antialias.SelectedIndex = 4 Then
                    filename &= ", antialias=" & Chr(34) & "gray" & Chr(34)
                End If
            End If
        End If

        ' With every text field empty and every combo box at index 0, the result is "()".
        ReturnCode = filename & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
