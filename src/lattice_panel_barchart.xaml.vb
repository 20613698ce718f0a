' A dialog that collects arguments for the R lattice function panel.barchart and joins them into
' an argument list string. The user fills text boxes and three TRUE/FALSE combo boxes. Enter or
' Button2 builds ReturnCode, sets IsApply and closes. Escape or Button1 closes without applying,
' and F1 opens help through the main window. A caller reads IsApply and ReturnCode after the
' window closes.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaktionslogik für lattice_panel_barchart.xaml
''' </summary>
Partial Public Class lattice_panel_barchart
    ''' <summary>
    ''' Becomes True only at the end of Button2_Click, so a caller can tell an applied result from a
    ''' close through Escape or Button1.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the bracketed argument list, for example "(x=a, horizontal=TRUE)", and stays empty
    ''' when the dialog is closed without applying.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height check in my_Loaded to the first Loaded event, so later Loaded events do
    ''' not resize the window again.
    ''' </summary>
    Private FirstLoad As Boolean = True


    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Me.Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Button2_Click ignores its sender and event arguments, so passing Nothing for both is
            ' enough to apply from the keyboard.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Requires the application's main window to be of type MainWindow, because its myRHelp
            ' member is used to show the help page.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("lattice", "panel.barchart")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' ActualHeight reflects the content-sized window here. SizeToContent is set to Manual
            ' before Height is set, so the window keeps a fixed height of 500 instead of growing
            ' to fit its content.
            If Me.ActualHeight > 500 Then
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
        ' The list starts as "(", so Length = 1 means no argument has been written yet, and each
        ' block uses this to decide whether to prefix ", ". For example, with txt_x "a" and
        ' cb_horizontal at index 2, the list becomes "(x=a" and then "(x=a, horizontal=TRUE".
        Dim my_return As String = "("

        'x
        If Me.txt_x.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "x=" & Me.txt_x.Text
            Else
                my_return = my_return & ", x=" & Me.txt_x.Text
            End If
        End If

        'y
        If Me.txt_y.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "y=" & Me.txt_y.Text
            Else
                my_return = my_return & ", y=" & Me.txt_y.Text
            End If
        End If

        'box_ratio
        If Me.txt_box_ratio.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "box.ratio=" & Me.txt_box_ratio.Text
            Else
                my_return = my_return & ", box.ratio=" & Me.txt_box_ratio.Text
            End If
        End If
        
        'box_width
        If Me.txt_box_width.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "box.width=" & Me.txt_box_width.Text
            Else
                my_return = my_return & ", box.width=" & Me.txt_box_width.Text
            End If
        End If

        'horizontal
        If Me.cb_horizontal.SelectedIndex > 0 Then
            If my_return.Length = 1 Then
                If Me.cb_horizontal.SelectedIndex = 1 Then
                    my_return = my_return & "horizontal=FALSE"
                ElseIf Me.cb_horizontal.SelectedIndex = 2 Then
                    my_return = my_return & "horizontal=TRUE"
                End If
            Else
                If Me.cb_horizontal.SelectedIndex = 1 Then
                    my_return = my_return & ", horizontal=FALSE"
                ElseIf Me.cb_horizontal.SelectedIndex = 2 Then
                    my_return = my_return & ", horizontal=TRUE"
                End If
            End If
        End If

        'origin
        If Me.txt_origin.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "origin=" & Me.txt_origin.Text
            Else
                my_return = my_return & ", origin=" & Me.txt_origin.Text
            End If
        End If

        'reference
        If Me.cb_reference.SelectedIndex > 0 Then
            If my_return.Length = 1 Then
                If Me.cb_reference.SelectedIndex = 1 Then
                    my_return = my_return & "reference=FALSE"
                ElseIf Me.cb_reference.SelectedIndex = 2 Then
                    my_return = my_return & "reference=TRUE"
                End If
            Else
                If Me.cb_reference.SelectedIndex = 1 Then
                    my_return = my_return & ", reference=FALSE"
                ElseIf Me.cb_reference.SelectedIndex = 2 Then
                    my_return = my_return & ", reference=TRUE"
                End If
            End If
        End If

        'stack
        If Me.cb_stack.SelectedIndex > 0 Then
            If my_return.Length = 1 Then
                If Me.cb_stack.SelectedIndex = 1 Then
                    my_return = my_return & "stack=FALSE"
                ElseIf Me.cb_stack.SelectedIndex = 2 Then
                    my_return = my_return & "stack=TRUE"
                End If
            Else
                If Me.cb_stack.SelectedIndex = 1 Then
                    my_return = my_return & ", stack=FALSE"
                ElseIf Me.cb_stack.SelectedIndex = 2 Then
                    my_return = my_return & ", stack=TRUE"
                End If
            End If
        End If

        'groups
        If Me.txt_groups.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "groups=" & Me.txt_groups.Text
            Else
                my_return = my_return & ", groups=" & Me.txt_groups.Text
            End If
        End If

        '  col/border/lty/lwd/identifier
        If Me.txt_col.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "col=" & Me.txt_col.Text
            Else
                my_return = my_return & ", col=" & Me.txt_col.Text
            End If
        End If

        If Me.txt_border.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "border=" & Me.txt_border.Text
            Else
                my_return = my_return & ", border=" & Me.txt_border.Text
            End If
        End If

        If Me.txt_lty.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "lty=" & Me.txt_lty.Text
            Else
                my_return = my_return & ", lty=" & Me.txt_lty.Text
            End If
        End If

        If Me.txt_lwd.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "lwd=" & Me.txt_lwd.Text
            Else
                my_return = my_return & ", lwd=" & Me.txt_lwd.Text
            End If
        End If

        If Me.txt_identifier.Text <> "" Then
            If my_return.Length = 1 Then
                my_return = my_return & "identifier=" & Me.txt_identifier.Text
            Else
                my_return = my_return & ", identifier=" & Me.txt_identifier.Text
            End If
        End If

        ' When every field is empty and every combo box is at index 0, ReturnCode becomes "()".
        ReturnCode = my_return & ")"

        ' IsApply is set before Close, so it already holds True when the caller checks it after
        ' the window closes.
        IsApply = True
        Me.Close()
    End Sub

End Class
