' Shows the licensing page in the embedded browser, adding the stored license code as the GUID
' query parameter when one is set.
Imports System.Windows
Imports System.Windows.Controls

Public Class LicenseInfo
    Public firstLoad As Boolean = True

    Private Sub MenuItem_Click(sender As Object, e As RoutedEventArgs)
        Nacitaj()
    End Sub

    Private Sub LicenseInfo_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' The flag limits the automatic load to the first Loaded event, so later Loaded events
        ' keep the current page, while the menu item can still reload it.
        If firstLoad Then
            Nacitaj()
            firstLoad = False
        End If
    End Sub

    Sub Nacitaj()
        If My.Application.Faster_Settings.LicenseCode = "" Then
            my_Browser.Navigate("http://licensing.example/App/License.aspx")
        Else
            my_Browser.Navigate("http://licensing.example/App/License.aspx?GUID=" + My.Application.Faster_Settings.LicenseCode.ToString)
        End If
    End Sub
End Class
