' Collects settings for a symbols plot of the graphics package and turns them into one
' parenthesised argument list. Each text box or combo box that has a value adds one argument, in a
' fixed order, and empty ones are left out. Pressing Enter or Button2 builds the list, stores it
' in ReturnCode, sets IsApply and closes the window. Escape or Button1 closes the window without
' touching either field. The code that opened the window can then read both fields after it
' closes.
Imports System.Windows

''' <summary>
''' Interaction logic for graphics_symbols.xaml
''' </summary>
Partial Public Class graphics_symbols
    Inherits Window

    ''' <summary>
    ''' Only Button2_Click sets this to True, so after the window closes the caller can tell an
    ''' apply from a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the user applies, and is then the full text from the opening to the
    ''' closing parenthesis.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height check in my_Loaded run only the first time Loaded fires.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Enter runs the apply handler directly; passing Nothing is harmless because the
            ' handler never reads sender or e.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' F1 assumes the application's main window is a MainWindow; the cast fails if it is
            ' some other type.
            Dim F As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            F.myRHelp.GetFunctionHelpOut("graphics", "symbols")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' The window starts sized to its content; switching to Manual lets the fixed
                ' height of 500 hold when the content would be taller.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            Me.FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The list starts as "(" alone, so a length of 1 means no argument has been added yet and
        ' the next one needs no leading comma. For example, x "a" and y "b" give "(a, y=b)", while
        ' y "b" alone gives "(y=b)".
        Dim CurrentRCode As String = "("
        'x
        If txt_x.Text <> "" Then
            ' x is added by position, with no "x=" name, so it must stay the first argument added.
            CurrentRCode += txt_x.Text
        End If
        'y
        If txt_y.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "y=" + txt_y.Text
            Else
                CurrentRCode += ", y=" + txt_y.Text
            End If
        End If
        'circles
        If txt_circles.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "circles=" + txt_circles.Text
            Else
                CurrentRCode += ", circles=" + txt_circles.Text
            End If
        End If
        'squares
        If txt_squares.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "squares=" + txt_squares.Text
            Else
                CurrentRCode += ", squares=" + txt_squares.Text
            End If
        End If
        'rectangles
        If txt_rectangles.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "rectangles=" + txt_rectangles.Text
            Else
                CurrentRCode += ", rectangles=" + txt_rectangles.Text
            End If
        End If
        'stars
        If txt_stars.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "stars=" + txt_stars.Text
            Else
                CurrentRCode += ", stars=" + txt_stars.Text
            End If
        End If
        'thermometers
        If txt_thermometers.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "thermometers=" + txt_thermometers.Text
            Else
                CurrentRCode += ", thermometers=" + txt_thermometers.Text
            End If
        End If
        'boxplots
        If txt_boxplots.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "boxplots=" + txt_boxplots.Text
            Else
                CurrentRCode += ", boxplots=" + txt_boxplots.Text
            End If
        End If
        'inches
        If txt_inches.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "inches=" + txt_inches.Text
            Else
                CurrentRCode += ", inches=" + txt_inches.Text
            End If
        End If
        'add
        If cb_add.SelectedIndex > 0 Then
            If CurrentRCode.Length = 1 Then
                If cb_add.SelectedIndex = 1 Then CurrentRCode += "add=FALSE"
                If cb_add.SelectedIndex = 2 Then CurrentRCode += "add=TRUE"
            Else
                If cb_add.SelectedIndex = 1 Then CurrentRCode += ", add=FALSE"
                If cb_add.SelectedIndex = 2 Then CurrentRCode += ", add=TRUE"
            End If
        End If
        'fg
        If txt_fg.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "fg=" + txt_fg.Text
            Else
                CurrentRCode += ", fg=" + txt_fg.Text
            End If
        End If
        'bg
        If txt_bg.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "bg=" + txt_bg.Text
            Else
                CurrentRCode += ", bg=" + txt_bg.Text
            End If
        End If
        'xlab
        If txt_xlab.Text <> "" Then
            ' Box text is pasted in as typed, with no quoting, so text values such as labels or a
            ' title need their quotes typed in the box.
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "xlab=" + txt_xlab.Text
            Else
                CurrentRCode += ", xlab=" + txt_xlab.Text
            End If
        End If
        'ylab
        If txt_ylab.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "ylab=" + txt_ylab.Text
            Else
                CurrentRCode += ", ylab=" + txt_ylab.Text
            End If
        End If
        'main
        If txt_main.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "main=" + txt_main.Text
            Else
                CurrentRCode += ", main=" + txt_main.Text
            End If
        End If
        'xlim
        If txt_xlim.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "xlim=" + txt_xlim.Text
            Else
                CurrentRCode += ", xlim=" + txt_xlim.Text
            End If
        End If
        'ylim
        If txt_ylim.Text <> "" Then
            If CurrentRCode.Length = 1 Then
                CurrentRCode += "ylim=" + txt_ylim.Text
            Else
                CurrentRCode += ", ylim=" + txt_ylim.Text
            End If
        End If
        ' If every box is empty and no add option is chosen, the result is "()".
        ReturnCode = CurrentRCode + ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
