' Shows a dialog whose fields are joined into a parenthesised argument list for the curve plotting
' function, such as "(sin(x), from=0, to=pi)". Filled text boxes are copied in as typed, and combo
' boxes with a selection above index 0 add a fixed quoted value. The Enter key or Button2 builds
' the list into ReturnCode, sets IsApply and closes. Escape or Button1 close with IsApply still
' False. F1 opens help for "curve" in the "graphics" package.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls

''' <summary>
''' Logique d'interaction pour graphics_curve.xaml
''' </summary>
Partial Public Class graphics_curve
    Inherits Window

    ''' <summary>
    ''' The caller reads these after the window closes. IsApply is set to True only by
    ''' Button2_Click, so while it is False, ReturnCode keeps its empty default.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    ''' <summary>
    ''' Makes the height cap in my_Loaded run only on the first Loaded event, even if Loaded is
    ''' raised again.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel System.InitializeComponent().

    End Sub

    ''' <summary>
    ''' Enter calls the OK handler directly with Nothing for both arguments, which works because
    ''' Button2_Click never reads sender or e. Escape closes the window without building a command.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If (e.Key = Input.Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Input.Key.Return) Then
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Input.Key.F1) Then
            Dim cmain As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            cmain.myRHelp.GetFunctionHelpOut("graphics", "curve")
        End If
    End Sub

    ''' <summary>
    ''' A window that sizes itself to its content and grows taller than 500 is switched to manual
    ''' sizing and set to height 500. A window of 500 or less keeps its content-based size.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes the window without setting IsApply, so the caller sees a cancelled dialog.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the argument string one field at a time. cmd.Length = 1 means only the opening "(" is
    ''' present, so that case adds no leading ", ". For example, an empty expression with from=0
    ''' gives "(from=0", and a later n of 101 gives "(from=0, n=101". If every field is empty or
    ''' unselected, the result is "()".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim cmd As String = "("

        ' The expression is added first and without a name, so it is the only positional argument,
        ' and its text is inserted unchanged.
        If (txt_expr.Text <> "") Then
            cmd += txt_expr.Text
        End If

        If (txt_from.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "from=" + txt_from.Text
            Else
                cmd += ", from=" + txt_from.Text
            End If
        End If

        If (txt_to.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "to=" + txt_to.Text
            Else
                cmd += ", to=" + txt_to.Text
            End If
        End If

        If (txt_n.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "n=" + txt_n.Text
            Else
                cmd += ", n=" + txt_n.Text
            End If
        End If

        ' Index 0 adds nothing. Index 1 adds add=FALSE and index 2 adds add=TRUE.
        If (cb_add.SelectedIndex > 0) Then
            If (cmd.Length = 1) Then
                If (cb_add.SelectedIndex = 1) Then
                    cmd += "add=FALSE"
                ElseIf (cb_add.SelectedIndex = 2) Then
                    cmd += "add=TRUE"
                End If
            Else
                If (cb_add.SelectedIndex = 1) Then
                    cmd += ", add=FALSE"
                ElseIf (cb_add.SelectedIndex = 2) Then
                    cmd += ", add=TRUE"
                End If
            End If
        End If

        ' Indexes 1 to 9 map in order to the type letters p, l, b, c, o, s, S, h and n. Index 0
        ' adds nothing.
        If (cb_type.SelectedIndex > 0) Then
            If (cmd.Length = 1) Then
                If (cb_type.SelectedIndex = 1) Then
                    cmd += "type=""p"""
                ElseIf (cb_type.SelectedIndex = 2) Then
                    cmd += "type=""l"""
                ElseIf (cb_type.SelectedIndex = 3) Then
                    cmd += "type=""b"""
                ElseIf (cb_type.SelectedIndex = 4) Then
                    cmd += "type=""c"""
                ElseIf (cb_type.SelectedIndex = 5) Then
                    cmd += "type=""o"""
                ElseIf (cb_type.SelectedIndex = 6) Then
                    cmd += "type=""s"""
                ElseIf (cb_type.SelectedIndex = 7) Then
                    cmd += "type=""S"""
                ElseIf (cb_type.SelectedIndex = 8) Then
                    cmd += "type=""h"""
                ElseIf (cb_type.SelectedIndex = 9) Then
                    cmd += "type=""n"""
                End If
            Else
                If (cb_type.SelectedIndex = 1) Then
                    cmd += ", type=""p"""
                ElseIf (cb_type.SelectedIndex = 2) Then
                    cmd += ", type=""l"""
                ElseIf (cb_type.SelectedIndex = 3) Then
                    cmd += ", type=""b"""
                ElseIf (cb_type.SelectedIndex = 4) Then
                    cmd += ", type=""c"""
                ElseIf (cb_type.SelectedIndex = 5) Then
                    cmd += ", type=""o"""
                ElseIf (cb_type.SelectedIndex = 6) Then
                    cmd += ", type=""s"""
                ElseIf (cb_type.SelectedIndex = 7) Then
                    cmd += ", type=""S"""
                ElseIf (cb_type.SelectedIndex = 8) Then
                    cmd += ", type=""h"""
                ElseIf (cb_type.SelectedIndex = 9) Then
                    cmd += ", type=""n"""
                End If
            End If
        End If

        If (txt_xname.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "xname=" + txt_xname.Text
            Else
                cmd += ", xname=" + txt_xname.Text
            End If
        End If

        If (txt_xlab.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "xlab=" + txt_xlab.Text
            Else
                cmd += ", xlab=" + txt_xlab.Text
            End If
        End If

        If (txt_ylab.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "ylab=" + txt_ylab.Text
            Else
                cmd += ", ylab=" + txt_ylab.Text
            End If
        End If

        ' Indexes 1 to 3 give "x", "y" and "xy". This argument is written with a space before the
        ' equals sign, as "log =".
        If (cb_log.SelectedIndex > 0) Then
            If (cmd.Length = 1) Then
                If (cb_log.SelectedIndex = 1) Then
                    cmd += "log =""x"""
                ElseIf (cb_log.SelectedIndex = 2) Then
                    cmd += "log =""y"""
                ElseIf (cb_log.SelectedIndex = 3) Then
                    cmd += "log =""xy"""
                End If
            Else
                If (cb_log.SelectedIndex = 1) Then
                    cmd += ", log =""x"""
                ElseIf (cb_log.SelectedIndex = 2) Then
                    cmd += ", log =""y"""
                ElseIf (cb_log.SelectedIndex = 3) Then
                    cmd += ", log =""xy"""
                End If
            End If
        End If

        If (txt_xlim.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "xlim=" + txt_xlim.Text
            Else
                cmd += ", xlim=" + txt_xlim.Text
            End If
        End If

        ' The closing parenthesis is added only here, after all fields have been appended.
        ReturnCode = cmd + ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
