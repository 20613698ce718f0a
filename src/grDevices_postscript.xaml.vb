' A WPF dialog that collects options for R's grDevices postscript function and assembles them into
' an argument-list string. The user fills text boxes and combo boxes, then Button2 or the Return
' key runs Button2_Click, which writes the list to ReturnCode, sets IsApply and closes the window.
' Escape and Button1 close the window without touching either field, so a caller should check
' IsApply before reading ReturnCode. F1 opens help for postscript through the main window, and the
' Loaded handler caps the dialog's height once.
Imports System.Windows

Public Class grDevices_postscript

  ''' <summary>
  ''' Stays False unless Button2_Click runs to its end, so the caller can tell an apply from a
  ''' cancel.
  ''' </summary>
  Public IsApply As Boolean = False
  ''' <summary>
  ''' Empty until apply; then it holds the parenthesised argument list, for example (onefile=FALSE,
  ''' title=x).
  ''' </summary>
  Public ReturnCode As String = ""

  ''' <summary>
  ''' Guards my_Loaded so that the height check and clamp run only on the first Loaded event.
  ''' </summary>
  Private FirstLoad As Boolean = True

  Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
    ' Escape leaves IsApply False and ReturnCode empty, so it acts as a cancel.
    If e.Key = Windows.Input.Key.Escape Then
      Me.Close()
    ElseIf e.Key = Windows.Input.Key.Return Then
      ' Button2_Click never reads sender or e, so passing Nothing runs the same apply path as a
      ' click.
      Button2_Click(Nothing, Nothing)
    ElseIf e.Key = Windows.Input.Key.F1 Then
      ' Help goes through the main window's myRHelp object, keyed by the package name and the
      ' function name.
      Dim MainWin As MainWindow = Application.Current.MainWindow
      MainWin.myRHelp.GetFunctionHelpOut("grDevices", "postscript")
    End If
  End Sub
  Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
    If Me.FirstLoad Then
      'There is a bug at the moment (in WPF) that will cause the sizeToContent to be ignored
      If Me.ActualHeight > 500 Then
        Me.SizeToContent = Windows.SizeToContent.Manual
        Me.Height = 500
      End If
      Me.FirstLoad = False
    End If
  End Sub

  Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
    ' Closes exactly as Escape does, so the dialog counts as cancelled.
    Me.Close()
  End Sub
  Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

    ' lstr starts as "(", so Length = 1 means no argument has been appended yet. Each block below
    ' uses that test to decide whether to prefix ", ". Arguments come out in block order: with
    ' cb_onefile at index 1 and title x, the result is (onefile=FALSE, title=x).
    Dim lstr As String = "("
    ' Text-box values are inserted verbatim with no quoting, so the user must type valid R, such
    ' as a quoted path, for the call to parse.
    If Me.txt_file.Text <> "" Then
      lstr &= "file=" & txt_file.Text
    End If
    ' Tri-state combos share this pattern. Index 0 leaves the argument out so R's default applies,
    ' 1 writes FALSE and 2 writes TRUE. Any other index adds nothing, and then Length still
    ' decides the next separator correctly.
    If Me.cb_onefile.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If cb_onefile.SelectedIndex = 1 Then
          lstr &= "onefile=FALSE"
        ElseIf Me.cb_onefile.SelectedIndex = 2 Then
          lstr &= "onefile=TRUE"
        End If
      Else
        If cb_onefile.SelectedIndex = 1 Then
          lstr &= ", onefile=FALSE"
        ElseIf Me.cb_onefile.SelectedIndex = 2 Then
          lstr &= ", onefile=TRUE"
        End If
      End If
    End If
    ' family is written verbatim like file, so a font family name needs its own quotes.
    If Me.txt_family.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "family=" & Me.txt_family.Text
      Else
        lstr &= ", family=" & Me.txt_family.Text
      End If
    End If
    If Me.txt_title.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "title=" & Me.txt_title.Text
      Else
        lstr &= ", title=" & Me.txt_title.Text
      End If
    End If
    If Me.txt_fonts.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "fonts=" & Me.txt_fonts.Text
      Else
        lstr &= ", fonts=" & Me.txt_fonts.Text
      End If
    End If
    ' Index 0 omits encoding. Indices 1 to 6 map to the listed names wrapped in Chr(34) double
    ' quotes, and a higher index appends nothing.
    If Me.cb_encoding.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_encoding.SelectedIndex = 1 Then
          lstr &= "encoding=" & Chr(34) & "default" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 2 Then
          lstr &= "encoding=" & Chr(34) & "CP1250.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 3 Then
          lstr &= "encoding=" & Chr(34) & "CP1251.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 4 Then
          lstr &= "encoding=" & Chr(34) & "CP1253.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 5 Then
          lstr &= "encoding=" & Chr(34) & "CP1257.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 6 Then
          lstr &= "encoding=" & Chr(34) & "WinAnsi.enc" & Chr(34)
        End If
      Else
        If Me.cb_encoding.SelectedIndex = 1 Then
          lstr &= ", encoding=" & Chr(34) & "default" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 2 Then
          lstr &= ", encoding=" & Chr(34) & "CP1250.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 3 Then
          lstr &= ", encoding=" & Chr(34) & "CP1251.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 4 Then
          lstr &= ", encoding=" & Chr(34) & "CP1253.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 5 Then
          lstr &= ", encoding=" & Chr(34) & "CP1257.enc" & Chr(34)
        ElseIf Me.cb_encoding.SelectedIndex = 6 Then
          lstr &= ", encoding=" & Chr(34) & "WinAnsi.enc" & Chr(34)
        End If
      End If
    End If
    ' bg and fg are passed as typed, so a colour name needs quotes while an R expression can go in
    ' unquoted.
    If Me.txt_bg.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "bg=" & Me.txt_bg.Text
      Else
        lstr &= ", bg=" & Me.txt_bg.Text
      End If
    End If
    If Me.txt_fg.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "fg=" & Me.txt_fg.Text
      Else
        lstr &= ", fg=" & Me.txt_fg.Text
      End If
    End If
    If Me.txt_width.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "width=" & Me.txt_width.Text
      Else
        lstr &= ", width=" & Me.txt_width.Text
      End If
    End If
    ' The control named txt_heigth feeds the height argument.
    If Me.txt_heigth.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "height=" & Me.txt_heigth.Text
      Else
        lstr &= ", height=" & Me.txt_heigth.Text
      End If
    End If
    ' Same tri-state mapping as onefile: 1 gives horizontal=FALSE and 2 gives horizontal=TRUE.
    If Me.cb_horizonzal.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_horizonzal.SelectedIndex = 1 Then
          lstr &= "horizontal=FALSE"
        ElseIf Me.cb_horizonzal.SelectedIndex = 2 Then
          lstr &= "horizontal=TRUE"
        End If
      Else
        If Me.cb_horizonzal.SelectedIndex = 1 Then
          lstr &= ", horizontal=FALSE"
        ElseIf Me.cb_horizonzal.SelectedIndex = 2 Then
          lstr &= ", horizontal=TRUE"
        End If
      End If
    End If
    If Me.txt_pointSize.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "pointsize=" & Me.txt_pointSize.Text
      Else
        lstr &= ", pointsize=" & Me.txt_pointSize.Text
      End If
    End If
    ' Paper indices 1 to 6 map to the quoted names below. The space in "paper =" is harmless
    ' because R ignores whitespace around = in call arguments.
    If Me.cb_paper.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_paper.SelectedIndex = 1 Then
          lstr &= "paper =" & Chr(34) & "a4" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 2 Then
          lstr &= "paper =" & Chr(34) & "letter" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 3 Then
          lstr &= "paper =" & Chr(34) & "legal" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 4 Then
          lstr &= "paper =" & Chr(34) & "executive" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 5 Then
          lstr &= "paper =" & Chr(34) & "special" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 6 Then
          lstr &= "paper =" & Chr(34) & "default" & Chr(34)
        End If
      Else
        If Me.cb_paper.SelectedIndex = 1 Then
          lstr &= ", paper =" & Chr(34) & "a4" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 2 Then
          lstr &= ", paper =" & Chr(34) & "letter" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 3 Then
          lstr &= ", paper =" & Chr(34) & "legal" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 4 Then
          lstr &= ", paper =" & Chr(34) & "executive" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 5 Then
          lstr &= ", paper =" & Chr(34) & "special" & Chr(34)
        ElseIf Me.cb_paper.SelectedIndex = 6 Then
          lstr &= ", paper =" & Chr(34) & "default" & Chr(34)
        End If
      End If
    End If
    ' pagecentre, print.it, useKerning and fillOddEven all use the 0 omit, 1 FALSE, 2 TRUE
    ' mapping.
    If Me.cb_pagecentre.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_pagecentre.SelectedIndex = 1 Then
          lstr &= "pagecentre=FALSE"
        ElseIf Me.cb_pagecentre.SelectedIndex = 2 Then
          lstr &= "pagecentre=TRUE"
        End If
      Else
        If Me.cb_pagecentre.SelectedIndex = 1 Then
          lstr &= ", pagecentre=FALSE"
        ElseIf Me.cb_pagecentre.SelectedIndex = 2 Then
          lstr &= ", pagecentre=TRUE"
        End If
      End If
    End If
    If Me.cb_printIt.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_printIt.SelectedIndex = 1 Then
          lstr &= "print.it=FALSE"
        ElseIf Me.cb_printIt.SelectedIndex = 2 Then
          lstr &= "print.it=TRUE"
        End If
      Else
        If Me.cb_printIt.SelectedIndex = 1 Then
          lstr &= ", print.it=FALSE"
        ElseIf Me.cb_printIt.SelectedIndex = 2 Then
          lstr &= ", print.it=TRUE"
        End If

      End If
    End If
    ' command is inserted verbatim, so a shell command string must be typed with its quotes.
    If Me.txt_command.Text <> "" Then
      If lstr.Length = 1 Then
        lstr &= "command=" & Me.txt_command.Text
      Else
        lstr &= ", command=" & Me.txt_command.Text
      End If
    End If
    ' Colour model indices 1 to 7 map to the quoted names below, and index 0 omits the argument.
    If Me.cb_colorModel.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_colorModel.SelectedIndex = 1 Then
          lstr &= "colormodel =" & Chr(34) & "srgb" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 2 Then
          lstr &= "colormodel =" & Chr(34) & "srgb+gray" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 3 Then
          lstr &= "colormodel =" & Chr(34) & "rgb" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 4 Then
          lstr &= "colormodel =" & Chr(34) & "rgb-nogray" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 5 Then
          lstr &= "colormodel =" & Chr(34) & "gray" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 6 Then
          lstr &= "colormodel =" & Chr(34) & "grey" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 7 Then
          lstr &= "colormodel =" & Chr(34) & "cmyk" & Chr(34)
        End If
      Else
        If Me.cb_colorModel.SelectedIndex = 1 Then
          lstr &= ", colormodel =" & Chr(34) & "srgb" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 2 Then
          lstr &= ", colormodel =" & Chr(34) & "srgb+gray" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 3 Then
          lstr &= ", colormodel =" & Chr(34) & "rgb" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 4 Then
          lstr &= ", colormodel =" & Chr(34) & "rgb-nogray" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 5 Then
          lstr &= ", colormodel =" & Chr(34) & "gray" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 6 Then
          lstr &= ", colormodel =" & Chr(34) & "grey" & Chr(34)
        ElseIf Me.cb_colorModel.SelectedIndex = 7 Then
          lstr &= ", colormodel =" & Chr(34) & "cmyk" & Chr(34)
        End If
      End If
    End If
    If Me.cb_useKerning.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_useKerning.SelectedIndex = 1 Then
          lstr &= "useKerning=FALSE"
        ElseIf Me.cb_useKerning.SelectedIndex = 2 Then
          lstr &= "useKerning=TRUE"
        End If
      Else
        If Me.cb_useKerning.SelectedIndex = 1 Then
          lstr &= ", useKerning=FALSE"
        ElseIf Me.cb_useKerning.SelectedIndex = 2 Then
          lstr &= ", useKerning=TRUE"
        End If
      End If
    End If
    If Me.cb_fillOddEven.SelectedIndex > 0 Then
      If lstr.Length = 1 Then
        If Me.cb_fillOddEven.SelectedIndex = 1 Then
          lstr &= "fillOddEven=FALSE"
        ElseIf Me.cb_fillOddEven.SelectedIndex = 2 Then
          lstr &= "fillOddEven=TRUE"
        End If
      Else
        If Me.cb_fillOddEven.SelectedIndex = 1 Then
          lstr &= ", fillOddEven=FALSE"
        ElseIf Me.cb_fillOddEven.SelectedIndex = 2 Then
          lstr &= ", fillOddEven=TRUE"
        End If
      End If
    End If

    ' With nothing chosen the result is "()", an empty argument list. IsApply is set before Close
    ' so the caller sees both values once the dialog returns.
    ReturnCode = lstr & ")"
    Me.IsApply = True
    Me.Close()

  End Sub

End Class
