' Builds the argument list for an R aes() call from one text box per aesthetic. The OK handler
' joins each non-empty box as name=value, in a fixed order, inside parentheses. It stores the
' result in ReturnCode and sets IsApply before closing, so the caller reads both once the window
' is gone. Escape and the cancel button close without touching either field. Enter runs the same
' path as OK, and F1 asks the main window's help object for the ggplot2 aes page.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for ggplot2_aes.xaml
''' </summary>
Partial Class ggplot2_aes

    ''' <summary>
    ''' Only the OK path sets this to True, so ReturnCode should be used only when it is True.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument text, for example "(x=a, y=b)", and stays empty unless OK
    ''' ran.
    ''' </summary>
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Loaded can be raised more than once, so this flag limits the height cap to the first time.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

        If Me.FirstLoad Then

            ' A window whose content-sized height exceeds 500 is switched to manual sizing and
            ' clamped to 500, while shorter windows keep their content size.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            Me.FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            'No need to save the window position when pressing Escape, just cancel
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            'If user presses Enter instead of OK
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' The application's main window is cast to MainWindow so its help object can be
            ' reached.
            Dim myMainWindow As MainWindow = Application.Current.MainWindow
            myMainWindow.myRHelp.GetFunctionHelpOut("ggplot2", "aes")
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Cancel closes with IsApply still False and ReturnCode still empty.
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(", so a length of exactly 1 means no argument has been added yet,
        ' and every later field uses that test to decide whether to prefix ", ". For example, with
        ' only y="b" and colour="c" filled, the steps give "(y=b" and then "(y=b, colour=c".
        Dim myCode As String = "("

        ' Box text is appended verbatim, without quoting or trimming, so a box holding only spaces
        ' still counts as filled and yields "x= ".
        If Me.txt_x.Text <> "" Then
            myCode &= "x=" & Me.txt_x.Text
        End If
        If Me.txt_y.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "y=" & Me.txt_y.Text
            Else
                myCode &= ", y=" & Me.txt_y.Text
            End If
        End If


        ' Arguments always appear in this code's order, whatever order the boxes were filled in.
        If Me.txt_xmin.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "xmin=" & Me.txt_xmin.Text
            Else
                myCode &= ", xmin=" & Me.txt_xmin.Text
            End If
        End If

        If Me.txt_xmax.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "xmax=" & Me.txt_xmax.Text
            Else
                myCode &= ", xmax=" & Me.txt_xmax.Text
            End If
        End If

        If Me.txt_ymin.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "ymin=" & Me.txt_ymin.Text
            Else
                myCode &= ", ymin=" & Me.txt_ymin.Text
            End If
        End If

        If Me.txt_ymax.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "ymax=" & Me.txt_ymax.Text
            Else
                myCode &= ", ymax=" & Me.txt_ymax.Text
            End If
        End If

        If Me.txt_xend.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "xend=" & Me.txt_xend.Text
            Else
                myCode &= ", xend=" & Me.txt_xend.Text
            End If
        End If

        If Me.txt_yend.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "yend=" & Me.txt_yend.Text
            Else
                myCode &= ", yend=" & Me.txt_yend.Text
            End If
        End If

        If Me.txt_colour.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "colour=" & Me.txt_colour.Text
            Else
                myCode &= ", colour=" & Me.txt_colour.Text
            End If
        End If

        If Me.txt_fill.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "fill=" & Me.txt_fill.Text
            Else
                myCode &= ", fill=" & Me.txt_fill.Text
            End If
        End If

        If Me.txt_alpha.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "alpha=" & Me.txt_alpha.Text
            Else
                myCode &= ", alpha=" & Me.txt_alpha.Text
            End If
        End If

        If Me.txt_group.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "group=" & Me.txt_group.Text
            Else
                myCode &= ", group=" & Me.txt_group.Text
            End If
        End If

        If Me.txt_order.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "order=" & Me.txt_order.Text
            Else
                myCode &= ", order=" & Me.txt_order.Text
            End If
        End If

        If Me.txt_linetype.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "linetype=" & Me.txt_linetype.Text
            Else
                myCode &= ", linetype=" & Me.txt_linetype.Text
            End If
        End If

        If Me.txt_size.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "size=" & Me.txt_size.Text
            Else
                myCode &= ", size=" & Me.txt_size.Text
            End If
        End If

        If Me.txt_shape.Text <> "" Then
            If myCode.Length = 1 Then
                myCode &= "shape=" & Me.txt_shape.Text
            Else
                myCode &= ", shape=" & Me.txt_shape.Text
            End If
        End If

        ' With every box empty the result is "()".
        Me.ReturnCode = myCode & ")"
        ' The flag is set before Close so the caller sees it as soon as the dialog returns.
        Me.IsApply = True
        Me.Close()

    End Sub

End Class
