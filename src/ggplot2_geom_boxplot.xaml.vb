' Turns the dialog's many optional fields into the argument list of an R ggplot2 geom_boxplot
' call, which the opener reads from ReturnCode once IsApply is True. The OK handler appends each
' non-empty field in a fixed order and then closes. Enter runs the same path, while Cancel and
' Escape close without touching either field. F1 requests the geom_boxplot help page through the
' main window. On the first Loaded event, a window taller than 500 pixels is fixed at that height.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_boxplot

    ''' <summary>
    ''' Set only on the OK path, so the opener can tell an applied dialog from one closed by Cancel,
    ''' Escape or the title bar.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Guards the height cap so it runs on the first Loaded event only.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            'NOTE put any control that needs data on Load, 
            'so that they will be populated even when tabs are not opened
            If Me.ActualHeight > 500 Then
                ' Manual sizing must come before setting Height, or content sizing could recompute
                ' the height and undo the 500-pixel cap.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Enter applies the dialog exactly as the OK button does; the handler never reads its
            ' arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim mWin As MainWindow = Application.Current.MainWindow
            mWin.myRHelp.GetFunctionHelpOut("ggplot2", "geom_boxplot")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The string starts as "(" and grows one argument at a time; its length staying at 1 is
        ' how each block knows nothing has been written yet.
        Dim codes As String = "("
        If txt_mapping.Text <> "" Then
            ' The first argument written gets no leading comma, and every later one gets ", " in
            ' front.
            If codes.Length = 1 Then
                codes &= "mapping=" & txt_mapping.Text
            Else
                codes &= ", mapping=" & txt_mapping.Text
            End If
        End If
        If txt_data.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "data=" & txt_data.Text
            Else
                codes &= ", data=" & txt_data.Text
            End If
        End If
        If txt_stat.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "stat=" & txt_stat.Text
            Else
                codes &= ", stat=" & txt_stat.Text
            End If
        End If

        If cb_position.SelectedIndex > 0 Then
            ' The selected item must be a ComboBoxItem whose Content text is the position name,
            ' and that name is written in double quotes.
            Dim myItem As ComboBoxItem = cb_position.SelectedItem
            If codes.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    codes &= "position=""" & myItem.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    codes &= ", position=""" & myItem.Content.ToString & """"
                End If
            End If
        End If

        ' Text is inserted verbatim, so it must already be valid R; a literal colour needs its own
        ' quotes, as in outlier.colour="red".
        If txt_outlier_colour.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "outlier.colour=" & txt_outlier_colour.Text
            Else
                codes &= ", outlier.colour=" & txt_outlier_colour.Text
            End If
        End If
        If txt_outlier_shape.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "outlier.shape=" & txt_outlier_shape.Text
            Else
                codes &= ", outlier.shape=" & txt_outlier_shape.Text
            End If
        End If
        If txt_outlier_size.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "outlier.size=" & txt_outlier_size.Text
            Else
                codes &= ", outlier.size=" & txt_outlier_size.Text
            End If
        End If
        ' Index 0 leaves notch out entirely, so R's default applies; index 1 writes notch=FALSE,
        ' index 2 writes notch=TRUE, and any higher index adds nothing.
        If cb_notch.SelectedIndex > 0 Then
            If codes.Length = 1 Then
                If cb_notch.SelectedIndex = 1 Then
                    codes &= "notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    codes &= "notch=TRUE"
                End If
            Else
                If cb_notch.SelectedIndex = 1 Then
                    codes &= ", notch=FALSE"
                ElseIf cb_notch.SelectedIndex = 2 Then
                    codes &= ", notch=TRUE"
                End If
            End If
        End If
        If txt_notchwidth.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "notchwidth=" & txt_notchwidth.Text
            Else
                codes &= ", notchwidth=" & txt_notchwidth.Text
            End If
        End If
        ' Output order follows these blocks, not the order the user filled the fields in. With
        ' only outlier size 2 and notch index 2 set, the result is "(outlier.size=2, notch=TRUE)".
        If txt_lower.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "lower=" & txt_lower.Text
            Else
                codes &= ", lower=" & txt_lower.Text
            End If
        End If
        If txt_middle.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "middle=" & txt_middle.Text
            Else
                codes &= ", middle=" & txt_middle.Text
            End If
        End If
        If txt_upper.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "upper=" & txt_upper.Text
            Else
                codes &= ", upper=" & txt_upper.Text
            End If
        End If
        If txt_x.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "x=" & txt_x.Text
            Else
                codes &= ", x=" & txt_x.Text
            End If
        End If
        If txt_ymax.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "ymax=" & txt_ymax.Text
            Else
                codes &= ", ymax=" & txt_ymax.Text
            End If
        End If
        If txt_ymin.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "ymin=" & txt_ymin.Text
            Else
                codes &= ", ymin=" & txt_ymin.Text
            End If
        End If
        ' Numeric fields such as alpha are not checked here, so a bad value only shows up when R
        ' evaluates the call.
        If txt_alpha.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "alpha=" & txt_alpha.Text
            Else
                codes &= ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "colour=" & txt_colour.Text
            Else
                codes &= ", colour=" & txt_colour.Text
            End If
        End If
        If txt_fill.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "fill=" & txt_fill.Text
            Else
                codes &= ", fill=" & txt_fill.Text
            End If
        End If
        If txt_linetype.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "linetype=" & txt_linetype.Text
            Else
                codes &= ", linetype=" & txt_linetype.Text
            End If
        End If
        If txt_shape.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "shape=" & txt_shape.Text
            Else
                codes &= ", shape=" & txt_shape.Text
            End If
        End If
        If txt_size.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "size=" & txt_size.Text
            Else
                codes &= ", size=" & txt_size.Text
            End If
        End If
        ' Weight is the last argument that can be appended, so it closes the fixed order.
        If txt_weight.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "weight=" & txt_weight.Text
            Else
                codes &= ", weight=" & txt_weight.Text
            End If
        End If

        ' The closing parenthesis is always added, so an applied dialog with every field blank
        ' returns "()".
        ReturnCode = codes & ")"

        ' IsApply is set before Close so it is already True for any code that runs once the window
        ' has closed.
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
