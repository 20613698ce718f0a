' Dialog that builds the argument list for an R grDevices cairo_ps call from its text boxes and
' combo boxes and keeps it as text in ReturnCode. Button2_Click is the only builder, and my_KeyUp
' also calls it on Enter. Escape and Button1 just close the window, leaving IsApply False. F1
' requests the cairo_ps help page through the main window, and my_Loaded limits the first shown
' height to 500 units.
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class grDevices_cairo_ps

    ''' <summary>
    ''' Only Button2_Click sets this to True, right before the window closes, so it tells an applied
    ''' close from a cancelled one.
    ''' </summary>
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
            f.myRHelp.GetFunctionHelpOut("grDevices", "cairo_ps")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' The check runs once per window because FirstLoad is cleared afterwards. Setting
            ' SizeToContent to Manual first is needed, since otherwise SizeToContent would
            ' override the new Height.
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

        ' Texts go into the call unquoted and unchecked, just as typed. rcode.Length = 1 means
        ' nothing but "(" has been added yet, which decides whether a ", " separator is needed.
        Dim rcode As String = "("

        ' As the first argument tested, filename is never preceded by a comma.
        If (txt_fileName.Text <> "") Then
            rcode += "filename =" & txt_fileName.Text
        End If

        If (txt_width.Text <> "") Then
            If (rcode.Length = 1) Then
                rcode += "width =" & txt_width.Text
            Else
                rcode += ", width =" & txt_width.Text
            End If
        End If

        If (txt_heigth.Text <> "") Then
            If (rcode.Length = 1) Then
                rcode += "height=" & txt_heigth.Text
            Else
                rcode += ", height=" & txt_heigth.Text
            End If
        End If

        If (txt_pointSize.Text <> "") Then
            If (rcode.Length = 1) Then
                rcode += "pointsize=" & txt_pointSize.Text
            Else
                rcode += ", pointsize=" & txt_pointSize.Text
            End If
        End If

        ' Combo index 0 omits onefile entirely; 1 gives FALSE and 2 gives TRUE.
        If (cb_onefile.SelectedIndex > 0) Then
            If (rcode.Length = 1) Then

                If (cb_onefile.SelectedIndex = 1) Then
                    rcode += "onefile=FALSE"
                ElseIf (cb_onefile.SelectedIndex = 2) Then
                    rcode += "onefile=TRUE"

                End If
            Else
                If (cb_onefile.SelectedIndex = 1) Then
                    rcode += ", onefile=FALSE"
                ElseIf (cb_onefile.SelectedIndex = 2) Then
                    rcode += ", onefile=TRUE"

                End If
            End If
        End If


        If (txt_family.Text <> "") Then
            If (rcode.Length = 1) Then
                rcode += "family=" & txt_family.Text
            Else
                rcode += ", family=" & txt_family.Text
            End If
        End If

        If (txt_bg.Text <> "") Then
            If (rcode.Length = 1) Then
                rcode += "bg=" & txt_bg.Text
            Else
                rcode += ", bg=" & txt_bg.Text
            End If
        End If

        ' Indexes 1 to 4 map to the quoted antialias strings default, none, gray and subpixel;
        ' index 0 omits the argument.
        If (cb_antialias.SelectedIndex > 0) Then
            If (rcode.Length = 1) Then
                If (cb_antialias.SelectedIndex = 1) Then
                    rcode += "antialias=""default"""
                ElseIf (cb_antialias.SelectedIndex = 2) Then
                    rcode += "antialias=""none"""
                ElseIf (cb_antialias.SelectedIndex = 3) Then
                    rcode += "antialias=""gray"""
                ElseIf (cb_antialias.SelectedIndex = 4) Then
                    rcode += "antialias=""subpixel"""
                End If
            Else
                If (cb_antialias.SelectedIndex = 1) Then
                    rcode += ", antialias=""default"""
                ElseIf (cb_antialias.SelectedIndex = 2) Then
                    rcode += ", antialias=""none"""
                ElseIf (cb_antialias.SelectedIndex = 3) Then
                    rcode += ", antialias=""gray"""
                ElseIf (cb_antialias.SelectedIndex = 4) Then
                    rcode += ", antialias=""subpixel"""
                End If
            End If
        End If

        ' Example: only height 5 and antialias index 3 filled give (height=5, antialias="gray").
        Me.ReturnCode = rcode & ")"
        Me.IsApply = True
        Me.Close()
    End Sub

End Class
