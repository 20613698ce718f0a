' Shows a dialog for the dotchart plotting function and builds a parenthesised argument list from
' its text boxes. Each non-empty box adds a name=value pair, and the text after the equals sign is
' copied as typed. The pairs are joined with ", ". Confirming with Enter or Button2 stores the
' list in ReturnCode, sets IsApply and closes the window. Escape or Button1 close the window and
' leave IsApply False.
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.Windows.Media

''' <summary>
''' Logique d'interaction pour graphics_dotchart.xaml
''' </summary>
Partial Public Class graphics_dotchart
    Inherits Window

    ''' <summary>
    ''' These are set only by Button2_Click just before the window closes, so a cancelled dialog
    ''' leaves ReturnCode empty.
    ''' </summary>
    Public IsApply As Boolean = False
    Public ReturnCode As String = ""

    Private FirstLoad As Boolean = True

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel System.InitializeComponent().

    End Sub

    ''' <summary>
    ''' Enter confirms through Button2_Click, and F1 requests help for "dotchart" in the "graphics"
    ''' package.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If (e.Key = Input.Key.Escape) Then
            Me.Close()
        ElseIf (e.Key = Input.Key.Return) Then
            Button2_Click(Nothing, Nothing)
        ElseIf (e.Key = Input.Key.F1) Then
            Dim cmain As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            cmain.myRHelp.GetFunctionHelpOut("graphics", "dotchart")
        End If
    End Sub

    ''' <summary>
    ''' Runs once because of FirstLoad. A window taller than 500 stops sizing to its content and is
    ''' fixed at height 500.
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

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Field order sets argument order. cmd.Length = 1 is true only while nothing follows "(", so
    ''' the first filled field gets no separator. For example, labels "nm" and cex "0.8" alone give
    ''' "(labels=nm, cex=0.8)".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Dim cmd As String = "("

        ' Unlike the other fields, x never needs the length check, because it is always the first
        ' field that can add text.
        If (txt_x.Text <> "") Then
            cmd += "x=" + txt_x.Text
        End If

        If (txt_labels.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "labels=" + txt_labels.Text
            Else
                cmd += ", labels=" + txt_labels.Text
            End If
        End If

        If (txt_groups.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "groups=" + txt_groups.Text
            Else
                cmd += ", groups=" + txt_groups.Text
            End If
        End If

        If (txt_gdata.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "gdata=" + txt_gdata.Text
            Else
                cmd += ", gdata=" + txt_gdata.Text
            End If
        End If

        If (txt_cex.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "cex=" + txt_cex.Text
            Else
                cmd += ", cex=" + txt_cex.Text
            End If
        End If

        If (txt_pch.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "pch=" + txt_pch.Text
            Else
                cmd += ", pch=" + txt_pch.Text
            End If
        End If

        If (txt_gpch.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "gpch=" + txt_gpch.Text
            Else
                cmd += ", gpch=" + txt_gpch.Text
            End If
        End If

        If (txt_bg.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "bg=" + txt_bg.Text
            Else
                cmd += ", bg=" + txt_bg.Text
            End If
        End If

        If (txt_color.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "color=" + txt_color.Text
            Else
                cmd += ", color=" + txt_color.Text
            End If
        End If

        If (txt_gcolor.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "gcolor=" + txt_gcolor.Text
            Else
                cmd += ", gcolor=" + txt_gcolor.Text
            End If
        End If

        If (txt_lcolor.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "lcolor=" + txt_lcolor.Text
            Else
                cmd += ", lcolor=" + txt_lcolor.Text
            End If
        End If

        If (txt_xlim.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "xlim=" + txt_xlim.Text
            Else
                cmd += ", xlim=" + txt_xlim.Text
            End If
        End If

        If (txt_main.Text <> "") Then
            If (cmd.Length = 1) Then
                cmd += "main=" + txt_main.Text
            Else
                cmd += ", main=" + txt_main.Text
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

        ' With every box empty, this produces "()".
        ReturnCode = cmd + ")"
        IsApply = True
        Me.Close()
    End Sub
End Class
