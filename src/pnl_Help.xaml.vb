' Hosts an embedded browser for pages from a local help server, building every URL from IpAdress,
' a colon, httpdPort and a path. httpdPort starts empty and is only filled by RestartServer_Click,
' which asks the active console for help and reads the port from that console's tx_hlp text. Until
' then, URLs carry an empty port. Other code opens package, function or search pages through the
' public Get methods. The address box and the browser stay in step in both directions.
Imports System.Windows
Imports System.Windows.Input

Public Class pnl_Help

    Public httpdPort As String = ""
    Public IpAdress As String = "http://127.0.0.1"


    Private Sub next_Click(sender As Object, e As RoutedEventArgs)
        Try
            myBrowser.GoForward()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub back_Click(sender As Object, e As RoutedEventArgs)
        Try
            myBrowser.GoBack()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Search_Click(sender As Object, e As RoutedEventArgs)
        Try
            myBrowser.Navigate(IpAdress & ":" & httpdPort & "/doc/html/Search.html")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub GoHome_Click()
        myBrowser.Navigate(IpAdress & ":" & httpdPort & "/doc/html/index.html")
    End Sub

    Private Sub RestartServer_Click(sender As Object, e As RoutedEventArgs)
        Dim w As MainWindow = Application.Current.MainWindow
        ' Runs only when a console is active and its Process_Restart control is collapsed;
        ' otherwise the port is left unchanged.
        If Not IsNothing(w.ActiveFasterConsole) AndAlso w.ActiveFasterConsole.Process_Restart.Visibility = Windows.Visibility.Collapsed Then
            If Not IsNothing(w.ActiveFasterConsole) Then
                w.ActiveFasterConsole.GetHelp()
            End If


            ' Polls tx_hlp every 300 ms and gives up once i reaches 21, so the calling thread
            ' blocks for at most about 6.3 seconds.
            Dim i As Integer = 0
            While w.ActiveFasterConsole.tx_hlp = ""
                System.Threading.Thread.Sleep(300)
                i += 1
                If i > 20 Then Exit While
            End While
            ' The port is the last space-separated token with quotes removed, so text ending in
            ' "12345" yields 12345; if tx_hlp is still empty, the port becomes empty.
            Dim arr() As String = w.ActiveFasterConsole.tx_hlp.Split(" "c)
            httpdPort = arr(arr.Length - 1).Replace(" ", "").Replace("""", "")
            GoHome_Click()
        End If

    End Sub

    Public Sub GetPackageHelp(Package As String)
        Try
            If Package <> "" Then
                myBrowser.Navigate(IpAdress & ":" & httpdPort & "/library/" & Package & "/html/00Index.html")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub GetFunctionHelp(Package As String, Fun As String)
        Try
            If Package <> "" And Fun <> "" Then
                myBrowser.Navigate(IpAdress & ":" & httpdPort & "/library/" & Package & "/html/" & Fun & ".html")
            End If
        Catch ex As Exception

        End Try
    End Sub


    Public Sub GetFunctionHelpOut(Package As String, Fun As String)
        Try
            If Package <> "" And Fun <> "" Then
                ' Hands the URL to Process.Start instead of the embedded browser.
                System.Diagnostics.Process.Start(IpAdress & ":" & httpdPort & "/library/" & Package & "/html/" & Fun & ".html")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub GetSearchHelp(SearchPattern As String)
        Try
            If SearchPattern <> "" Then
                ' EscapeDataString keeps spaces and symbols in the pattern from breaking the
                ' query, so "a b" is sent as a%20b.
                myBrowser.Navigate(IpAdress & ":" & httpdPort & "/doc/html/Search?pattern=" & Uri.EscapeDataString(SearchPattern) & "&title=1&keyword=1&alias=1&concept=1")
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txt_Navigate_KeyDown(sender As Object, e As KeyEventArgs) Handles txt_Navigate.KeyDown
        Try
            If e.Key = Key.Enter Then
                myBrowser.Navigate(txt_Navigate.Text)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub myBrowser_Navigated(sender As Object, e As Navigation.NavigationEventArgs) Handles myBrowser.Navigated
        ' Shows the real URL after redirects or back and forward moves, and rewrites the box only
        ' when the text differs.
        If txt_Navigate.Text <> e.Uri.AbsoluteUri Then
            txt_Navigate.Text = e.Uri.AbsoluteUri
        End If
    End Sub
End Class
