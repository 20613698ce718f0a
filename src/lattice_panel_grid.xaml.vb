''' <summary>
''' Dialog window that builds the argument list for the lattice panel.grid function from its text
''' boxes and hands it back through public fields. Button2 (OK, or the Enter key) builds the list,
''' stores it in ReturnCode, sets IsApply and closes. Button1, Escape or closing the window leaves
''' both fields at their defaults, so a caller reading them after the window closes can tell a
''' cancel from an apply by IsApply. F1 asks the main window's help object for the panel.grid page,
''' and the Loaded handler caps the height at 500 the first time the window loads.
''' </summary>
Public Class lattice_panel_grid

    ''' <summary>
    ''' Stays False when the window is closed by Escape, Button1 or the title bar, because only
    ''' Button2_Click sets it.
    ''' </summary>
    Public IsApply As Boolean = False 'gets sets if clicked OK-button
    ''' <summary>
    ''' Holds the parenthesised list, for example "(h=3, lty=2)", or "()" when every box is empty;
    ''' it stays "" unless Button2_Click ran.
    ''' </summary>
    Public ReturnCode As String = "" 'gets sets if clicked OK-button
    ''' <summary>
    ''' Cleared after the first Loaded event, so later Loaded events leave the window height as it
    ''' is.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Public Sub New()

        InitializeComponent()

    End Sub

#Region "general functions"

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp

        If e.Key = Windows.Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Windows.Input.Key.Enter Then
            ' Enter takes the same path as the OK button; the handler never reads sender or e, so
            ' passing Nothing is harmless.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            ' CType throws if the application's main window is not a MainWindow.
            Dim myMain As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
            myMain.myRHelp.GetFunctionHelpOut("lattice", "panel.grid")
        End If

    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'resolve compatibility issue AvalonDock and SizeToContent
        If FirstLoad Then
            ' Only a window taller than 500 is changed: it switches to manual sizing with a fixed
            ' height of 500, while shorter windows keep sizing to their content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If

    End Sub

#End Region

#Region "form pressed buttons"

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click

        ' The string starts as "(" alone, so Length = 1 means no argument has been added yet, and
        ' each block below uses that test to decide whether a ", " separator goes in front.
        ' Arguments appear in the order of these blocks. Each box's text is copied unchanged, so
        ' it must already be written the way the target call expects, for example a colour name
        ' with its own quotes.
        Dim myReturn As String = "("

        If Not txt_h.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "h=" & txt_h.Text
            Else
                myReturn = myReturn & ", h=" & txt_h.Text
            End If
        End If

        If Not txt_v.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "v=" & txt_v.Text
            Else
                myReturn = myReturn & ", v=" & txt_v.Text
            End If
        End If

        If Not txt_col.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "col=" & txt_col.Text
            Else
                myReturn = myReturn & ", col=" & txt_col.Text
            End If
        End If

        If Not txt_col_line.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "col.line=" & txt_col_line.Text
            Else
                myReturn = myReturn & ", col.line=" & txt_col_line.Text
            End If
        End If

        If Not txt_lty.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "lty=" & txt_lty.Text
            Else
                myReturn = myReturn & ", lty=" & txt_lty.Text
            End If
        End If

        If Not txt_lwd.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "lwd=" & txt_lwd.Text
            Else
                myReturn = myReturn & ", lwd=" & txt_lwd.Text
            End If
        End If

        If Not txt_x.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "x=" & txt_x.Text
            Else
                myReturn = myReturn & ", x=" & txt_x.Text
            End If
        End If

        If Not txt_y.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "y=" & txt_y.Text
            Else
                myReturn = myReturn & ", y=" & txt_y.Text
            End If
        End If

        If Not txt_identifier.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "identifier=" & txt_identifier.Text
            Else
                myReturn = myReturn & ", identifier=" & txt_identifier.Text
            End If
        End If

        ' Example: h = "3" and lty = "2" with every other box empty give "(h=3, lty=2)"; all boxes
        ' empty give "()".
        Me.ReturnCode = myReturn & ")"
        IsApply = True
        Me.Close()

    End Sub

#End Region

End Class
