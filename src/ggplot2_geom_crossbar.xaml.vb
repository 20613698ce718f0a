Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Windows.Input

''' <summary>
''' Dialog for the optional arguments of a ggplot2 crossbar layer. The caller shows it, then reads
''' IsApply and ReturnCode once it has closed.
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ggplot2_geom_crossbar
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' Set to True only by the apply path. Escape, the title-bar close and Button1 leave it False,
    ''' so the caller can tell apply from cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the argument list with its parentheses, e.g. "(fatten=2, size=1)". Stays empty unless
    ''' apply ran.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Loaded may be raised more than once. This keeps the height cap to the first time, so a later
    ''' Loaded does not shrink a window the user has resized.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Friend WithEvents txt_mapping As FasterR.myTextBox
    Friend WithEvents txt_data As FasterR.myTextBox
    Friend WithEvents cb_stat As System.Windows.Controls.ComboBox
    Friend WithEvents cb_position As System.Windows.Controls.ComboBox
    Friend WithEvents txt_fatten As FasterR.myTextBox
    Friend WithEvents txt_x As FasterR.myTextBox
    Friend WithEvents txt_y As FasterR.myTextBox
    Friend WithEvents txt_ymax As FasterR.myTextBox
    Friend WithEvents txt_ymin As FasterR.myTextBox
    Friend WithEvents txt_alpha As FasterR.myTextBox
    Friend WithEvents txt_colour As FasterR.myTextBox
    Friend WithEvents txt_fill As FasterR.myTextBox
    Friend WithEvents txt_linetype As FasterR.myTextBox
    Friend WithEvents txt_size As FasterR.myTextBox
    Friend WithEvents Button2 As System.Windows.Controls.Button
    Friend WithEvents Button1 As System.Windows.Controls.Button

    Private _contentLoaded As Boolean

#Region "Constructor and Loading and Closing"

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' While SizeToContent is active the window keeps sizing itself to its content, so
                ' it is switched to Manual before the 500 cap is set.
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Enter Then
            ' KeyUp is handled on the window, so Enter pressed in any text box also applies. The
            ' handler ignores sender and e, which is why Nothing is passed.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' CType throws if the application's main window is not a MainWindow.
            Dim MyR As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            MyR.myRHelp.GetFunctionHelpOut("ggplot2", "geom_crossbar")
        End If
    End Sub

#End Region

#Region "Buttons Clicking"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds ReturnCode from the filled fields in the order of the blocks below, and that order is
    ''' the argument order in the output. Empty boxes and combo index 0 are left out, so with
    ''' nothing set the result is "()".
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Is Apply Button.. just check the info and set ReturnCode->close
        Dim rCode As String = "("
        Dim tmpCB As ComboBoxItem

        ' Mapping is the first candidate, so it never needs a leading comma.
        If txt_mapping.Text <> "" Then rCode = rCode & "mapping=" & txt_mapping.Text
        If txt_data.Text <> "" Then
            ' A length of 1 means only "(" is in rCode yet, so the argument goes in without a
            ' comma. Example: data "df" and size "2" give "(data=df, size=2)".
            If rCode.Length = 1 Then
                rCode = rCode & "data=" & txt_data.Text
            Else
                rCode = rCode & ", data=" & txt_data.Text
            End If
        End If

        ' COMBO BOX [stat]
        If cb_stat.SelectedIndex > 0 Then
            ' Index 0 counts as not set. The selected item must be a ComboBoxItem or the cast
            ' throws, and its Content is written inside double quotes.
            tmpCB = CType(cb_stat.SelectedItem, ComboBoxItem)
            If rCode.Length = 1 Then
                If cb_stat.SelectedIndex > 0 Then
                    rCode = rCode & "stat=""" & tmpCB.Content.ToString & """"
                End If
            Else
                If cb_stat.SelectedIndex > 0 Then
                    rCode = rCode & ", stat=""" & tmpCB.Content.ToString & """"
                End If
            End If
        End If

        ' COMBO BOX [position]
        If cb_position.SelectedIndex > 0 Then
            tmpCB = CType(cb_position.SelectedItem, ComboBoxItem)
            If rCode.Length = 1 Then
                If cb_position.SelectedIndex > 0 Then
                    rCode = rCode & "position=""" & tmpCB.Content.ToString & """"
                End If
            Else
                If cb_position.SelectedIndex > 0 Then
                    rCode = rCode & ", position=""" & tmpCB.Content.ToString & """"
                End If
            End If
        End If

        ' Text box values go in exactly as typed, as R expressions. A string value such as a
        ' colour name needs its quotes typed by the user.
        If txt_fatten.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "fatten=" & txt_fatten.Text
            Else
                rCode = rCode & ", fatten=" & txt_fatten.Text
            End If
        End If

        If txt_x.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "x=" & txt_x.Text
            Else
                rCode = rCode & ", x=" & txt_x.Text
            End If
        End If

        If txt_y.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "y=" & txt_y.Text
            Else
                rCode = rCode & ", y=" & txt_y.Text
            End If
        End If

        If txt_ymax.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "ymax=" & txt_ymax.Text
            Else
                rCode = rCode & ", ymax=" & txt_ymax.Text
            End If
        End If

        If txt_ymin.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "ymin=" & txt_ymin.Text
            Else
                rCode = rCode & ", ymin=" & txt_ymin.Text
            End If
        End If

        If txt_alpha.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "alpha=" & txt_alpha.Text
            Else
                rCode = rCode & ", alpha=" & txt_alpha.Text
            End If
        End If
        If txt_colour.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "colour=" & txt_colour.Text
            Else
                rCode = rCode & ", colour=" & txt_colour.Text
            End If
        End If


        If txt_fill.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "fill=" & txt_fill.Text
            Else
                rCode = rCode & ", fill=" & txt_fill.Text
            End If
        End If

        If txt_linetype.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "linetype=" & txt_linetype.Text
            Else
                rCode = rCode & ", linetype=" & txt_linetype.Text
            End If
        End If

        If txt_size.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "size=" & txt_size.Text
            Else
                rCode = rCode & ", size=" & txt_size.Text
            End If
        End If

        ' ReturnCode is set before IsApply and Close so the result is in place before the window
        ' closes.
        ReturnCode = rCode & ")"

        Me.IsApply = True
        Me.Close()

    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")> _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As System.Uri = New System.Uri("/FasterR;component/packages/ggplot2/ggplot2_geom_crossbar.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")> _
    Friend Function _CreateDelegate(ByVal delegateType As System.Type, ByVal handler As String) As System.Delegate
        Return [Delegate].CreateDelegate(delegateType, Me, handler)
    End Function

    <System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        ' Ids follow the order of named elements in the compiled XAML, so this mapping must change
        ' with any reordering there.
        If (connectionId = 1) Then
            Me.txt_mapping = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.txt_data = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 3) Then
            Me.cb_stat = CType(target, System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 4) Then
            Me.cb_position = CType(target, System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 5) Then
            Me.txt_fatten = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 6) Then
            Me.txt_x = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 7) Then
            Me.txt_y = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 8) Then
            Me.txt_ymax = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 9) Then
            Me.txt_ymin = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 10) Then
            Me.txt_alpha = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 11) Then
            Me.txt_colour = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.txt_fill = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 13) Then
            Me.txt_linetype = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 14) Then
            Me.txt_size = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 15) Then
            Me.Button2 = CType(target, System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 16) Then
            Me.Button1 = CType(target, System.Windows.Controls.Button)
            Return
        End If
        Me._contentLoaded = True
    End Sub

End Class
