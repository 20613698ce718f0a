''' <summary>
''' Dialog window that builds the argument list for the lattice panel.histogram function from text
''' boxes and two drop-down lists, and hands it back through public fields. Button2 (OK, or the
''' Enter key) builds the list, stores it in ReturnCode, sets IsApply and closes. Button1, Escape or
''' closing the window leaves both fields untouched. F1 opens the panel.histogram help page through
''' the main window. The Loaded handler caps the first-shown height at 500.
''' </summary>
Public Class lattice_panel_histogram

    ''' <summary>
    ''' Becomes True only in Button2_Click; any other way of closing leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False 'gets sets if clicked OK-button
    ''' <summary>
    ''' Holds the finished list such as "(breaks=20, type="density")", "()" when nothing was filled
    ''' in, or "" if OK was never pressed.
    ''' </summary>
    Public ReturnCode As String = "" 'gets sets if clicked OK-button
    ''' <summary>
    ''' Cleared after the first Loaded event so the height cap runs once.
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
            ' Enter reuses the OK handler; it ignores sender and e, so Nothing is passed.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Windows.Input.Key.F1 Then
            ' CType throws if the application's main window is not a MainWindow.
            Dim myMain As MainWindow = CType(System.Windows.Application.Current.MainWindow, MainWindow)
            myMain.myRHelp.GetFunctionHelpOut("lattice", "panel.histogram")
        End If

    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        'resolve compatibility issue AvalonDock and SizeToContent
        If FirstLoad Then
            ' Windows up to 500 high keep sizing to their content; taller ones switch to manual
            ' sizing at exactly 500.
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

        ' A Length of 1 means only "(" is present, which is how every block below knows whether to
        ' put ", " before its argument. Text boxes are copied unchanged and appear in block order.
        Dim myReturn As String = "("

        If Not txt_x.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "x=" & txt_x.Text
            Else
                myReturn = myReturn & ", x=" & txt_x.Text
            End If
        End If

        If Not txt_breaks.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "breaks=" & txt_breaks.Text
            Else
                myReturn = myReturn & ", breaks=" & txt_breaks.Text
            End If
        End If

        ' Index 0 leaves the argument out so the function's own default applies; 1 writes FALSE
        ' and 2 writes TRUE, in the upper-case logical form used in the generated call.
        If cb_equal_widths.SelectedIndex > 0 Then
            If myReturn.Length = 1 Then
                If cb_equal_widths.SelectedIndex = 1 Then
                    myReturn &= "equal.widths=FALSE"
                ElseIf cb_equal_widths.SelectedIndex = 2 Then
                    myReturn &= "equal.widths=TRUE"
                End If
            Else
                If cb_equal_widths.SelectedIndex = 1 Then
                    myReturn &= ", equal.widths=FALSE"
                ElseIf cb_equal_widths.SelectedIndex = 2 Then
                    myReturn &= ", equal.widths=TRUE"
                End If
            End If
        End If

        ' Index 0 omits type; 1, 2 and 3 write the quoted strings "percent", "density" and
        ' "count". Any higher index adds nothing, and no comma is added either, so the list stays
        ' well formed.
        If cb_type.SelectedIndex > 0 Then
            If myReturn.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    myReturn &= "type=""percent"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    myReturn &= "type=""density"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    myReturn &= "type=""count"""
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    myReturn &= ", type=""percent"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    myReturn &= ", type=""density"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    myReturn &= ", type=""count"""
                End If
            End If
        End If

        If Not txt_nint.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "nint=" & txt_nint.Text
            Else
                myReturn = myReturn & ", nint=" & txt_nint.Text
            End If
        End If

        If Not txt_alpha.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "alpha=" & txt_alpha.Text
            Else
                myReturn = myReturn & ", alpha=" & txt_alpha.Text
            End If
        End If

        If Not txt_col.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "col=" & txt_col.Text
            Else
                myReturn = myReturn & ", col=" & txt_col.Text
            End If
        End If

        If Not txt_border.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "border=" & txt_border.Text
            Else
                myReturn = myReturn & ", border=" & txt_border.Text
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

        If Not txt_identifier.Text = "" Then
            If myReturn.Length = 1 Then
                myReturn = myReturn & "identifier=" & txt_identifier.Text
            Else
                myReturn = myReturn & ", identifier=" & txt_identifier.Text
            End If
        End If

        ' Example: breaks = "20", equal.widths index 2 and type index 3 give "(breaks=20,
        ' equal.widths=TRUE, type="count")".
        Me.ReturnCode = myReturn & ")"
        IsApply = True
        Me.Close()

    End Sub

#End Region

End Class
