' Dialog that assembles the argument list for a ggplot2 geom_freqpoly call from its text boxes and
' combo boxes. Confirming with the apply button or Enter writes a parenthesised list into
' ReturnCode, sets IsApply and closes the window. Escape or the cancel button close without
' touching either field, so the caller should read ReturnCode only when IsApply is True. F1 asks
' the main window's help object for the function's documentation.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_freqpoly
#Region "Variable"
    ''' <summary>
    ''' Indicates if the changes are confirmed or not
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Retrieve the function generated
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Makes the Loaded handler adjust the size on the first Loaded event only, so later Loaded
    ''' events leave the size alone.
    ''' </summary>
    Dim FirstLoad As Boolean = True
#End Region
#Region "Control Event"
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Content taller than 500 switches the window to manual sizing and caps its height at
            ' 500; shorter content keeps its content-fitted height.
            If Me.ActualHeight > 500 Then
                ' Hack needed to initialize to correct size the first time.
                Me.SizeToContent = System.Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then Me.Close()
        ' Enter takes the same path as the apply button; the handler ignores its sender and event
        ' arguments, so Nothing is passed for both.
        If e.Key = Key.Enter Then Call Button2_Click(Nothing, Nothing)
        If e.Key = Key.F1 Then
            Dim activeWindow As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)
            activeWindow.myRHelp.GetFunctionHelpOut("ggplot2", "geom_freqpoly")
        End If
    End Sub
#End Region
#Region "Main Button"
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A length of 1 means only the opening parenthesis is present, so the first argument written
    ''' gets no leading comma. Text box values are inserted exactly as typed, while combo choices
    ''' are wrapped in double quotes. Example: mapping aes(x=v) and alpha 0.5, with both combos at
    ''' index 0, give (mapping=aes(x=v), alpha=0.5).
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim cbiTemp As ComboBoxItem
        Dim MyCode As String = "("
        If txt_mapping.Text <> "" Then MyCode &= "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "data=" & txt_data.Text Else MyCode &= ", data=" & txt_data.Text
        ' Index 0 counts as no choice, so the argument is left out.
        If cb_stat.SelectedIndex > 0 Then
            cbiTemp = DirectCast(cb_stat.SelectedItem, ComboBoxItem)
            If MyCode.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then MyCode &= "stat=""" & cbiTemp.Content.ToString & """"
            ElseIf cb_stat.SelectedIndex > 0 Then
                MyCode &= ", stat=""" & cbiTemp.Content.ToString & """"
            End If
        End If
        If cb_position.SelectedIndex > 0 Then
            cbiTemp = DirectCast(cb_position.SelectedItem, ComboBoxItem)
            If MyCode.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then MyCode &= "position=""" & cbiTemp.Content.ToString & """"
            ElseIf cb_position.SelectedIndex > 0 Then
                MyCode &= ", position=""" & cbiTemp.Content.ToString & """"
            End If
        End If
        If txt_alpha.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "alpha=" & txt_alpha.Text Else MyCode &= ", alpha=" & txt_alpha.Text
        If txt_colour.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "colour=" & txt_colour.Text Else MyCode &= ", colour=" & txt_colour.Text
        If txt_linetype.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "linetype=" & txt_linetype.Text Else MyCode &= ", linetype=" & txt_linetype.Text
        If txt_size.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "size=" & txt_size.Text Else MyCode &= ", size=" & txt_size.Text
        ' The closing parenthesis is added even when no field was filled, which yields ().
        ReturnCode = MyCode & ")"
        IsApply = True
        Me.Close()
    End Sub

#End Region
End Class
