' Builds the argument list for an R call to ggplot2's geom_density from the values in this dialog.
' Button2_Click goes through each control in a fixed order and appends "name=value" for every one
' that is set, putting ", " between entries. It stores the result, wrapped in parentheses, in
' ReturnCode, then sets IsApply and closes. The caller uses ReturnCode only when IsApply is True.
' Escape, Cancel or the close box leave it False and ReturnCode empty.
Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Windows.Input

Public Class ggplot2_geom_density
    Inherits System.Windows.Window

    ''' <summary>
    ''' Becomes True only on the Apply path, just before Close, so it is already set when the caller
    ''' resumes.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds text such as "(stat=\"density\", na.rm=TRUE)". It is "()" if nothing was filled in.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the one-time height cap below run on the first Loaded event only.
    ''' </summary>
    Private FirstLoad As Boolean = True

#Region "Constructor and Loading and Closing"

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' A content-sized window taller than 500 is switched to manual sizing and capped at
            ' 500.
            If Me.ActualHeight > 500 Then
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
            ' Enter runs the Apply path directly. Nothing is passed because the handler never
            ' reads its arguments.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' F1 opens the help page for ggplot2::geom_density through the main window's R help
            ' helper.
            Dim MyR As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            MyR.myRHelp.GetFunctionHelpOut("ggplot2", "geom_density")
        End If
    End Sub

#End Region

#Region "Buttons Clicking"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        ' Cancel closes without setting IsApply, so the caller ignores this dialog.
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Is Apply Button.. just check the info and set ReturnCode->close
        Dim rCode As String = "("
        ' rCode begins as "(". Each branch below treats a length of 1 as meaning the list is still
        ' empty, adds the first argument without a comma, and prefixes ", " to every later one.
        Dim tmpCB As ComboBoxItem

        If txt_mapping.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "mapping=" & txt_mapping.Text
            Else
                rCode = rCode & ", mapping=" & txt_mapping.Text
            End If
        End If
        If txt_data.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "data=" & txt_data.Text
            Else
                rCode = rCode & ", data=" & txt_data.Text
            End If
        End If
        ' Here stat comes from a text box and is inserted unquoted, so the user types any quotes R
        ' needs, for example "density".
        If txt_stat.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "stat=" & txt_stat.Text
            Else
                rCode = rCode & ", stat=" & txt_stat.Text
            End If
        End If

        ' COMBO BOX [position]
        If cb_position.SelectedIndex > 0 Then
            ' The selected position name is quoted as an R string. Index 0 adds nothing and leaves
            ' the R default in place.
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

        ' COMBO BOX [na.rm]
        If cb_na_rm.SelectedIndex > 0 Then
            ' na.rm maps item 1 to FALSE and item 2 to TRUE. Item 0 omits the argument.
            If rCode.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    rCode = rCode & "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    rCode = rCode & "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    rCode = rCode & ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    rCode = rCode & ", na.rm=TRUE"
                End If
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

        ' weight is checked last, so it always ends the list when present.
        If txt_weight.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "weight=" & txt_weight.Text
            Else
                rCode = rCode & ", weight=" & txt_weight.Text
            End If
        End If

        ' For example, x "val" plus na.rm item 2 gives "(na.rm=TRUE, x=val)". na.rm comes first
        ' because this method checks it before x.
        ReturnCode = rCode & ")"

        Me.IsApply = True
        Me.Close()

    End Sub

#End Region

End Class
