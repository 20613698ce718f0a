' Builds the argument list for a call to R's dev2bitmap from the dialog's form fields and hands it
' back through public fields. Pressing Enter or clicking Button2 appends a "name=value" pair for
' each filled-in field, in the order file, type, height, width, res, units, pointsize, method,
' taa, gaa. It then stores the parenthesised result in ReturnCode, sets isApply and closes the
' window. Escape or Button1 closes the window without setting either field. F1 opens R help for
' grDevices dev2bitmap, and the first Loaded event caps a tall window at 500 pixels.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_dev2bitmap
    ''' <summary>
    ''' Becomes True only on the apply path. A caller can therefore tell an applied dialog apart
    ''' from one closed by Escape, Button1 or the window frame.
    ''' </summary>
    Public isApply As Boolean = False
    ''' <summary>
    ''' Set only on the apply path, just before the window closes, so it stays Nothing when the
    ''' dialog is cancelled. It holds the whole parenthesised argument list, for example
    ''' "(res=300)", or "()" when every field is left empty.
    ''' </summary>
    Public ReturnCode As String
    ''' <summary>
    ''' Makes sure the height cap in my_Loaded runs only on the first Loaded event, because a window
    ''' can raise Loaded more than once.
    ''' </summary>
    Dim FirstLoad As Boolean = True
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Enter calls the apply handler with Nothing for sender and e, which is harmless because
    ''' Button2_Click never reads either argument.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Application.Current.MainWindow is assigned to a MainWindow variable, so the
            ' application's main window must be of that type for the help lookup to work.
            Dim m As MainWindow = Application.Current.MainWindow
            m.myRHelp.GetFunctionHelpOut("grDevices", "dev2bitmap")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight is measured after the window has sized itself to its content.
            ' SizeToContent is switched to Manual before Height is set, so the fixed 500-pixel
            ' height is kept instead of the window resizing back to fit its content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' The cancel path closes the window without touching isApply or ReturnCode.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each optional argument is added only when its field is non-empty or its combo box is past
    ''' item 0. Whether ret still has length 1 decides if a ", " separator goes before the new pair,
    ''' so the list never starts with a comma.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' ret starts as just "(", so ret.Length = 1 means no argument has been appended yet. Every
        ' later block relies on that test.
        Dim ret As String = "("

        ' The file text is inserted verbatim with no quotes added. The user must therefore type a
        ' valid R expression, such as a quoted path, for the call to work.
        If txt_file.Text <> "" Then
            ret &= "file=" & txt_file.Text
        End If

        ' SelectedIndex 0 (or -1 when nothing is selected) leaves R's default type. Indexes 1 to
        ' 43 map by position to device names, so this table must follow the order of the combo box
        ' items. Any index above 43 appends nothing.
        If cb_type.SelectedIndex > 0 Then
            If ret.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    ret &= "type=""pcxmono"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    ret &= "type=""pcxgray"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    ret &= "type=""pcx16"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    ret &= "type=""pcx256"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    ret &= "type=""pcx24b"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    ret &= "type=""pcxcmyk"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    ret &= "type=""pbm"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    ret &= "type=""pbmraw"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    ret &= "type=""pgm"""
                ElseIf cb_type.SelectedIndex = 10 Then
                    ret &= "type=""pgmraw"""
                ElseIf cb_type.SelectedIndex = 11 Then
                    ret &= "type=""pgnm"""
                ElseIf cb_type.SelectedIndex = 12 Then
                    ret &= "type=""pgnmraw"""
                ElseIf cb_type.SelectedIndex = 13 Then
                    ret &= "type=""pnm"""
                ElseIf cb_type.SelectedIndex = 14 Then
                    ret &= "type=""pnmraw"""
                ElseIf cb_type.SelectedIndex = 15 Then
                    ret &= "type=""ppm"""
                ElseIf cb_type.SelectedIndex = 16 Then
                    ret &= "type=""ppmraw"""
                ElseIf cb_type.SelectedIndex = 17 Then
                    ret &= "type=""pkm"""
                ElseIf cb_type.SelectedIndex = 18 Then
                    ret &= "type=""pkmraw"""
                ElseIf cb_type.SelectedIndex = 19 Then
                    ret &= "type=""tiffcrle"""
                ElseIf cb_type.SelectedIndex = 20 Then
                    ret &= "type=""tiffg3"""
                ElseIf cb_type.SelectedIndex = 21 Then
                    ret &= "type=""tiffg32d"""
                ElseIf cb_type.SelectedIndex = 22 Then
                    ret &= "type=""tiffg4"""
                ElseIf cb_type.SelectedIndex = 23 Then
                    ret &= "type=""tifflzw"""
                ElseIf cb_type.SelectedIndex = 24 Then
                    ret &= "type=""tiffpack"""
                ElseIf cb_type.SelectedIndex = 25 Then
                    ret &= "type=""tiff12nc"""
                ElseIf cb_type.SelectedIndex = 26 Then
                    ret &= "type=""tiff24nc"""
                ElseIf cb_type.SelectedIndex = 27 Then
                    ret &= "type=""tiff32nc"""
                ElseIf cb_type.SelectedIndex = 28 Then
                    ret &= "type=""psmono"""
                ElseIf cb_type.SelectedIndex = 29 Then
                    ret &= "type=""psgray"""
                ElseIf cb_type.SelectedIndex = 30 Then
                    ret &= "type=""psrgb"""
                ElseIf cb_type.SelectedIndex = 31 Then
                    ret &= "type=""bit"""
                ElseIf cb_type.SelectedIndex = 32 Then
                    ret &= "type=""bitrgb"""
                ElseIf cb_type.SelectedIndex = 33 Then
                    ret &= "type=""bitcmyk"""
                ElseIf cb_type.SelectedIndex = 34 Then
                    ret &= "type=""pngmono"""
                ElseIf cb_type.SelectedIndex = 35 Then
                    ret &= "type=""pnggray"""
                ElseIf cb_type.SelectedIndex = 36 Then
                    ret &= "type=""pngalpha"""
                ElseIf cb_type.SelectedIndex = 37 Then
                    ret &= "type=""png16"""
                ElseIf cb_type.SelectedIndex = 38 Then
                    ret &= "type=""png256"""
                ElseIf cb_type.SelectedIndex = 39 Then
                    ret &= "type=""png16m"""
                ElseIf cb_type.SelectedIndex = 40 Then
                    ret &= "type=""png48"""
                ElseIf cb_type.SelectedIndex = 41 Then
                    ret &= "type=""jpeg"""
                ElseIf cb_type.SelectedIndex = 42 Then
                    ret &= "type=""jpeggray"""
                ElseIf cb_type.SelectedIndex = 43 Then
                    ret &= "type=""pdfwrite"""
                End If
            Else
                ' This is the same index-to-device table as above with a ", " prefix, so the two
                ' branches must be changed together to stay in step.
                If cb_type.SelectedIndex = 1 Then
                    ret &= ", type=""pcxmono"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    ret &= ", type=""pcxgray"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    ret &= ", type=""pcx16"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    ret &= ", type=""pcx256"""
                ElseIf cb_type.SelectedIndex = 5 Then
                    ret &= ", type=""pcx24b"""
                ElseIf cb_type.SelectedIndex = 6 Then
                    ret &= ", type=""pcxcmyk"""
                ElseIf cb_type.SelectedIndex = 7 Then
                    ret &= ", type=""pbm"""
                ElseIf cb_type.SelectedIndex = 8 Then
                    ret &= ", type=""pbmraw"""
                ElseIf cb_type.SelectedIndex = 9 Then
                    ret &= ", type=""pgm"""
                ElseIf cb_type.SelectedIndex = 10 Then
                    ret &= ", type=""pgmraw"""
                ElseIf cb_type.SelectedIndex = 11 Then
                    ret &= ", type=""pgnm"""
                ElseIf cb_type.SelectedIndex = 12 Then
                    ret &= ", type=""pgnmraw"""
                ElseIf cb_type.SelectedIndex = 13 Then
                    ret &= ", type=""pnm"""
                ElseIf cb_type.SelectedIndex = 14 Then
                    ret &= ", type=""pnmraw"""
                ElseIf cb_type.SelectedIndex = 15 Then
                    ret &= ", type=""ppm"""
                ElseIf cb_type.SelectedIndex = 16 Then
                    ret &= ", type=""ppmraw"""
                ElseIf cb_type.SelectedIndex = 17 Then
                    ret &= ", type=""pkm"""
                ElseIf cb_type.SelectedIndex = 18 Then
                    ret &= ", type=""pkmraw"""
                ElseIf cb_type.SelectedIndex = 19 Then
                    ret &= ", type=""tiffcrle"""
                ElseIf cb_type.SelectedIndex = 20 Then
                    ret &= ", type=""tiffg3"""
                ElseIf cb_type.SelectedIndex = 21 Then
                    ret &= ", type=""tiffg32d"""
                ElseIf cb_type.SelectedIndex = 22 Then
                    ret &= ", type=""tiffg4"""
                ElseIf cb_type.SelectedIndex = 23 Then
                    ret &= ", type=""tifflzw"""
                ElseIf cb_type.SelectedIndex = 24 Then
                    ret &= ", type=""tiffpack"""
                ElseIf cb_type.SelectedIndex = 25 Then
                    ret &= ", type=""tiff12nc"""
                ElseIf cb_type.SelectedIndex = 26 Then
                    ret &= ", type=""tiff24nc"""
                ElseIf cb_type.SelectedIndex = 27 Then
                    ret &= ", type=""tiff32nc"""
                ElseIf cb_type.SelectedIndex = 28 Then
                    ret &= ", type=""psmono"""
                ElseIf cb_type.SelectedIndex = 29 Then
                    ret &= ", type=""psgray"""
                ElseIf cb_type.SelectedIndex = 30 Then
                    ret &= ", type=""psrgb"""
                ElseIf cb_type.SelectedIndex = 31 Then
                    ret &= ", type=""bit"""
                ElseIf cb_type.SelectedIndex = 32 Then
                    ret &= ", type=""bitrgb"""
                ElseIf cb_type.SelectedIndex = 33 Then
                    ret &= ", type=""bitcmyk"""
                ElseIf cb_type.SelectedIndex = 34 Then
                    ret &= ", type=""pngmono"""
                ElseIf cb_type.SelectedIndex = 35 Then
                    ret &= ", type=""pnggray"""
                ElseIf cb_type.SelectedIndex = 36 Then
                    ret &= ", type=""pngalpha"""
                ElseIf cb_type.SelectedIndex = 37 Then
                    ret &= ", type=""png16"""
                ElseIf cb_type.SelectedIndex = 38 Then
                    ret &= ", type=""png256"""
                ElseIf cb_type.SelectedIndex = 39 Then
                    ret &= ", type=""png16m"""
                ElseIf cb_type.SelectedIndex = 40 Then
                    ret &= ", type=""png48"""
                ElseIf cb_type.SelectedIndex = 41 Then
                    ret &= ", type=""jpeg"""
                ElseIf cb_type.SelectedIndex = 42 Then
                    ret &= ", type=""jpeggray"""
                ElseIf cb_type.SelectedIndex = 43 Then
                    ret &= ", type=""pdfwrite"""
                End If
            End If
        End If

        ' Height, width, res, pointsize, taa and gaa are appended as typed, without quoting or
        ' number checks, so their text reaches R unchanged.
        If txt_heigth.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "height=" & txt_heigth.Text
            Else
                ret &= ", height=" & txt_heigth.Text
            End If
        End If
        If txt_width.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "width=" & txt_width.Text
            Else
                ret &= ", width=" & txt_width.Text
            End If
        End If
        If txt_res.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "res=" & txt_res.Text
            Else
                ret &= ", res=" & txt_res.Text
            End If
        End If

        ' Index 1 maps to "in", 2 to "px", 3 to "cm" and 4 to "mm". Index 0 omits units so R's
        ' default applies.
        If cb_units.SelectedIndex > 0 Then
            If ret.Length = 1 Then
                If cb_units.SelectedIndex = 1 Then
                    ret &= "units=""in"""
                ElseIf cb_units.SelectedIndex = 2 Then
                    ret &= "units=""px"""
                ElseIf cb_units.SelectedIndex = 3 Then
                    ret &= "units=""cm"""
                ElseIf cb_units.SelectedIndex = 4 Then
                    ret &= "units=""mm"""
                End If
            Else
                If cb_units.SelectedIndex = 1 Then
                    ret &= ", units=""in"""
                ElseIf cb_units.SelectedIndex = 2 Then
                    ret &= ", units=""px"""
                ElseIf cb_units.SelectedIndex = 3 Then
                    ret &= ", units=""cm"""
                ElseIf cb_units.SelectedIndex = 4 Then
                    ret &= ", units=""mm"""
                End If
            End If
        End If

        If txt_pointSize.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "pointsize=" & txt_pointSize.Text
            Else
                ret &= ", pointsize=" & txt_pointSize.Text
            End If
        End If

        ' Index 1 maps to "postscript" and 2 to "pdf". Index 0 leaves method out.
        If cb_method.SelectedIndex > 0 Then
            If ret.Length = 1 Then
                If cb_method.SelectedIndex = 1 Then
                    ret &= "method=""postscript"""
                ElseIf cb_method.SelectedIndex = 2 Then
                    ret &= "method=""pdf"""
                End If
            Else
                If cb_method.SelectedIndex = 1 Then
                    ret &= ", method=""postscript"""
                ElseIf cb_method.SelectedIndex = 2 Then
                    ret &= ", method=""pdf"""
                End If
            End If
        End If

        ' taa and gaa are handled like the other free-text fields: they are added only when
        ' non-empty, and the separator is chosen by the same length test.
        If txt_taa.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "taa=" & txt_taa.Text
            Else
                ret &= ", taa=" & txt_taa.Text
            End If
        End If
        If txt_gaa.Text <> "" Then
            If ret.Length = 1 Then
                ret &= "gaa=" & txt_gaa.Text
            Else
                ret &= ", gaa=" & txt_gaa.Text
            End If
        End If

        ' For example, file "\"a.png\"", type index 39 and res "300", with everything else empty,
        ' produce (file="a.png", type="png16m", res=300). isApply is set before Close so the
        ' caller sees both values once the window has closed.
        ReturnCode = ret & ")"
        isApply = True
        Me.Close()
    End Sub


End Class
