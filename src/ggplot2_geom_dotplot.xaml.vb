' Collects arguments for ggplot2's geom_dotplot and builds them into an R argument list. Pressing
' the apply button or Return appends each filled text box and each combo box set past its first
' item as name=value, in a fixed order, then wraps the result in parentheses. The result is stored
' in ReturnCode and IsApply is set before the window closes. Escape or the cancel button closes
' the window and leaves both fields at their initial values.
Imports System.Windows
Imports System.Windows.Input

Public Class ggplot2_geom_dotplot
    ''' <summary>
    ''' Set to True only by the apply handler, so it tells an applied close apart from a cancelled
    ''' one.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Limits the height cap to the first Loaded event.
    ''' </summary>
    Private FirstLoad As Boolean = True


    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Content sizing is switched off first, so a window whose content is taller than 500
            ' keeps the fixed 500 height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles MyBase.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Reuses the apply handler; passing Nothing works because that handler never reads
            ' sender or e.
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' Casts the application's main window to MainWindow and asks its myRHelp member for
            ' the help page of ggplot2's geom_dotplot.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("ggplot2", "geom_dotplot")
        End If
    End Sub


    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Str starts as "(", so a length of 1 means no argument has been added yet; every later
        ' step uses this test to decide whether to prefix ", ".
        Dim Str As String = "("
        Dim item As Windows.Controls.ComboBoxItem
        ' Text box values are inserted as typed, without quotes, so they go into the call as R
        ' expressions.
        If Me.txt_mapping.Text <> "" Then Str += "mapping=" + Me.txt_mapping.Text
        If Me.txt_data.Text <> "" Then If Str.Length = 1 Then Str += "data=" + Me.txt_data.Text Else Str += ", data=" + Me.txt_data.Text
        If Me.txt_stat.Text <> "" Then If Str.Length = 1 Then Str += "stat=" + Me.txt_stat.Text Else Str += ", stat=" + Me.txt_stat.Text
        ' Index 0 counts as unset; any other item's Content is inserted as a double-quoted R
        ' string.
        If Me.cb_position.SelectedIndex > 0 Then
            item = cb_position.SelectedItem
            If Str.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then Str += "position=""" + item.Content.ToString + """"
            ElseIf cb_position.SelectedIndex > 0 Then
                Str += ", position=""" + item.Content.ToString + """"
            End If
        End If
        ' Index 1 gives FALSE and index 2 gives TRUE; any higher index appends nothing.
        If Me.cb_na_rm.SelectedIndex > 0 Then
            If Str.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    Str += "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    Str += "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    Str += ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    Str += ", na.rm=TRUE"
                End If
            End If
        End If
        ' Example: with only binwidth "0.5" and the stackdir item "up" set, Str becomes
        ' "(binwidth=0.5" and then "(binwidth=0.5, stackdir="up"".
        If Me.txt_binwidth.Text <> "" Then If Str.Length = 1 Then Str += "binwidth=" + Me.txt_binwidth.Text Else Str += ", binwidth=" + Me.txt_binwidth.Text
        If Me.cb_binaxis.SelectedIndex > 0 Then
            item = cb_binaxis.SelectedItem
            If Str.Length = 1 Then
                If cb_binaxis.SelectedIndex > 0 Then Str += "binaxis=""" + item.Content.ToString + """"
            ElseIf cb_binaxis.SelectedIndex > 0 Then
                Str += ", binaxis=""" + item.Content.ToString + """"
            End If
        End If
        If Me.cb_method.SelectedIndex > 0 Then
            item = cb_method.SelectedItem
            If Str.Length = 1 Then
                If cb_method.SelectedIndex > 0 Then Str += "method=""" + item.Content.ToString + """"
            ElseIf cb_method.SelectedIndex > 0 Then
                Str += ", method=""" + item.Content.ToString + """"
            End If
        End If
        If Me.cb_binpositions.SelectedIndex > 0 Then
            item = cb_binpositions.SelectedItem
            If Str.Length = 1 Then
                If cb_binpositions.SelectedIndex > 0 Then Str += "binpositions=""" + item.Content.ToString + """"
            ElseIf cb_binpositions.SelectedIndex > 0 Then
                Str += ", binpositions=""" + item.Content.ToString + """"
            End If
        End If
        If Me.cb_stackdir.SelectedIndex > 0 Then
            item = cb_stackdir.SelectedItem
            If Str.Length = 1 Then
                If cb_stackdir.SelectedIndex > 0 Then Str += "stackdir=""" + item.Content.ToString + """"
            ElseIf cb_stackdir.SelectedIndex > 0 Then
                Str += ", stackdir=""" + item.Content.ToString + """"
            End If
        End If
        If Me.txt_stackratio.Text <> "" Then If Str.Length = 1 Then Str += "stackratio=" + Me.txt_stackratio.Text Else Str += ", stackratio=" + Me.txt_stackratio.Text
        If Me.txt_dotsize.Text <> "" Then If Str.Length = 1 Then Str += "dotsize=" + Me.txt_dotsize.Text Else Str += ", dotsize=" + Me.txt_dotsize.Text
        ' Uses the same index-to-logical mapping as na.rm.
        If Me.cb_stackgroups.SelectedIndex > 0 Then
            If Str.Length = 1 Then
                If cb_stackgroups.SelectedIndex = 1 Then
                    Str += "stackgroups=FALSE"
                ElseIf cb_stackgroups.SelectedIndex = 2 Then
                    Str += "stackgroups=TRUE"
                End If
            Else
                If cb_stackgroups.SelectedIndex = 1 Then
                    Str += ", stackgroups=FALSE"
                ElseIf cb_stackgroups.SelectedIndex = 2 Then
                    Str += ", stackgroups=TRUE"
                End If
            End If
        End If
        ' Aesthetic values are also unquoted, so a literal colour must be typed with its own
        ' quotes, for example "red".
        If Me.txt_x.Text <> "" Then If Str.Length = 1 Then Str += "x=" + Me.txt_x.Text Else Str += ", x=" + Me.txt_x.Text
        If Me.txt_y.Text <> "" Then If Str.Length = 1 Then Str += "y=" + Me.txt_y.Text Else Str += ", y=" + Me.txt_y.Text
        If Me.txt_alpha.Text <> "" Then If Str.Length = 1 Then Str += "alpha=" + Me.txt_alpha.Text Else Str += ", alpha=" + Me.txt_alpha.Text
        If Me.txt_colour.Text <> "" Then If Str.Length = 1 Then Str += "colour=" + Me.txt_colour.Text Else Str += ", colour=" + Me.txt_colour.Text
        If Me.txt_fill.Text <> "" Then If Str.Length = 1 Then Str += "fill=" + Me.txt_fill.Text Else Str += ", fill=" + Me.txt_fill.Text
        ' If nothing was filled in, ReturnCode becomes "()".
        ReturnCode = Str + ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
