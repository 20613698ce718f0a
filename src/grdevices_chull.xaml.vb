' Dialog that builds the argument list for an R grDevices chull call from two text boxes, x and y,
' and stores it in ReturnCode with IsApply set to True. Enter runs the same builder as Button2,
' Escape and Button1 close without it, F1 opens the function's help, and the first load caps the
' height at 500.
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_chull

    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            Me.Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim f As MainWindow = Application.Current.MainWindow
            f.myRHelp.GetFunctionHelpOut("grDevices", "chull")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If (ActualHeight > 500) Then
                SizeToContent = Windows.SizeToContent.Manual
                Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim rcode As String = "("

        If (txt_x.Text <> "") Then
            rcode += "x=" & txt_x.Text
        End If

        ' A Length of 1 means x was left empty, so y goes in without a leading comma; both texts
        ' are inserted as typed.
        If (txt_y.Text <> "") Then
            If (rcode.Length = 1) Then
                rcode += "y=" & txt_y.Text
            Else
                rcode += ", y=" & txt_y.Text
            End If
        End If

        ' Example: x typed as pts and y empty give (x=pts).
        Me.ReturnCode = rcode & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
