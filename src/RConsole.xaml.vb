' Starts Rgui.exe from a configured R installation and embeds its main window in the WinForms
' panel myPnl. On the first successful load, it picks the installation, starting with a chooser
' dialog when several are configured. It then starts the process, reparents the window, strips its
' caption and border, and sizes it to the panel. Later panel resizes are applied through a timer
' tick rather than directly, and the tick stops the timer after one resize.
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Diagnostics
Imports System.IO

Public Class RConsole
    ''' <summary>
    ''' This stays True until a process has actually been started, so a load that found no Rgui.exe
    ''' is retried on the next Loaded event.
    ''' </summary>
    Dim FirtLoad As Boolean = True

    Public Const GWL_STYLE = (-16)
    Public Const WS_CAPTION = &HC00000
    Public Const WS_BORDER = &H800000
    Public Const SWP_FRAMECHANGED = &H20
    Public Const SWP_NOMOVE = &H2
    Public Const SWP_NOZORDER = &H4
    Public Const SWP_NOSIZE As Integer = &H1
    Public Const SWP_SHOWWINDOW As Integer = &H40
    Const HWND_TOPMOST As Integer = -1
    Const HWND_NOTOPMOST As Integer = -2
    Const SWP_NOACTIVATE As Integer = &H10

    Public Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As IntPtr, _
    ByVal nIndex As Integer) As Integer

    Public Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As IntPtr, _
    ByVal nIndex As Integer, _
    ByVal dwNewLong As Integer) As Integer


    Public Declare Function SetParent Lib "user32.dll" (ByVal hWndChild As IntPtr, _
    ByVal hWndNewParent As IntPtr) As IntPtr

    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hwnd As System.IntPtr, _
    ByVal hWndInsertAfter As Integer, _
    ByVal X As Integer, _
    ByVal Y As Integer, _
    ByVal cx As Integer, _
    ByVal cy As Integer, _
    ByVal wFlags As Integer) As Integer

    ''' <summary>
    ''' This is Nothing until a launch succeeds, and the timer tick checks it before touching the
    ''' window.
    ''' </summary>
    Public oRguiProcess As Process

    Private Sub RConsole_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded
        If FirtLoad = True Then
            Dim myR As String
            Dim w As MainWindow = Application.Current.MainWindow
            ' myR stays Nothing when nothing is configured, the dialog is not applied, or Rgui.exe
            ' is missing. In VB, Nothing compares equal to "", so the launch below is skipped.
            If Not IsNothing(My.Application.Faster_Settings.R_Connections) Then
                If My.Application.Faster_Settings.R_Connections.Count > 1 Then
                    Dim rv As New RConnection
                    rv.myList.ItemsSource = My.Application.Faster_Settings.R_Connections
                    rv.myList.SelectedIndex = 0
                    rv.ShowDialog()
                    If rv.isApply Then
                        If IO.File.Exists(My.Application.Faster_Settings.R_Connections.Item(rv.myList.SelectedIndex).Directory + "\Rgui.exe") Then
                            myR = My.Application.Faster_Settings.R_Connections.Item(rv.myList.SelectedIndex).Directory + "\Rgui.exe"
                        End If
                    End If
                ElseIf My.Application.Faster_Settings.R_Connections.Count = 1 Then
                    If IO.File.Exists(My.Application.Faster_Settings.R_Connections.Item(0).Directory + "\Rgui.exe") Then
                        myR = My.Application.Faster_Settings.R_Connections.Item(0).Directory + "\Rgui.exe"
                    End If
                End If
            End If

            If myR <> "" Then
                Dim MySI As New ProcessStartInfo(myR)
                MySI.Arguments = "--no-save --no-restore"
                oRguiProcess = Process.Start(MySI)
                ' This blocks until Rgui is idle for input, so its MainWindowHandle exists before
                ' it is reparented and restyled.
                oRguiProcess.WaitForInputIdle()
                SetParent(oRguiProcess.MainWindowHandle, myPnl.Handle)
                Dim num As Integer = GetWindowLong(oRguiProcess.MainWindowHandle, GWL_STYLE)
                ' The current style is read first, so only the caption and border bits are cleared
                ' and the other style bits survive.
                num = num And Not WS_CAPTION And Not WS_BORDER
                SetWindowLong(oRguiProcess.MainWindowHandle, GWL_STYLE, num)
                ' This places the window at the panel origin with the panel's size. The zero
                ' insert-after handle is ignored because SWP_NOZORDER is set.
                SetWindowPos(oRguiProcess.MainWindowHandle, 0, 0, 0, myPnl.Width, myPnl.Height, SWP_NOZORDER)

                ' The interval is set only here, so a resize arriving before a launch runs at the
                ' timer's default interval. The tick does nothing until a process exists.
                tmr.Interval = 500

                FirtLoad = False
            End If
        End If
    End Sub

    Friend WithEvents tmr As New System.Windows.Forms.Timer

    Private Sub myPnl_Resize(sender As Object, e As EventArgs)
        ' The resize is deferred to the timer tick instead of being applied inside the event.
        tmr.Start()
    End Sub

    Private Sub myTimer_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        ' The timer keeps running until a process exists. Once the window has been resized, it
        ' stops until the next panel resize.
        If Not IsNothing(oRguiProcess) Then
            SetWindowPos(oRguiProcess.MainWindowHandle, 0, 0, 0, myPnl.Width, myPnl.Height, SWP_NOZORDER)
            tmr.Stop()
        End If
    End Sub
End Class
