' Dialog that assembles the argument list for a ggplot2 geom_hex call, including x, y and fill,
' from its text boxes and combo boxes. The apply button or Enter stores the list in ReturnCode,
' sets IsApply and closes the window. Escape and the cancel button only close it, leaving IsApply
' False and ReturnCode empty. F1 requests the function's help through the main window's help
' object, which requires the application's main window to be a MainWindow.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_hex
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
    ''' Cleared after the first Loaded event so that the height cap below runs only once.
    ''' </summary>
    Dim FirstLoad As Boolean = True
#End Region
#Region "Control Event"
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Only content taller than 500 is capped; the window is switched to manual sizing
            ' before the height is set.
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
        ' Reuses the apply handler directly; Nothing is passed because the handler reads neither
        ' argument.
        If e.Key = Key.Enter Then Call Button2_Click(Nothing, Nothing)
        If e.Key = Key.F1 Then
            Dim activeWindow As MainWindow = DirectCast(Application.Current.MainWindow, MainWindow)
            activeWindow.myRHelp.GetFunctionHelpOut("ggplot2", "geom_hex")
        End If
    End Sub
#End Region
#Region "Main Button"
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Arguments are appended in a fixed order, and MyCode.Length = 1 detects that nothing follows
    ''' the opening parenthesis yet, which decides whether a ", " separator is needed. Empty text
    ''' boxes are skipped, and non-empty ones are copied unquoted. Example: x of a, y of b and size
    ''' 2 give (x=a, y=b, size=2).
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim cbiTemp As ComboBoxItem
        Dim MyCode As String = "("
        If txt_mapping.Text <> "" Then MyCode &= "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "data=" & txt_data.Text Else MyCode &= ", data=" & txt_data.Text
        If cb_stat.SelectedIndex > 0 Then
            cbiTemp = DirectCast(cb_stat.SelectedItem, ComboBoxItem)
            If MyCode.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then MyCode &= "stat=""" & cbiTemp.Content.ToString & """"
            ElseIf cb_stat.SelectedIndex > 0 Then
                MyCode &= ", stat=""" & cbiTemp.Content.ToString & """"
            End If
        End If
        ' The first position entry is treated as the default and omitted; any other entry's
        ' content is emitted as a quoted string, such as position="…".
        If cb_position.SelectedIndex > 0 Then
            cbiTemp = DirectCast(cb_position.SelectedItem, ComboBoxItem)
            If MyCode.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then MyCode &= "position=""" & cbiTemp.Content.ToString & """"
            ElseIf cb_position.SelectedIndex > 0 Then
                MyCode &= ", position=""" & cbiTemp.Content.ToString & """"
            End If
        End If
        ' x and y come after stat and position, so a mapping or stat already written places them
        ' after a comma.
        If txt_x.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "x=" & txt_x.Text Else MyCode &= ", x=" & txt_x.Text
        If txt_y.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "y=" & txt_y.Text Else MyCode &= ", y=" & txt_y.Text
        If txt_alpha.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "alpha=" & txt_alpha.Text Else MyCode &= ", alpha=" & txt_alpha.Text
        If txt_colour.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "colour=" & txt_colour.Text Else MyCode &= ", colour=" & txt_colour.Text
        If txt_fill.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "fill=" & txt_fill.Text Else MyCode &= ", fill=" & txt_fill.Text
        If txt_size.Text <> "" Then If MyCode.Length = 1 Then MyCode &= "size=" & txt_size.Text Else MyCode &= ", size=" & txt_size.Text
        ' With every field empty, the result is ().
        ReturnCode = MyCode & ")"
        IsApply = True
        Me.Close()
    End Sub

#End Region
End Class
