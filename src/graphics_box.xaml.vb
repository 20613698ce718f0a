' Builds the argument list for a graphics box call from the dialog's combo boxes and two text
' fields. Enter or Button2 assembles the text, stores it in ReturnCode, sets IsApply and closes
' the window. Escape or Button1 closes it without setting either value. The caller can read
' IsApply and ReturnCode after the window closes. F1 asks the main window's help object for the
' graphics box topic.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
''' <summary>
''' graphics_box.xaml 的交互逻辑
''' </summary>
Partial Public Class graphics_box
	Inherits Window

	''' <summary>
	''' Set to True only by Button2_Click, so the caller can tell an applied dialog from one closed
	''' by Escape or Button1.
	''' </summary>
	Public IsApply As Boolean = False
	''' <summary>
	''' Holds the parenthesised argument text, for example "(which=""plot"", lwd=2)". It stays empty
	''' unless the dialog is applied.
	''' </summary>
	Public ReturnCode As String = ""

	''' <summary>
	''' Makes the height cap in my_Loaded run only once, even if Loaded fires again.
	''' </summary>
	Private FirstLoad As Boolean = True

	Public Sub New()
		InitializeComponent()
	End Sub

	Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
		If (e.Key = Key.Escape) Then
			Me.Close()
		ElseIf e.Key = Key.Enter Then
			' Enter applies the dialog the same way as clicking Button2; that handler does not use
			' its sender or event arguments, so Nothing is passed.
			Call Button2_Click(Nothing, Nothing)
		ElseIf e.Key = Key.F1 Then
			' Relies on the application's main window being a MainWindow that exposes myRHelp.
			Dim win As MainWindow = Application.Current.MainWindow
			win.myRHelp.GetFunctionHelpOut("graphics", "box")
		End If
	End Sub

	Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		If FirstLoad Then
			' When sizing to content makes the window taller than 500, sizing is switched to
			' manual so that the fixed height of 500 takes effect.
			If Me.ActualHeight > 500 Then
				Me.SizeToContent = Windows.SizeToContent.Manual
				Me.Height = 500
			End If
			FirstLoad = False
		End If
	End Sub

	Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
		Me.Close()
	End Sub

	Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
		' Result.Length = 1 means only "(" has been written, so the first argument is added
		' without a leading comma and each later one gets ", ".
		Dim Result As String = "("
		' Index 0 counts as no choice and adds nothing; indices 1 to 4 map to plot, figure, inner
		' and outer.
		If Me.cb_which.SelectedIndex > 0 Then
			If Result.Length = 1 Then
				If Me.cb_which.SelectedIndex = 1 Then
					Result += "which=""plot"""
				ElseIf Me.cb_which.SelectedIndex = 2 Then
					Result += "which=""figure"""
				ElseIf Me.cb_which.SelectedIndex = 3 Then
					Result += "which=""inner"""
				ElseIf Me.cb_which.SelectedIndex = 4 Then
					Result += "which=""outer"""
				End If
			Else
				If Me.cb_which.SelectedIndex = 1 Then
					Result += ", which=""plot"""
				ElseIf Me.cb_which.SelectedIndex = 2 Then
					Result += ", which=""figure"""
				ElseIf Me.cb_which.SelectedIndex = 3 Then
					Result += ", which=""inner"""
				ElseIf Me.cb_which.SelectedIndex = 4 Then
					Result += ", which=""outer"""
				End If
			End If
		End If

		' Index n from 1 to 7 writes lty=n-1, so index 3 gives lty=2.
		If Me.cb_lty.SelectedIndex > 0 Then
			If Result.Length = 1 Then
				If Me.cb_lty.SelectedIndex = 1 Then
					Result += "lty=" & 0
				ElseIf cb_lty.SelectedIndex = 2 Then
					Result += "lty=" & 1
				ElseIf cb_lty.SelectedIndex = 3 Then
					Result += "lty=" & 2
				ElseIf cb_lty.SelectedIndex = 4 Then
					Result += "lty=" & 3
				ElseIf cb_lty.SelectedIndex = 5 Then
					Result += "lty=" & 4
				ElseIf cb_lty.SelectedIndex = 6 Then
					Result += "lty=" & 5
				ElseIf cb_lty.SelectedIndex = 7 Then
					Result += "lty=" & 6
				End If
			Else
				If Me.cb_lty.SelectedIndex = 1 Then
					Result += ", lty=" & 0
				ElseIf cb_lty.SelectedIndex = 2 Then
					Result += ", lty=" & 1
				ElseIf cb_lty.SelectedIndex = 3 Then
					Result += ", lty=" & 2
				ElseIf cb_lty.SelectedIndex = 4 Then
					Result += ", lty=" & 3
				ElseIf cb_lty.SelectedIndex = 5 Then
					Result += ", lty=" & 4
				ElseIf cb_lty.SelectedIndex = 6 Then
					Result += ", lty=" & 5
				ElseIf cb_lty.SelectedIndex = 7 Then
					Result += ", lty=" & 6
				End If
			End If
		End If

		' Indices 1 to 7 map to the box type letters in the order o, l, 7, c, u, ], n.
		If Me.cb_bty.SelectedIndex > 0 Then
			If Result.Length = 1 Then
				If Me.cb_bty.SelectedIndex = 1 Then
					Result += "bty =""o"""
				ElseIf Me.cb_bty.SelectedIndex = 2 Then
					Result += "bty =""l"""
				ElseIf Me.cb_bty.SelectedIndex = 3 Then
					Result += "bty =""7"""
				ElseIf Me.cb_bty.SelectedIndex = 4 Then
					Result += "bty =""c"""
				ElseIf Me.cb_bty.SelectedIndex = 5 Then
					Result += "bty =""u"""
				ElseIf Me.cb_bty.SelectedIndex = 6 Then
					Result += "bty =""]"""
				ElseIf Me.cb_bty.SelectedIndex = 7 Then
					Result += "bty =""n"""
				End If
			Else
				If Me.cb_bty.SelectedIndex = 1 Then
					Result += ", bty =""o"""
				ElseIf Me.cb_bty.SelectedIndex = 2 Then
					Result += ", bty =""l"""
				ElseIf Me.cb_bty.SelectedIndex = 3 Then
					Result += ", bty =""7"""
				ElseIf Me.cb_bty.SelectedIndex = 4 Then
					Result += ", bty =""c"""
				ElseIf Me.cb_bty.SelectedIndex = 5 Then
					Result += ", bty =""u"""
				ElseIf Me.cb_bty.SelectedIndex = 6 Then
					Result += ", bty =""]"""
				ElseIf Me.cb_bty.SelectedIndex = 7 Then
					Result += ", bty =""n"""
				End If
			End If
		End If

		' The text is inserted as typed, without quotes, so a colour name must be typed with its
		' own quotes, for example "red".
		If txt_col.Text <> "" Then
			If Result.Length = 1 Then
				Result += "col=" & txt_col.Text
			Else
				Result += ", col=" & txt_col.Text
			End If
		End If

		If txt_lwd.Text <> "" Then
			If Result.Length = 1 Then
				Result += "lwd=" & txt_lwd.Text
			Else
				Result += ", lwd=" & txt_lwd.Text
			End If
		End If

		' If nothing was chosen or typed, the result is "()".
		Me.ReturnCode = Result & ")"
		IsApply = True
		Me.Close()
	End Sub


End Class
