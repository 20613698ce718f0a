' Dialog that builds the argument string for a locator call from an optional n value and a
' point-type choice. The caller reads IsApply and ReturnCode after the window closes. Only Button2
' or Enter fill them, while Escape and Button1 close without doing so. F1 opens the
' graphics/locator help.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Interaction logic for graphics_locator.xaml
''' </summary>
Public Class graphics_locator

    ''' <summary>
    ''' True only after Button2_Click; otherwise ReturnCode stays empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Private FirstLoad As Boolean = True

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MyFR As MainWindow = Application.Current.MainWindow
            MyFR.myRHelp.GetFunctionHelpOut("graphics", "locator")
        End If
    End Sub

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The height cap to 500 runs once, on the first load only.
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim mycode As String = "("
        ' Named n= and typed text inserted verbatim; being first, it never needs a comma.
        If txt_n.Text <> "" Then mycode += "n=" + txt_n.Text
        ' Combo indexes 1 to 4 map to n, p, l, o; 0, -1 or higher add nothing.
        If cb_type.SelectedIndex > 0 Then
            If mycode.Length = 1 Then
                If cb_type.SelectedIndex = 1 Then
                    mycode += "type=""n"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    mycode += "type=""p"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    mycode += "type=""l"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    mycode += "type=""o"""
                End If
            Else
                If cb_type.SelectedIndex = 1 Then
                    mycode += ", type=""n"""
                ElseIf cb_type.SelectedIndex = 2 Then
                    mycode += ", type=""p"""
                ElseIf cb_type.SelectedIndex = 3 Then
                    mycode += ", type=""l"""
                ElseIf cb_type.SelectedIndex = 4 Then
                    mycode += ", type=""o"""
                End If
            End If
        End If
        ' Example: n "3" with type index 3 gives (n=3, type="l"); nothing set gives ().
        ReturnCode = mycode + ")"
        IsApply = True
        Me.Close()

    End Sub

End Class
