' A dialog that builds the argument list for RColorBrewer's brewer.pal from a color count and a
' palette picked from a list. GetFun_RColorBrewer sets Pal before ShowDialog and then reads
' IsApply and ReturnCode after the window closes. Both are set only on a successful OK. On load
' the dialog preselects the palette named by Pal and caps its height, and keys mirror the buttons.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class RColorBrewer_brewer_pal

    ''' <summary>
    ''' Stays False after Escape, the cancel button or a failed count check, so the caller returns
    ''' Nothing.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""
    Public Pal As String = ""
    Private FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Close()
        ElseIf e.Key = Key.Enter Then
            ' The OK handler never reads sender or e, so Nothing is passed for both.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim current As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            current.myRHelp.GetFunctionHelpOut("RColorBrewer", "brewer.pal")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' Only on the first load does a window taller than 500 leave size-to-content and get
            ' fixed at 500.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim ReturnString As String = "("


        If txt_n.Text <> "" Then
            ' The count text is copied into the R code exactly as typed.
            ReturnString = ReturnString & ("n=" & txt_n.Text)
        End If

        If IsNothing(myList.SelectedItem) = False Then
            Dim i As ListViewItem = CType(myList.SelectedItem, ListViewItem)
            Dim n As Decimal
            ' A count that is not a number parses as 0, so none of the limits below reject it.
            Decimal.TryParse(txt_n.Text, n)


            ' Maximum counts are 8 for Accent, Dark2, Pastel2 and Set2, 9 for Pastel1 and Set1,
            ' and 12 for Paired and Set3, and other tags are not checked. Going over a limit shows
            ' an error and returns, which leaves the dialog open and IsApply False.
            If i.Tag.ToString.ToLower = "accent" Then
                If n > 8 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "dark2" Then
                If n > 8 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "paired" Then
                If n > 12 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "pastel1" Then
                If n > 9 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "pastel2" Then
                If n > 8 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "set1" Then
                If n > 9 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "set2" Then
                If n > 8 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If

            ElseIf i.Tag.ToString.ToLower = "set3" Then
                If n > 12 Then
                    MessageBox.Show("Maximal number of colors was exceeded.", "Error", MessageBoxButton.OK, MessageBoxImage.Error)
                    Exit Sub
                End If
            End If


            ' A length of 1 means only the opening parenthesis is there, so no comma goes in. For
            ' example, count 5 with tag Set1 gives (n=5, name="Set1"), and a blank count gives
            ' (name="Set1").
            If ReturnString.Length = 1 Then
                ReturnString = ReturnString & "name=" & Chr(34) & i.Tag & Chr(34)
            Else
                ReturnString = ReturnString & ", name=" & Chr(34) & i.Tag & Chr(34)
            End If
        End If

        ' With no palette selected the result holds only the count, or is just () when the count
        ' is blank as well.
        ReturnCode = ReturnString & ")"
        IsApply = True
        Close()
    End Sub

    Private Sub RColorBrewer_brewer_pal_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If Pal <> "" Then
            For i = 0 To myList.Items.Count - 1
                Dim it As ListViewItem = CType(myList.Items(i), ListViewItem)
                ' Matching on the item Tag ignores case. The first match is selected and focused,
                ' and a Pal with no match selects nothing.
                If it.Tag.ToString.ToLower = Pal.ToLower Then
                    it.IsSelected = True
                    it.Focus()
                    Exit For
                End If
            Next
        End If
    End Sub
End Class
