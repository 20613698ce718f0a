' Fills two grids, one of loaded packages and one of workspace objects, from text the active
' console leaves in tx_pkgss and tx_obj. The refresh button asks the console for that text, waits
' for it and copies it into pkg and customObjects. RefreshTables then parses both strings into the
' Packages and Obj lists behind grd_Libs and grd_Obj, rebuilding each list on every refresh.
Imports System.Windows
Imports System.Windows.Controls

Public Class ObjectsBrowser

    ''' <summary>
    ''' Row lists bound to grd_Libs and grd_Obj, which RefreshTables clears and refills, so they
    ''' hold only the latest parse.
    ''' </summary>
    Public Packages As New List(Of LoadedLibs)
    Public Obj As New List(Of CustomObj)

    Public pkg As String
    Public customObjects As String

    Private Sub RefreshCommands_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Try
            Dim current As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            If current.ActiveFasterConsole.Process_Restart.Visibility = Windows.Visibility.Collapsed Then
                If IsNothing(current.ActiveFasterConsole) = False Then current.ActiveFasterConsole.GetBrowser()
                Dim chk As Integer = 0
                ' Polls by sleeping the calling thread 300 ms at a time, and gives up after 21
                ' empty checks (about 6.3 s), going on with whatever text is there.
                While current.ActiveFasterConsole.tx_pkgss = ""
                    System.Threading.Thread.Sleep(300)
                    chk += 1
                    If chk > 20 Then
                        Exit While
                    End If
                End While
                pkg = current.ActiveFasterConsole.tx_pkgss
                customObjects = current.ActiveFasterConsole.tx_obj
                RefreshTables()
            End If
        Catch ex As Exception
        End Try
    End Sub


    Sub RefreshTables()
        Try

            If pkg <> "" Then
                Packages.Clear()
                Dim words As String() = pkg.Split(New Char() {" "c})

                Dim words2 As New List(Of String)

                For j = 0 To words.Length - 1
                    If words(j) <> ">" And words(j) <> "+" Then words2.Add(words(j))
                Next

                words = words2.ToArray

                ' The final token is never added, so tokens a b c give rows a and b.
                For i = 0 To words.Length - 2
                    Packages.Add(New LoadedLibs(words(i)))
                Next
                ' Clearing ItemsSource first makes the grid rebind, because assigning the same
                ' List instance again would not refresh it.
                grd_Libs.ItemsSource = Nothing
                grd_Libs.ItemsSource = Packages

            End If

            If customObjects <> "" Then
                customObjects = customObjects.Replace("> ", "")
                customObjects = customObjects.Replace("+ ", "")
                Obj.Clear()
                Dim chk As Integer = 0

                Dim words As String() = customObjects.Split(New Char() {" "c})
                Dim words2 As New List(Of String)

                For j = 0 To words.Length - 1
                    If words(j) <> ">" And words(j) <> "+" Then words2.Add(words(j))
                Next

                words = words2.ToArray

                ' Tokens are read as five equal columns (name, type, size, two integer counts)
                ' with stride (Length - 1) / 5. With 16 tokens the stride is 3, so row 0 reads
                ' words 0, 3, 6, 9 and 12. The division is floating-point and is rounded wherever
                ' it is used as a bound or index.
                For i As Integer = 0 To (words.Length - 1) / 5
                    Dim ii As String = words(i)
                    Dim [type] As String = words(i + ((words.Length - 1) / 5) * 1)

                    Dim lengthb As Decimal
                    If words(i + ((words.Length - 1) / 5) * 2) <> "NA" Then
                        Decimal.TryParse(words(i + ((words.Length - 1) / 5) * 2), lengthb)
                    Else
                        lengthb = 0
                    End If
                    Dim length0 As Integer
                    If words(i + ((words.Length - 1) / 5) * 3) <> "NA" Then
                        Integer.TryParse(words(i + ((words.Length - 1) / 5) * 3), length0)
                    Else
                        length0 = 0
                    End If
                    Dim length1 As Integer
                    If words(i + ((words.Length - 1) / 5) * 4) <> "NA" Then
                        Integer.TryParse(words(i + ((words.Length - 1) / 5) * 4), length1)
                    Else
                        length1 = 0
                    End If

                    ' Rows are dropped for these three names, for a size of 0 (which includes NA
                    ' or unparseable text) and for a numeric type.
                    If ii <> "ls.objects" And ii <> "ls.usedPackages" And ii <> "fstr_Port" Then
                        If lengthb <> 0 Then
                            If Not IsNumeric([type]) Then
                                Obj.Add(New CustomObj(ii, [type], lengthb, length0, length1))
                            End If
                        End If
                    End If
                Next

                grd_Obj.ItemsSource = Nothing
                grd_Obj.ItemsSource = Obj
            End If

        Catch ex As Exception

        End Try
    End Sub


End Class
