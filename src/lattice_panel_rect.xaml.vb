' Builds an argument list for the lattice panel.rect function from a dialog's text boxes and three
' combo boxes. Pressing Button2 or Return reads each control in a fixed order and adds only the
' filled ones as name=value pairs. The string goes into ReturnCode, IsApply is set, and the window
' closes. Escape or Button1 closes it without touching either field, so a caller reads both after
' the window closes. F1 asks the main window's help object for the function's help.
Imports System.Windows
Imports System.Windows.Controls

Public Class lattice_panel_rect
    ''' <summary>
    ''' Only Button2_Click sets this to True, so it stays False when the window is closed by Escape,
    ''' by Button1 or by the title bar, which tells the caller whether ReturnCode holds a result.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless Apply runs. Afterwards it is always parenthesised, for example "(x=1,
    ''' col='red')" when only txt_x holds 1 and txt_col holds 'red', or "()" when nothing is filled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded run only the first time Loaded fires, so a later Loaded
    ''' cannot shrink a window the user has resized.
    ''' </summary>
    Dim FirstLoad As Boolean = True


    ''' <summary>
    ''' Return applies and Escape cancels, both from anywhere in the window, because the handler
    ''' listens on the window's KeyUp.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()

        ElseIf e.Key = Input.Key.Return Then
            ' Passes Nothing for both arguments, which works because Button2_Click never reads its
            ' sender or event args.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' CType throws if the application's main window is not a FasterR.MainWindow, so this
            ' help key depends on that host window.
            Dim f As FasterR.MainWindow = CType(System.Windows.Application.Current.MainWindow, FasterR.MainWindow)

            f.myRHelp.GetFunctionHelpOut("lattice", "panel.rect")
        End If
    End Sub
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If (FirstLoad) Then
            ' ActualHeight is the laid-out height after sizing to content. A window that comes out
            ' 720 tall is switched to manual sizing and fixed at 500, while one that comes out 400
            ' tall keeps sizing to its content.
            If (Me.ActualHeight > 500) Then
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' Starting from "(" lets Length = 1 mean that no argument has been added yet. Each block
        ' uses that test to decide whether to put ", " before its pair, so the first filled field
        ' never gets a leading comma.
        Dim xcall As String = "("


        ' The text goes in exactly as typed, with no quoting, trimming or validation. A string
        ' value therefore needs its quotes typed in the box, and text made only of spaces still
        ' counts as filled. The order of these blocks sets the order of the arguments.
        If (Me.txt_xleft.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "xleft=" & Me.txt_xleft.Text
            Else
                xcall &= ", xleft=" & Me.txt_xleft.Text
            End If
        End If

        If (Me.txt_ybottom.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "ybottom=" & Me.txt_ybottom.Text
            Else
                xcall &= ", ybottom=" & Me.txt_ybottom.Text
            End If
        End If

        If (Me.txt_xright.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "xright=" & Me.txt_xright.Text
            Else
                xcall &= ", xright=" & Me.txt_xright.Text
            End If
        End If

        If (Me.txt_ytop.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "ytop=" & Me.txt_ytop.Text
            Else
                xcall &= ", ytop=" & Me.txt_ytop.Text
            End If
        End If

        If (Me.txt_x.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "x=" & Me.txt_x.Text
            Else
                xcall &= ", x=" & Me.txt_x.Text
            End If
        End If

        If (Me.txt_y.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "y=" & Me.txt_y.Text
            Else
                xcall &= ", y=" & Me.txt_y.Text
            End If
        End If

        If (Me.txt_width.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "width=" & Me.txt_width.Text
            Else
                xcall &= ", width=" & Me.txt_width.Text
            End If
        End If

        If (Me.txt_height.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "height=" & Me.txt_height.Text
            Else
                xcall &= ", height=" & Me.txt_height.Text
            End If
        End If

        If (Me.txt_col.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "col=" & Me.txt_col.Text
            Else
                xcall &= ", col=" & Me.txt_col.Text
            End If
        End If

        If (Me.txt_border.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "border=" & Me.txt_border.Text
            Else
                xcall &= ", border=" & Me.txt_border.Text
            End If
        End If

        If (Me.txt_lty.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "lty=" & Me.txt_lty.Text
            Else
                xcall &= ", lty=" & Me.txt_lty.Text
            End If
        End If

        If (Me.txt_lwd.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "lwd=" & Me.txt_lwd.Text
            Else
                xcall &= ", lwd=" & Me.txt_lwd.Text
            End If
        End If

        If (Me.txt_alpha.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "alpha=" & Me.txt_alpha.Text
            Else
                xcall &= ", alpha=" & Me.txt_alpha.Text
            End If
        End If

        ' Index 0 means no choice, and the argument is left out. Indexes 1 to 6 map to left,
        ' right, centre, center, bottom and top. Any higher index passes this test but matches no
        ' branch, so nothing is added, not even the separator.
        If (Me.cb_just.SelectedIndex > 0) Then
            If (xcall.Length = 1) Then
                If (Me.cb_just.SelectedIndex = 1) Then
                    xcall &= "just=""left"""
                ElseIf (Me.cb_just.SelectedIndex = 2) Then
                    xcall &= "just=""right"""
                ElseIf (Me.cb_just.SelectedIndex = 3) Then
                    xcall &= "just=""centre"""
                ElseIf (Me.cb_just.SelectedIndex = 4) Then
                    xcall &= "just=""center"""
                ElseIf (Me.cb_just.SelectedIndex = 5) Then
                    xcall &= "just=""bottom"""
                ElseIf (Me.cb_just.SelectedIndex = 6) Then
                    xcall &= "just=""top"""
                End If
            Else
                If (Me.cb_just.SelectedIndex = 1) Then
                    xcall &= ", just=""left"""
                ElseIf (Me.cb_just.SelectedIndex = 2) Then
                    xcall &= ", just=""right"""
                ElseIf (Me.cb_just.SelectedIndex = 3) Then
                    xcall &= ", just=""centre"""
                ElseIf (Me.cb_just.SelectedIndex = 4) Then
                    xcall &= ", just=""center"""
                ElseIf (Me.cb_just.SelectedIndex = 5) Then
                    xcall &= ", just=""bottom"""
                ElseIf (Me.cb_just.SelectedIndex = 6) Then
                    xcall &= ", just=""top"""
                End If
            End If
        End If

        ' Uses the same index-to-string table as just. For example, index 3 with earlier arguments
        ' present adds ', hjust="centre"'.
        If (Me.cb_hjust.SelectedIndex > 0) Then
            If (xcall.Length = 1) Then
                If (Me.cb_hjust.SelectedIndex = 1) Then
                    xcall &= "hjust=""left"""
                ElseIf (Me.cb_hjust.SelectedIndex = 2) Then
                    xcall &= "hjust=""right"""
                ElseIf (Me.cb_hjust.SelectedIndex = 3) Then
                    xcall &= "hjust=""centre"""
                ElseIf (Me.cb_hjust.SelectedIndex = 4) Then
                    xcall &= "hjust=""center"""
                ElseIf (Me.cb_hjust.SelectedIndex = 5) Then
                    xcall &= "hjust=""bottom"""
                ElseIf (Me.cb_hjust.SelectedIndex = 6) Then
                    xcall &= "hjust=""top"""
                End If
            Else
                If (Me.cb_hjust.SelectedIndex = 1) Then
                    xcall &= ", hjust=""left"""
                ElseIf (Me.cb_hjust.SelectedIndex = 2) Then
                    xcall &= ", hjust=""right"""
                ElseIf (Me.cb_hjust.SelectedIndex = 3) Then
                    xcall &= ", hjust=""centre"""
                ElseIf (Me.cb_hjust.SelectedIndex = 4) Then
                    xcall &= ", hjust=""center"""
                ElseIf (Me.cb_hjust.SelectedIndex = 5) Then
                    xcall &= ", hjust=""bottom"""
                ElseIf (Me.cb_hjust.SelectedIndex = 6) Then
                    xcall &= ", hjust=""top"""
                End If
            End If
        End If

        ' vjust gets the same six choices, including left and right, with the same mapping, so
        ' these three blocks must be changed together if the list of combo items changes.
        If (Me.cb_vjust.SelectedIndex > 0) Then
            If (xcall.Length = 1) Then
                If (Me.cb_vjust.SelectedIndex = 1) Then
                    xcall &= "vjust=""left"""
                ElseIf (Me.cb_vjust.SelectedIndex = 2) Then
                    xcall &= "vjust=""right"""
                ElseIf (Me.cb_vjust.SelectedIndex = 3) Then
                    xcall &= "vjust=""centre"""
                ElseIf (Me.cb_vjust.SelectedIndex = 4) Then
                    xcall &= "vjust=""center"""
                ElseIf (Me.cb_vjust.SelectedIndex = 5) Then
                    xcall &= "vjust=""bottom"""
                ElseIf (Me.cb_vjust.SelectedIndex = 6) Then
                    xcall &= "vjust=""top"""
                End If
            Else
                If (Me.cb_vjust.SelectedIndex = 1) Then
                    xcall &= ", vjust=""left"""
                ElseIf (Me.cb_vjust.SelectedIndex = 2) Then
                    xcall &= ", vjust=""right"""
                ElseIf (Me.cb_vjust.SelectedIndex = 3) Then
                    xcall &= ", vjust=""centre"""
                ElseIf (Me.cb_vjust.SelectedIndex = 4) Then
                    xcall &= ", vjust=""center"""
                ElseIf (Me.cb_vjust.SelectedIndex = 5) Then
                    xcall &= ", vjust=""bottom"""
                ElseIf (Me.cb_vjust.SelectedIndex = 6) Then
                    xcall &= ", vjust=""top"""
                End If
            End If
        End If

        ' identifier and name.type are inserted verbatim like the other text boxes, so a character
        ' value has to be typed with its own quotes, for example 'rect'.
        If (Me.txt_identifier.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "identifier=" & Me.txt_identifier.Text
            Else
                xcall &= ", identifier=" & Me.txt_identifier.Text
            End If
        End If

        If (Me.txt_name_type.Text <> "") Then
            If (xcall.Length = 1) Then
                xcall &= "name.type=" & Me.txt_name_type.Text
            Else
                xcall &= ", name.type=" & Me.txt_name_type.Text
            End If
        End If

        ' The closing parenthesis is added here whatever was filled. Both fields are set before
        ' Close so they are already in place when the window has closed and the caller reads them.
        Me.ReturnCode = xcall & ")"
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
