' Builds the argument list for an R ggplot2 geom_blank call from the dialog's fields and hands it
' back to the window's opener through public fields. The OK handler, also reached by pressing
' Enter, fills ReturnCode and sets IsApply. Cancel and Escape just close, leaving IsApply False
' and ReturnCode empty. F1 asks the main window's R help object for the geom_blank page, and the
' first Loaded event caps a tall window at 500 pixels.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class ggplot2_geom_blank

    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the dialog is applied; applying with every field blank yields "()".
    ''' </summary>
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            'NOTE put any control that needs data on Load, 
            'so that they will be populated even when tabs are not opened
            If Me.ActualHeight > 500 Then
                ' Content sizing is switched off first so the fixed height of 500 holds instead of
                ' being recomputed from the content.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If

            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' The handler ignores its arguments, so passing Nothing is enough to apply the dialog.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim mWin As MainWindow = Application.Current.MainWindow
            mWin.myRHelp.GetFunctionHelpOut("ggplot2", "geom_blank")
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim codes As String = "("
        If txt_mapping.Text <> "" Then
            ' A length of 1 means only "(" is present, so this is the first argument and needs no
            ' comma; mapping aes(x=a) plus stat identity gives "(mapping=aes(x=a),
            ' stat=identity)".
            If codes.Length = 1 Then
                codes &= "mapping=" & txt_mapping.Text
            Else
                codes &= ", mapping=" & txt_mapping.Text
            End If
        End If
        If txt_data.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "data=" & txt_data.Text
            Else
                codes &= ", data=" & txt_data.Text
            End If
        End If
        If txt_stat.Text <> "" Then
            If codes.Length = 1 Then
                codes &= "stat=" & txt_stat.Text
            Else
                codes &= ", stat=" & txt_stat.Text
            End If
        End If

        ' Index 0 counts as no choice; any other item is written quoted, unlike the text fields,
        ' which are copied verbatim.
        If cb_position.SelectedIndex > 0 Then
            Dim myItem As ComboBoxItem = cb_position.SelectedItem
            If codes.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    codes &= "position=""" & myItem.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    codes &= ", position=""" & myItem.Content.ToString & """"
                End If
            End If
        End If

        ReturnCode = codes & ")"

        Me.IsApply = True
        Me.Close()
    End Sub
    
End Class
