' Wraps the text of a single box in parentheses as the argument for an R autoplot() call, exposing
' it through ReturnCode once IsApply is True. Escape and cancel close without applying, Enter runs
' OK, F1 opens the ggplot2 autoplot help, and the first load caps the height at 500.
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Interaction logic for ggplot2_autoplot.xaml
''' </summary>
Partial Class ggplot2_autoplot

  Public IsApply As Boolean = False
  Public ReturnCode As String = ""

  Private FirstLoad As Boolean = True

  Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

    If Me.FirstLoad Then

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
      Dim myMainWindow As MainWindow = Application.Current.MainWindow
      ' The main window's help object is asked for the autoplot page of ggplot2.
      myMainWindow.myRHelp.GetFunctionHelpOut("ggplot2", "autoplot")
    End If
  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
    Me.Close()
  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
    Dim myCode As String = "("

    ' The box text is inserted as-is, so "fit" gives "(fit)" and an empty box gives "()".
    If Me.txt_object.Text <> "" Then
      myCode &= Me.txt_object.Text
    End If

    Me.ReturnCode = myCode & ")"
    ' Only this path sets IsApply, so closing any other way leaves ReturnCode empty.
    Me.IsApply = True
    Me.Close()

  End Sub

End Class
