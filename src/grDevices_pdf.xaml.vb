' Collects options for R's grDevices pdf() call in a WPF dialog and builds them into a
' parenthesised argument list. On Apply, from Button2 or the Return key, Button2_Click walks the
' fields in a fixed order and appends each filled text box and each combo box set past index 0 as
' "name=value". It stores the result in ReturnCode, sets IsApply and closes the window. Escape and
' Button1 close without touching either field, so IsApply stays False and ReturnCode stays empty.
' That pair is what tells an Apply apart from a cancel. F1 opens the pdf help page through the
' main window's help object.
Imports System.Windows
Imports System.Windows.Controls


Public Class grDevices_pdf
    ''' <summary>
    ''' Guards the height limit in my_Loaded so it runs on the first Loaded event only; later Loaded
    ''' events leave the user's sizing alone.
    ''' </summary>
    Private FirstLoad As Boolean = True
    ''' <summary>
    ''' Set to True only at the end of Button2_Click, after ReturnCode has been filled.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the argument list, including both parentheses, once Apply has run; stays empty
    ''' otherwise.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keyboard shortcuts: Escape cancels, Return applies the same way Button2 does, and F1 shows
    ''' help for grDevices::pdf.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Return Then
            ' Nothing is passed for both arguments, which is harmless because Button2_Click never
            ' reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' The application's main window is cast to MainWindow to reach its myRHelp member.
            Dim f As MainWindow = Windows.Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "pdf")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' ActualHeight is the height the content produced. For example, content 720 units tall
            ' gives a 500-unit window, while content 400 units tall keeps its natural size.
            If Me.ActualHeight > 500 Then
                ' Sizing is switched to manual before the height is set, so the fixed 500 takes
                ' the place of the content-driven height.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click


        ' command starts as "(", so Length = 1 means no argument has been added yet. Every block
        ' below uses that test to decide whether to prefix ", ". For example, filling only width 7
        ' and height 5 yields "(width=7, height=5)".
        Dim command As String = "("

        If txt_file.Text <> "" Then
            ' Text-box values are pasted verbatim with no quoting. A file name must therefore
            ' already be typed as an R string, with its quotes, to form a valid call. Because file
            ' comes first, it never needs a leading comma.
            command += "file=" & txt_file.Text
        End If

        If txt_width.Text <> "" Then
            If command.Length = 1 Then
                command += "width=" & txt_width.Text
            Else
                command += ", width=" & txt_width.Text
            End If
        End If


        ' The height box is checked after width, so the order of arguments in the result follows
        ' the order of these blocks, not the dialog layout.
        If txt_heigth.Text <> "" Then
            If command.Length = 1 Then
                command += "height=" & txt_heigth.Text
            Else
                command += ", height=" & txt_heigth.Text
            End If
        End If

        ' For each TRUE/FALSE combo box, index 0 leaves the argument out so R's default applies,
        ' index 1 writes FALSE and index 2 writes TRUE. Any higher index passes the > 0 test but
        ' appends nothing.
        If cb_onefile.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_onefile.SelectedIndex = 1 Then
                    command += "onefile=FALSE"
                ElseIf cb_onefile.SelectedIndex = 2 Then
                    command += "onefile=TRUE"
                End If

            Else
                If cb_onefile.SelectedIndex = 1 Then
                    command += ", onefile=FALSE"
                ElseIf cb_onefile.SelectedIndex = 2 Then
                    command += ", onefile=TRUE"
                End If

            End If
        End If

        ' Like the other text boxes, family, title, fonts and version are inserted as typed, so
        ' string values need their own quotes.
        If txt_family.Text <> "" Then
            If command.Length = 1 Then
                command += "family=" & txt_family.Text
            Else
                command += ", family=" & txt_family.Text
            End If
        End If


        If txt_title.Text <> "" Then
            If command.Length = 1 Then
                command += "title=" & txt_title.Text
            Else
                command += ", title=" & txt_title.Text
            End If
        End If


        If txt_fonts.Text <> "" Then
            If command.Length = 1 Then
                command += "fonts=" & txt_fonts.Text
            Else
                command += ", fonts=" & txt_fonts.Text
            End If
        End If


        If txt_version.Text <> "" Then
            If command.Length = 1 Then
                command += "version=" & txt_version.Text
            Else
                command += ", version=" & txt_version.Text
            End If
        End If

        ' Paper indexes 1 to 8 map to fixed names that the code quotes itself, unlike the text
        ' boxes. For example, index 6 yields paper ="a4r". The space before the equals sign is
        ' accepted by R.
        If cb_paper.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_paper.SelectedIndex = 1 Then
                    command += "paper =""a4"""
                ElseIf cb_paper.SelectedIndex = 2 Then
                    command += "paper =""letter"""
                ElseIf cb_paper.SelectedIndex = 3 Then
                    command += "paper =""legal"""
                ElseIf cb_paper.SelectedIndex = 4 Then
                    command += "paper =""executive"""
                ElseIf cb_paper.SelectedIndex = 5 Then
                    command += "paper =""special"""
                ElseIf cb_paper.SelectedIndex = 6 Then
                    command += "paper =""a4r"""
                ElseIf cb_paper.SelectedIndex = 7 Then
                    command += "paper =""USr"""
                ElseIf cb_paper.SelectedIndex = 8 Then
                    command += "paper =""default"""
                End If

            Else
                If cb_paper.SelectedIndex = 1 Then
                    command += ", paper =""a4"""
                ElseIf cb_paper.SelectedIndex = 2 Then
                    command += ", paper =""letter"""
                ElseIf cb_paper.SelectedIndex = 3 Then
                    command += ", paper =""legal"""
                ElseIf cb_paper.SelectedIndex = 4 Then
                    command += ", paper =""executive"""
                ElseIf cb_paper.SelectedIndex = 5 Then
                    command += ", paper =""special"""
                ElseIf cb_paper.SelectedIndex = 6 Then
                    command += ", paper =""a4r"""
                ElseIf cb_paper.SelectedIndex = 7 Then
                    command += ", paper =""USr"""
                ElseIf cb_paper.SelectedIndex = 8 Then
                    command += ", paper =""default"""
                End If

            End If
        End If


        ' Encoding, bg and fg are also inserted verbatim, so a colour such as white must be typed
        ' with quotes to be passed as a string.
        If txt_encoding.Text <> "" Then
            If command.Length = 1 Then
                command += "encoding=" & txt_encoding.Text
            Else
                command += ", encoding=" & txt_encoding.Text
            End If
        End If


        If txt_bg.Text <> "" Then
            If command.Length = 1 Then
                command += "bg=" & txt_bg.Text
            Else
                command += ", bg=" & txt_bg.Text
            End If
        End If


        If txt_fg.Text <> "" Then
            If command.Length = 1 Then
                command += "fg=" & txt_fg.Text
            Else
                command += ", fg=" & txt_fg.Text
            End If
        End If


        ' The point-size text box maps to R's lowercase pointsize argument.
        If txt_pointSize.Text <> "" Then
            If command.Length = 1 Then
                command += "pointsize=" & txt_pointSize.Text
            Else
                command += ", pointsize=" & txt_pointSize.Text
            End If
        End If


        ' pagecentre follows the same 0 = omit, 1 = FALSE, 2 = TRUE scheme as the other logical
        ' options.
        If cb_pagecentre.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_pagecentre.SelectedIndex = 1 Then
                    command += "pagecentre=FALSE"
                ElseIf cb_pagecentre.SelectedIndex = 2 Then
                    command += "pagecentre=TRUE"
                End If

            Else
                If cb_pagecentre.SelectedIndex = 1 Then
                    command += ", pagecentre=FALSE"
                ElseIf cb_pagecentre.SelectedIndex = 2 Then
                    command += ", pagecentre=TRUE"
                End If

            End If
        End If


        ' Colour-model indexes 1 to 4 map to the quoted names srgb, gray, grey and cmyk. Index 0
        ' omits the argument, and anything above 4 appends nothing.
        If cb_colorModel.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_colorModel.SelectedIndex = 1 Then
                    command += "colormodel =""srgb"""
                ElseIf cb_colorModel.SelectedIndex = 2 Then
                    command += "colormodel =""gray"""
                ElseIf cb_colorModel.SelectedIndex = 3 Then
                    command += "colormodel =""grey"""
                ElseIf cb_colorModel.SelectedIndex = 4 Then
                    command += "colormodel =""cmyk"""
                End If

            Else
                If cb_colorModel.SelectedIndex = 1 Then
                    command += ", colormodel =""srgb"""
                ElseIf cb_colorModel.SelectedIndex = 2 Then
                    command += ", colormodel =""gray"""
                ElseIf cb_colorModel.SelectedIndex = 3 Then
                    command += ", colormodel =""grey"""
                ElseIf cb_colorModel.SelectedIndex = 4 Then
                    command += ", colormodel =""cmyk"""
                End If

            End If
        End If

        ' useDingbats, useKerning and fillOddEven below each use the same three-state combo
        ' mapping.
        If cb_useDingbats.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_useDingbats.SelectedIndex = 1 Then
                    command += "useDingbats=FALSE"
                ElseIf cb_useDingbats.SelectedIndex = 2 Then
                    command += "useDingbats=TRUE"
                End If

            Else
                If cb_useDingbats.SelectedIndex = 1 Then
                    command += ", useDingbats=FALSE"
                ElseIf cb_useDingbats.SelectedIndex = 2 Then
                    command += ", useDingbats=TRUE"
                End If

            End If
        End If


        If cb_useKerning.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_useKerning.SelectedIndex = 1 Then
                    command += "useKerning=FALSE"
                ElseIf cb_useKerning.SelectedIndex = 2 Then
                    command += "useKerning=TRUE"
                End If

            Else
                If cb_useKerning.SelectedIndex = 1 Then
                    command += ", useKerning=FALSE"
                ElseIf cb_useKerning.SelectedIndex = 2 Then
                    command += ", useKerning=TRUE"
                End If

            End If
        End If


        If cb_fillOddEven.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_fillOddEven.SelectedIndex = 1 Then
                    command += "fillOddEven=FALSE"
                ElseIf cb_fillOddEven.SelectedIndex = 2 Then
                    command += "fillOddEven=TRUE"
                End If

            Else
                If cb_fillOddEven.SelectedIndex = 1 Then
                    command += ", fillOddEven=FALSE"
                ElseIf cb_fillOddEven.SelectedIndex = 2 Then
                    command += ", fillOddEven=TRUE"
                End If

            End If
        End If


        ' maxRasters is taken as typed, so a non-numeric entry is passed through to R unchanged.
        If txt_maxRasters.Text <> "" Then
            If command.Length = 1 Then
                command += "maxRasters=" & txt_maxRasters.Text
            Else
                command += ", maxRasters=" & txt_maxRasters.Text
            End If
        End If


        ' compress is the last argument considered, so when it is set it ends the list.
        If cb_compress.SelectedIndex > 0 Then
            If command.Length = 1 Then
                If cb_compress.SelectedIndex = 1 Then
                    command += "compress=FALSE"
                ElseIf cb_compress.SelectedIndex = 2 Then
                    command += "compress=TRUE"
                End If

            Else
                If cb_compress.SelectedIndex = 1 Then
                    command += ", compress=FALSE"
                ElseIf cb_compress.SelectedIndex = 2 Then
                    command += ", compress=TRUE"
                End If

            End If
        End If

        ' The closing parenthesis completes the list. With nothing filled in, the result is "()",
        ' which calls pdf with all defaults.
        ReturnCode = command & ")"
        ' IsApply is set only on this path, so a True value always comes with a filled ReturnCode.
        IsApply = True

        ' Closing here ends the dialog right after the results are stored; no further input is
        ' read.
        Me.Close()

    End Sub
End Class
