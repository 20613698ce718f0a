' Builds the argument list for an R call to ggplot2's geom_crossbar from the values typed or
' picked in this dialog. Button2_Click reads every control in a fixed order and joins the
' non-empty ones into a string such as "(mapping=aes(x=g), fill=red)". It stores that string in
' ReturnCode, sets IsApply and closes the window. The caller reads both fields after the window
' has closed. Closing the window any other way leaves IsApply False.
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Windows.Input

Public Class ggplot2_geom_crossbar
    Inherits System.Windows.Window

    ''' <summary>
    ''' Only Button2_Click sets this to True, and it does so just before it closes the window. The
    ''' caller should check it before using ReturnCode.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised argument list, or "()" when every field is empty. It stays "" if the
    ''' dialog is cancelled.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the height cap in my_Loaded apply only the first time the window loads.
    ''' </summary>
    Private FirstLoad As Boolean = True

#Region "Constructor and Loading and Closing"

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        ' If the content-sized window comes out taller than 500, it is fixed at 500 so it fits the
        ' screen.
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Switching off SizeToContent first lets the fixed Height stick instead of the
                ' window resizing to its content again.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' Enter acts like the Apply button. The handler ignores its sender and event
            ' arguments, so passing Nothing is harmless.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' F1 asks the main window's R help helper for the help page of ggplot2::geom_crossbar.
            Dim MyR As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            MyR.myRHelp.GetFunctionHelpOut("ggplot2", "geom_crossbar")
        End If
    End Sub

#End Region

#Region "Buttons Clicking"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Closing without setting IsApply tells the caller to discard the dialog.
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Is Apply Button.. just check the info and set ReturnCode->close
        Dim rCode As String = "("
        ' rCode starts as "(". A length of 1 therefore means no argument has been added yet, and
        ' each later branch uses that test to decide whether a leading ", " is needed.
        Dim tmpCB As ComboBoxItem

        ' mapping is always checked first, so it never needs a separating comma.
        If txt_mapping.Text <> "" Then rCode = rCode & "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "data=" & txt_data.Text
            Else
                rCode = rCode & ", data=" & txt_data.Text
            End If
        End If

        ' COMBO BOX [stat]
        If cb_stat.SelectedIndex > 0 Then
            ' Combo box choices are wrapped in double quotes because R expects stat and position
            ' names as strings. Index 0 adds nothing, so the R default is used.
            tmpCB = CType(cb_stat.SelectedItem, ComboBoxItem)
            If rCode.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    rCode = rCode & "stat=""" & tmpCB.Content.ToString & """"
                End If
            Else
                If cb_stat.SelectedIndex > 0 Then
                    rCode = rCode & ", stat=""" & tmpCB.Content.ToString & """"
                End If
            End If
        End If

        ' COMBO BOX [position]
        If cb_position.SelectedIndex > 0 Then
            tmpCB = CType(cb_position.SelectedItem, ComboBoxItem)
            If rCode.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    rCode = rCode & "position=""" & tmpCB.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    rCode = rCode & ", position=""" & tmpCB.Content.ToString & """"
                End If
            End If
        End If

        ' Text box values are pasted in verbatim with no quoting. The user must type valid R, for
        ' example "red" with its own quotes, or the argument will be read as an R name.
        If txt_fatten.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "fatten=" & txt_fatten.Text
            Else
                rCode = rCode & ", fatten=" & txt_fatten.Text
            End If
        End If

        If txt_x.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "x=" & txt_x.Text
            Else
                rCode = rCode & ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "y=" & txt_y.Text
            Else
                rCode = rCode & ", y=" & txt_y.Text
            End If
        End If

        If txt_ymax.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "ymax=" & txt_ymax.Text
            Else
                rCode = rCode & ", ymax=" & txt_ymax.Text
            End If
        End If

        If txt_ymin.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "ymin=" & txt_ymin.Text
            Else
                rCode = rCode & ", ymin=" & txt_ymin.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "alpha=" & txt_alpha.Text
            Else
                rCode = rCode & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "colour=" & txt_colour.Text
            Else
                rCode = rCode & ", colour=" & txt_colour.Text
            End If
        End If


        If txt_fill.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "fill=" & txt_fill.Text
            Else
                rCode = rCode & ", fill=" & txt_fill.Text
            End If
        End If

        If txt_linetype.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "linetype=" & txt_linetype.Text
            Else
                rCode = rCode & ", linetype=" & txt_linetype.Text
            End If
        End If

        If txt_size.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "size=" & txt_size.Text
            Else
                rCode = rCode & ", size=" & txt_size.Text
            End If
        End If

        ' For example, data "df" and size "2" give "(data=df, size=2)". The arguments always
        ' follow this method's order, not the order in which they were entered.
        ReturnCode = rCode & ")"

        Me.IsApply = True
        Me.Close()

    End Sub

#End Region

End Class
