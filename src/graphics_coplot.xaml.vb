Imports System.Windows

Public Class graphics_coplot


    ''' <summary>
    ''' Set to True only by Button2_Click, just before the window closes, so it stays False when the
    ''' dialog is dismissed with Escape or Button1 and tells an applied result from a cancelled one.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list built by Button2_Click, such as "(y ~ x | a,
    ''' data=df)", and stays empty unless that handler runs.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded can fire more than once for a window, so this flag limits the height check in
    ''' my_Loaded to the first time.
    ''' </summary>
    Private FirstLoad As Boolean = True


    ''' <summary>
    ''' Escape cancels without touching IsApply or ReturnCode, Enter applies as Button2 does, and F1
    ''' asks the main window's help object for the graphics coplot entry.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Input.Key.Escape Then
            Close()
        ElseIf e.Key = Input.Key.Enter Then
            ' Button2_Click reads neither sender nor e, so passing Nothing is enough.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Input.Key.F1 Then
            ' Application.Current.MainWindow is assumed to be a MainWindow here, since it is
            ' assigned straight into that type.
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("graphics", "coplot")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' If the content made the window taller than 500, the window switches to Manual sizing
            ' first so it no longer sizes itself to its content, and the 500 height then holds.
            If Me.ActualHeight > 500 Then
                SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As Windows.RoutedEventArgs) Handles Button2.Click
        ' Arguments are appended in a fixed order after "(", and each field's text goes in exactly
        ' as typed with no quoting, so it must already be valid R. For example, formula "y ~ x |
        ' a" and data "df" give "(y ~ x | a, data=df)".
        Dim rscript = "("
        If txt_formula.Text <> "" Then
            rscript += txt_formula.Text
        End If
        If txt_data.Text <> "" Then
            ' A length of 1 means only "(" is present so far, so no comma goes before this first
            ' argument; an empty formula with data "df" gives "(data=df)".
            If rscript.Length = 1 Then
                rscript += "data=" & txt_data.Text
            Else
                rscript += ", data=" & txt_data.Text
            End If
        End If
        If txt_given_values.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "given.values=" & txt_given_values.Text
            Else
                rscript += ", given.values=" & txt_given_values.Text
            End If
        End If
        If txt_panel.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "panel=" & txt_panel.Text
            Else
                rscript += ", panel=" & txt_panel.Text
            End If
        End If
        If txt_rows.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "rows=" & txt_rows.Text
            Else
                rscript += ", rows=" & txt_rows.Text
            End If
        End If
        If txt_columns.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "columns=" & txt_columns.Text
            Else
                rscript += ", columns=" & txt_columns.Text
            End If
        End If
        ' Index 0 leaves show.given out entirely, 1 writes FALSE and 2 writes TRUE; any higher
        ' index adds nothing.
        If cb_show_given.SelectedIndex > 0 Then
            If rscript.Length = 1 Then
                If cb_show_given.SelectedIndex = 1 Then
                    rscript += "show.given=FALSE"
                ElseIf cb_show_given.SelectedIndex = 2 Then
                    rscript += "show.given=TRUE"
                End If
            Else
                If cb_show_given.SelectedIndex = 1 Then
                    rscript += ", show.given=FALSE"
                ElseIf cb_show_given.SelectedIndex = 2 Then
                    rscript += ", show.given=TRUE"
                End If
            End If
        End If
        If txt_col.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "col=" & txt_col.Text
            Else
                rscript += ", col=" & txt_col.Text
            End If
        End If
        If txt_pch.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "pch=" & txt_pch.Text
            Else
                rscript += ", pch=" & txt_pch.Text
            End If
        End If
        If txt_bar_bg.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "bar.bg=" & txt_bar_bg.Text
            Else
                rscript += ", bar.bg=" & txt_bar_bg.Text
            End If
        End If
        If txt_xlab.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "xlab=" & txt_xlab.Text
            Else
                rscript += ", xlab=" & txt_xlab.Text
            End If
        End If
        If txt_ylab.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "ylab=" & txt_ylab.Text
            Else
                rscript += ", ylab=" & txt_ylab.Text
            End If
        End If
        ' Uses the same index mapping as cb_show_given: 0 omits the argument, 1 gives FALSE and 2
        ' gives TRUE.
        If cb_subscripts.SelectedIndex > 0 Then
            If rscript.Length = 1 Then
                If cb_subscripts.SelectedIndex = 1 Then
                    rscript += "subscripts=FALSE"
                ElseIf cb_subscripts.SelectedIndex = 2 Then
                    rscript += "subscripts=TRUE"
                End If
            Else
                If cb_subscripts.SelectedIndex = 1 Then
                    rscript += ", subscripts=FALSE"
                ElseIf cb_subscripts.SelectedIndex = 2 Then
                    rscript += ", subscripts=TRUE"
                End If
            End If
        End If
        If txt_axlabels.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "axlabels=" & txt_axlabels.Text
            Else
                rscript += ", axlabels=" & txt_axlabels.Text
            End If
        End If
        If txt_number.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "number=" & txt_number.Text
            Else
                rscript += ", number=" & txt_number.Text
            End If
        End If
        If txt_overlap.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "overlap=" & txt_overlap.Text
            Else
                rscript += ", overlap=" & txt_overlap.Text
            End If
        End If
        If txt_xlim.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "xlim=" & txt_xlim.Text
            Else
                rscript += ", xlim=" & txt_xlim.Text
            End If
        End If
        If txt_ylim.Text <> "" Then
            If rscript.Length = 1 Then
                rscript += "ylim=" & txt_ylim.Text
            Else
                rscript += ", ylim=" & txt_ylim.Text
            End If
        End If
        ' If every field is empty, the result is "()".
        ReturnCode = rscript & ")"
        ' IsApply is set before Close so that it is already True once the window has closed.
        IsApply = True
        Close()
    End Sub
End Class
