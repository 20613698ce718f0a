' Builds an argument list for a panel.smooth call from the dialog's text boxes and hands it to the
' caller through ReturnCode and IsApply. Button2 or Enter builds the string and closes the window.
' Button1 or Escape closes it without setting IsApply, so ReturnCode stays empty. F1 asks the main
' window's help object for the function's help.
Imports System.Windows
Imports System.Windows.Input

Public Class graphics_panel_smooth

    ''' <summary>
    ''' Only Button2_Click sets this to True, so the caller should check it before reading
    ''' ReturnCode.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height limit apply only on the first Loaded event, so later loads keep the user's
    ''' size.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyUp

        If e.Key = Key.Escape Then ' Close the form.
            Close()
        ElseIf e.Key = Key.Enter Then ' Apply.
            ' Enter reuses the apply handler and passes Nothing, which works because that handler
            ' never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then ' Help.
            ' The cast assumes the application's main window is a MainWindow.
            Dim myApp As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
            myApp.myRHelp.GetFunctionHelpOut("graphics", "panel.smooth")
        End If

    End Sub
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles MyBase.Loaded

        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                ' SizeToContent must be switched to Manual first, or the window keeps sizing to
                ' its content and ignores the new Height.
                SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click

        ' A length of 1 means only "(" is present and no argument has been added yet, which
        ' decides whether a ", " separator is needed.
        Dim StrReturn As String = "("
        ' x and y are positional and added without names, and empty boxes are skipped, so x="a"
        ' with span="0.5" gives "(a, span=0.5)".
        If txt_x.Text <> "" Then StrReturn &= txt_x.Text
        If txt_y.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= txt_y.Text
            Else
                StrReturn &= ", " & txt_y.Text
            End If
        End If

        If txt_col.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "col=" & txt_col.Text
            Else
                StrReturn &= ", col=" & txt_col.Text
            End If
        End If

        If txt_bg.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "bg=" & txt_bg.Text
            Else
                StrReturn &= ", bg=" & txt_bg.Text
            End If
        End If

        If txt_pch.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "pch=" & txt_pch.Text
            Else
                StrReturn &= ", pch=" & txt_pch.Text
            End If
        End If

        If txt_cex.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "cex=" & txt_cex.Text
            Else
                StrReturn &= ", cex=" & txt_cex.Text
            End If
        End If

        If txt_col_smooth.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "col.smooth=" & txt_col_smooth.Text
            Else
                StrReturn &= ", col.smooth=" & txt_col_smooth.Text
            End If
        End If
        If txt_span.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "span=" & txt_span.Text
            Else
                StrReturn &= ", span=" & txt_span.Text
            End If
        End If
        If txt_iter.Text <> "" Then
            If StrReturn.Length = 1 Then
                StrReturn &= "iter=" & txt_iter.Text
            Else
                StrReturn &= ", iter=" & txt_iter.Text
            End If
        End If

        ' If every box is empty, the result is "()". Box text is inserted exactly as typed,
        ' without quoting or checks.
        ReturnCode = StrReturn & ")"
        IsApply = True
        Close()

    End Sub

End Class
