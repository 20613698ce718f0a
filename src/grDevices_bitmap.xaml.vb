' Builds the argument list for a grDevices bitmap call from a dialog, e.g. "(file="out.png",
' type="png16m", res=300)". Button2_Click walks the fields in a fixed order: file, type, height,
' width, res, units, pointsize, taa, gaa. It appends each field that is set, with a comma before
' every argument except the first, then closes the list. Apply, by button or the Enter key, stores
' the text in ReturnCode and sets isApply before closing. Cancel and Escape close without touching
' either, so callers should read ReturnCode only when isApply is True.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_bitmap
    ''' <summary>
    ''' Set to True only by Button2_Click, so it stays False after Cancel, Escape or closing the
    ''' window directly.
    ''' </summary>
    Public isApply As Boolean = False
    ''' <summary>
    ''' Has no initial value, so it is Nothing unless Button2_Click has run. Callers should check
    ''' isApply before using it.
    ''' </summary>
    Public ReturnCode As String
    ''' <summary>
    ''' Lets my_Loaded cap the height on the first Loaded event only.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Escape cancels, Enter applies the same way as the Apply button, and F1 opens help for bitmap
    ''' in grDevices.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' Passing Nothing is enough because Button2_Click never reads its sender or event
            ' arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            ' MainWindow is taken from the running application, so this assumes the main window is
            ' of type MainWindow with its myRHelp member set.
            Dim ff As MainWindow = Application.Current.MainWindow
            ff.myRHelp.GetFunctionHelpOut("grDevices", "bitmap")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A window whose content makes it taller than 500 is switched to Manual sizing before
            ' its height is set. Otherwise SizeToContent would keep overriding the fixed height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes without setting isApply or ReturnCode.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim temp As String
        ' The text begins as "(" alone, so every later block can test Length = 1 to see whether an
        ' argument has been written yet. If not, it appends "name=value"; otherwise ",
        ' name=value".
        temp = "("
        If txt_file.Text <> "" Then
            ' The file text is inserted unquoted, so the user must type the quotes themselves,
            ' e.g. "plot.png". Otherwise the result reads as a variable name.
            temp = temp & "file=" & txt_file.Text
        End If

        ' Index 0 is treated as "no choice" and leaves type out, as does no selection at all
        ' (index -1). Indexes 1 to 43 each map to one quoted device name below. The order must
        ' match the order of items in cb_type, or the wrong type will be written.
        If cb_type.SelectedIndex > 0 Then
            If temp.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    ' Chr(34) is the double-quote character, so each type value becomes a quoted
                    ' string. For example, index 1 gives type="pcxmono".
                    temp = temp & "type=" & Chr(34) & "pcxmono" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    temp = temp & "type=" & Chr(34) & "pcxgray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 3 Then
                    temp = temp & "type=" & Chr(34) & "pcx16" & Chr(34)
                ElseIf cb_type.SelectedIndex = 4 Then
                    temp = temp & "type=" & Chr(34) & "pcx256" & Chr(34)
                ElseIf cb_type.SelectedIndex = 5 Then
                    temp = temp & "type=" & Chr(34) & "pcx24b" & Chr(34)
                ElseIf cb_type.SelectedIndex = 6 Then
                    temp = temp & "type=" & Chr(34) & "pcxcmyk" & Chr(34)
                ElseIf cb_type.SelectedIndex = 7 Then
                    temp = temp & "type=" & Chr(34) & "pbm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 8 Then
                    temp = temp & "type=" & Chr(34) & "pbmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 9 Then
                    temp = temp & "type=" & Chr(34) & "pgm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 10 Then
                    temp = temp & "type=" & Chr(34) & "pgmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 11 Then
                    temp = temp & "type=" & Chr(34) & "pgnm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 12 Then
                    temp = temp & "type=" & Chr(34) & "pgnmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 13 Then
                    temp = temp & "type=" & Chr(34) & "pnm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 14 Then
                    temp = temp & "type=" & Chr(34) & "pnmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 15 Then
                    temp = temp & "type=" & Chr(34) & "ppm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 16 Then
                    temp = temp & "type=" & Chr(34) & "ppmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 17 Then
                    temp = temp & "type=" & Chr(34) & "pkm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 18 Then
                    temp = temp & "type=" & Chr(34) & "pkmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 19 Then
                    ' Indexes 19 to 27 give the tiff names, 28 to 30 the ps names and 31 to 33 the
                    ' bit names, all in the same pattern.
                    temp = temp & "type=" & Chr(34) & "tiffcrle" & Chr(34)
                ElseIf cb_type.SelectedIndex = 20 Then
                    temp = temp & "type=" & Chr(34) & "tiffg3" & Chr(34)
                ElseIf cb_type.SelectedIndex = 21 Then
                    temp = temp & "type=" & Chr(34) & "tiffg32d" & Chr(34)
                ElseIf cb_type.SelectedIndex = 22 Then
                    temp = temp & "type=" & Chr(34) & "tiffg4" & Chr(34)
                ElseIf cb_type.SelectedIndex = 23 Then
                    temp = temp & "type=" & Chr(34) & "tifflzw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 24 Then
                    temp = temp & "type=" & Chr(34) & "tiffpack" & Chr(34)
                ElseIf cb_type.SelectedIndex = 25 Then
                    temp = temp & "type=" & Chr(34) & "tiff12nc" & Chr(34)
                ElseIf cb_type.SelectedIndex = 26 Then
                    temp = temp & "type=" & Chr(34) & "tiff24nc" & Chr(34)
                ElseIf cb_type.SelectedIndex = 27 Then
                    temp = temp & "type=" & Chr(34) & "tiff32nc" & Chr(34)
                ElseIf cb_type.SelectedIndex = 28 Then
                    temp = temp & "type=" & Chr(34) & "psmono" & Chr(34)
                ElseIf cb_type.SelectedIndex = 29 Then
                    temp = temp & "type=" & Chr(34) & "psgray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 30 Then
                    temp = temp & "type=" & Chr(34) & "psrgb" & Chr(34)
                ElseIf cb_type.SelectedIndex = 31 Then
                    temp = temp & "type=" & Chr(34) & "bit" & Chr(34)
                ElseIf cb_type.SelectedIndex = 32 Then
                    temp = temp & "type=" & Chr(34) & "bitrgb" & Chr(34)
                ElseIf cb_type.SelectedIndex = 33 Then
                    temp = temp & "type=" & Chr(34) & "bitcmyk" & Chr(34)
                ElseIf cb_type.SelectedIndex = 34 Then
                    ' Indexes 34 to 40 give the png names, followed by jpeg, jpeggray and pdfwrite
                    ' at 41 to 43.
                    temp = temp & "type=" & Chr(34) & "pngmono" & Chr(34)
                ElseIf cb_type.SelectedIndex = 35 Then
                    temp = temp & "type=" & Chr(34) & "pnggray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 36 Then
                    temp = temp & "type=" & Chr(34) & "pngalpha" & Chr(34)
                ElseIf cb_type.SelectedIndex = 37 Then
                    temp = temp & "type=" & Chr(34) & "png16" & Chr(34)
                ElseIf cb_type.SelectedIndex = 38 Then
                    temp = temp & "type=" & Chr(34) & "png256" & Chr(34)
                ElseIf cb_type.SelectedIndex = 39 Then
                    temp = temp & "type=" & Chr(34) & "png16m" & Chr(34)
                ElseIf cb_type.SelectedIndex = 40 Then
                    temp = temp & "type=" & Chr(34) & "png48" & Chr(34)
                ElseIf cb_type.SelectedIndex = 41 Then
                    temp = temp & "type=" & Chr(34) & "jpeg" & Chr(34)
                ElseIf cb_type.SelectedIndex = 42 Then
                    temp = temp & "type=" & Chr(34) & "jpeggray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 43 Then
                    ' An index above 43 passes the outer test but matches no branch, so nothing is
                    ' appended and no stray comma is left.
                    temp = temp & "type=" & Chr(34) & "pdfwrite" & Chr(34)
                End If
            Else
                ' This branch repeats the same index-to-name table with a leading comma, because
                ' an argument such as file is already present. A change to one table needs the
                ' same change in the other.
                If cb_type.SelectedIndex = 1 Then
                    temp = temp & ", type=" & Chr(34) & "pcxmono" & Chr(34)
                ElseIf cb_type.SelectedIndex = 2 Then
                    temp = temp & ", type=" & Chr(34) & "pcxgray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 3 Then
                    temp = temp & ", type=" & Chr(34) & "pcx16" & Chr(34)
                ElseIf cb_type.SelectedIndex = 4 Then
                    temp = temp & ", type=" & Chr(34) & "pcx256" & Chr(34)
                ElseIf cb_type.SelectedIndex = 5 Then
                    temp = temp & ", type=" & Chr(34) & "pcx24b" & Chr(34)
                ElseIf cb_type.SelectedIndex = 6 Then
                    temp = temp & ", type=" & Chr(34) & "pcxcmyk" & Chr(34)
                ElseIf cb_type.SelectedIndex = 7 Then
                    temp = temp & ", type=" & Chr(34) & "pbm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 8 Then
                    temp = temp & ", type=" & Chr(34) & "pbmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 9 Then
                    temp = temp & ", type=" & Chr(34) & "pgm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 10 Then
                    temp = temp & ", type=" & Chr(34) & "pgmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 11 Then
                    temp = temp & ", type=" & Chr(34) & "pgnm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 12 Then
                    temp = temp & ", type=" & Chr(34) & "pgnmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 13 Then
                    temp = temp & ", type=" & Chr(34) & "pnm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 14 Then
                    temp = temp & ", type=" & Chr(34) & "pnmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 15 Then
                    temp = temp & ", type=" & Chr(34) & "ppm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 16 Then
                    temp = temp & ", type=" & Chr(34) & "ppmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 17 Then
                    temp = temp & ", type=" & Chr(34) & "pkm" & Chr(34)
                ElseIf cb_type.SelectedIndex = 18 Then
                    temp = temp & ", type=" & Chr(34) & "pkmraw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 19 Then
                    temp = temp & ", type=" & Chr(34) & "tiffcrle" & Chr(34)
                ElseIf cb_type.SelectedIndex = 20 Then
                    temp = temp & ", type=" & Chr(34) & "tiffg3" & Chr(34)
                ElseIf cb_type.SelectedIndex = 21 Then
                    temp = temp & ", type=" & Chr(34) & "tiffg32d" & Chr(34)
                ElseIf cb_type.SelectedIndex = 22 Then
                    temp = temp & ", type=" & Chr(34) & "tiffg4" & Chr(34)
                ElseIf cb_type.SelectedIndex = 23 Then
                    temp = temp & ", type=" & Chr(34) & "tifflzw" & Chr(34)
                ElseIf cb_type.SelectedIndex = 24 Then
                    temp = temp & ", type=" & Chr(34) & "tiffpack" & Chr(34)
                ElseIf cb_type.SelectedIndex = 25 Then
                    temp = temp & ", type=" & Chr(34) & "tiff12nc" & Chr(34)
                ElseIf cb_type.SelectedIndex = 26 Then
                    temp = temp & ", type=" & Chr(34) & "tiff24nc" & Chr(34)
                ElseIf cb_type.SelectedIndex = 27 Then
                    temp = temp & ", type=" & Chr(34) & "tiff32nc" & Chr(34)
                ElseIf cb_type.SelectedIndex = 28 Then
                    temp = temp & ", type=" & Chr(34) & "psmono" & Chr(34)
                ElseIf cb_type.SelectedIndex = 29 Then
                    temp = temp & ", type=" & Chr(34) & "psgray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 30 Then
                    temp = temp & ", type=" & Chr(34) & "psrgb" & Chr(34)
                ElseIf cb_type.SelectedIndex = 31 Then
                    temp = temp & ", type=" & Chr(34) & "bit" & Chr(34)
                ElseIf cb_type.SelectedIndex = 32 Then
                    temp = temp & ", type=" & Chr(34) & "bitrgb" & Chr(34)
                ElseIf cb_type.SelectedIndex = 33 Then
                    temp = temp & ", type=" & Chr(34) & "bitcmyk" & Chr(34)
                ElseIf cb_type.SelectedIndex = 34 Then
                    temp = temp & ", type=" & Chr(34) & "pngmono" & Chr(34)
                ElseIf cb_type.SelectedIndex = 35 Then
                    temp = temp & ", type=" & Chr(34) & "pnggray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 36 Then
                    temp = temp & ", type=" & Chr(34) & "pngalpha" & Chr(34)
                ElseIf cb_type.SelectedIndex = 37 Then
                    temp = temp & ", type=" & Chr(34) & "png16" & Chr(34)
                ElseIf cb_type.SelectedIndex = 38 Then
                    temp = temp & ", type=" & Chr(34) & "png256" & Chr(34)
                ElseIf cb_type.SelectedIndex = 39 Then
                    temp = temp & ", type=" & Chr(34) & "png16m" & Chr(34)
                ElseIf cb_type.SelectedIndex = 40 Then
                    temp = temp & ", type=" & Chr(34) & "png48" & Chr(34)
                ElseIf cb_type.SelectedIndex = 41 Then
                    temp = temp & ", type=" & Chr(34) & "jpeg" & Chr(34)
                ElseIf cb_type.SelectedIndex = 42 Then
                    temp = temp & ", type=" & Chr(34) & "jpeggray" & Chr(34)
                ElseIf cb_type.SelectedIndex = 43 Then
                    ' Here too, an index above 43 leaves temp unchanged.
                    temp = temp & ", type=" & Chr(34) & "pdfwrite" & Chr(34)
                End If
            End If
        End If

        ' Height, width, res, pointsize, taa and gaa are copied as typed, with no number check, so
        ' any text becomes part of the call.
        If txt_heigth.Text <> "" Then
            If temp.Length = 1 Then
                ' If file and type are both unset, height becomes the first argument, e.g.
                ' "(height=480".
                temp = temp & "height=" & txt_heigth.Text
            Else
                temp = temp & ", height=" & txt_heigth.Text
            End If
        End If

        ' width follows height in the output order no matter which field was filled in first.
        If txt_width.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "width=" & txt_width.Text
            Else
                temp = temp & ", width=" & txt_width.Text
            End If
        End If

        ' res is appended after width. For example, file "a.png" with res 300 gives
        ' "(file="a.png", res=300".
        If txt_res.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "res=" & txt_res.Text
            Else
                temp = temp & ", res=" & txt_res.Text
            End If
        End If

        ' As with type, index 0 or no selection leaves units out. Indexes 1 to 4 give "in", "px",
        ' "cm" and "mm" as quoted strings, and any higher index adds nothing.
        If cb_units.SelectedIndex > 0 Then
            If temp.Length = 1 Then
                If cb_units.SelectedIndex = 1 Then
                    ' For example, index 1 with nothing before it gives units="in". The quotes
                    ' come from Chr(34).
                    temp = temp & "units=" & Chr(34) & "in" & Chr(34)
                ElseIf cb_units.SelectedIndex = 2 Then
                    temp = temp & "units=" & Chr(34) & "px" & Chr(34)
                ElseIf cb_units.SelectedIndex = 3 Then
                    temp = temp & "units=" & Chr(34) & "cm" & Chr(34)
                ElseIf cb_units.SelectedIndex = 4 Then
                    temp = temp & "units=" & Chr(34) & "mm" & Chr(34)
                End If
            Else
                ' The same four units with a leading comma, for when an earlier argument exists.
                ' Both tables must follow cb_units' item order.
                If cb_units.SelectedIndex = 1 Then
                    temp = temp & ", units=" & Chr(34) & "in" & Chr(34)
                ElseIf cb_units.SelectedIndex = 2 Then
                    temp = temp & ", units=" & Chr(34) & "px" & Chr(34)
                ElseIf cb_units.SelectedIndex = 3 Then
                    temp = temp & ", units=" & Chr(34) & "cm" & Chr(34)
                ElseIf cb_units.SelectedIndex = 4 Then
                    temp = temp & ", units=" & Chr(34) & "mm" & Chr(34)
                End If
            End If
        End If

        ' The name written is pointsize, all lower case, whatever the text box is called.
        If txt_pointSize.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "pointsize=" & txt_pointSize.Text
            Else
                temp = temp & ", pointsize=" & txt_pointSize.Text
            End If
        End If

        ' taa and gaa come last and follow the same first-argument test as every other field.
        If txt_taa.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "taa=" & txt_taa.Text
            Else
                temp = temp & ", taa=" & txt_taa.Text
            End If
        End If

        If txt_gaa.Text <> "" Then
            If temp.Length = 1 Then
                temp = temp & "gaa=" & txt_gaa.Text
            Else
                temp = temp & ", gaa=" & txt_gaa.Text
            End If
        End If

        ' The closing parenthesis is added last, so an all-empty form gives "()". A full example
        ' is "(file="p.png", type="png16m", height=6, width=8, units="in", res=300)". ReturnCode
        ' and isApply are set before Close, so both are ready when the caller regains control.
        ReturnCode = temp & ")" : Me.isApply = True : Me.Close()
    End Sub

End Class
