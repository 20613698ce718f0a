Imports System.Windows
Imports System.Windows.Controls
Imports System.ComponentModel
Imports System.Windows.Input

''' <summary>
''' Dialog for the optional arguments of a ggplot2 density layer. The caller reads IsApply and
''' ReturnCode after it closes.
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class ggplot2_geom_density
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    ''' <summary>
    ''' True only after apply. Any other way of closing leaves it False.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Empty unless apply ran. Otherwise it holds the full argument list with parentheses, or "()"
    ''' when nothing is set.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Keeps the 500 height cap to the first Loaded, so a later Loaded does not undo a size the
    ''' user has chosen.
    ''' </summary>
    Private FirstLoad As Boolean = True

    Friend WithEvents txt_mapping As FasterR.myTextBox
    Friend WithEvents txt_data As FasterR.myTextBox
    Friend WithEvents txt_stat As FasterR.myTextBox
    Friend WithEvents cb_position As System.Windows.Controls.ComboBox
    Friend WithEvents cb_na_rm As System.Windows.Controls.ComboBox
    Friend WithEvents txt_x As FasterR.myTextBox
    Friend WithEvents txt_y As FasterR.myTextBox
    Friend WithEvents txt_alpha As FasterR.myTextBox
    Friend WithEvents txt_colour As FasterR.myTextBox
    Friend WithEvents txt_fill As FasterR.myTextBox
    Friend WithEvents txt_linetype As FasterR.myTextBox
    Friend WithEvents txt_size As FasterR.myTextBox
    Friend WithEvents txt_weight As FasterR.myTextBox
    Friend WithEvents Button2 As System.Windows.Controls.Button
    Friend WithEvents Button1 As System.Windows.Controls.Button

    Private _contentLoaded As Boolean

#Region "Constructor and Loading and Closing"

    Private Sub my_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            If Me.ActualHeight > 500 Then
                ' Height has no lasting effect while SizeToContent is active, so sizing is
                ' switched to Manual first.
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
            ' Enter in any child control reaches this window-level handler and applies.
            ' Button2_Click ignores its arguments, so Nothing is passed.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' CType throws if the application's main window is not a MainWindow.
            Dim MyR As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            MyR.myRHelp.GetFunctionHelpOut("ggplot2", "geom_density")
        End If
    End Sub

#End Region

#Region "Buttons Clicking"

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Appends each filled field in block order, which is the argument order of the result.
    ''' rCode.Length = 1 means only "(" is present, so the first argument gets no comma and later
    ''' ones get ", ". Example: mapping "aes(x=v)" and na.rm index 2 give "(mapping=aes(x=v),
    ''' na.rm=TRUE)".
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Is Apply Button.. just check the info and set ReturnCode->close
        Dim rCode As String = "("
        Dim tmpCB As ComboBoxItem

        If txt_mapping.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "mapping=" & txt_mapping.Text
            Else
                rCode = rCode & ", mapping=" & txt_mapping.Text
            End If
        End If
        If txt_data.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "data=" & txt_data.Text
            Else
                rCode = rCode & ", data=" & txt_data.Text
            End If
        End If
        ' stat is free text here and goes in unquoted, so a named stat needs its quotes typed.
        ' Typing "density" with its quotes gives stat="density".
        If txt_stat.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "stat=" & txt_stat.Text
            Else
                rCode = rCode & ", stat=" & txt_stat.Text
            End If
        End If

        ' COMBO BOX [position]
        If cb_position.SelectedIndex > 0 Then
            ' Index 0 counts as not set. The item must be a ComboBoxItem, and its Content is
            ' written in double quotes.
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

        ' COMBO BOX [na.rm]
        If cb_na_rm.SelectedIndex > 0 Then
            ' Index 1 writes FALSE and index 2 writes TRUE as bare R logicals. Any higher index
            ' adds nothing.
            If rCode.Length = 1 Then
                If cb_na_rm.SelectedIndex = 1 Then
                    rCode = rCode & "na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    rCode = rCode & "na.rm=TRUE"
                End If
            Else
                If cb_na_rm.SelectedIndex = 1 Then
                    rCode = rCode & ", na.rm=FALSE"
                ElseIf cb_na_rm.SelectedIndex = 2 Then
                    rCode = rCode & ", na.rm=TRUE"
                End If
            End If
        End If

        ' Text values go in verbatim as R expressions, with no quoting or checks.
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

        If txt_weight.Text <> "" Then
            If rCode.Length = 1 Then
                rCode = rCode & "weight=" & txt_weight.Text
            Else
                rCode = rCode & ", weight=" & txt_weight.Text
            End If
        End If

        ' Set before IsApply and Close so the result is in place when the window is gone.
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
        Dim resourceLocater As System.Uri = New System.Uri("/FasterR;component/packages/ggplot2/ggplot2_geom_density.xaml", System.UriKind.Relative)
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
        ' Ids follow the order of named elements in the compiled XAML, so this mapping has to
        ' change with any reordering there.
        If (connectionId = 1) Then
            Me.txt_mapping = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 2) Then
            Me.txt_data = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 3) Then
            Me.txt_stat = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 4) Then
            Me.cb_position = CType(target, System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 5) Then
            Me.cb_na_rm = CType(target, System.Windows.Controls.ComboBox)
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
            Me.txt_alpha = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 9) Then
            Me.txt_colour = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 10) Then
            Me.txt_fill = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 11) Then
            Me.txt_linetype = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.txt_size = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 13) Then
            Me.txt_weight = CType(target, FasterR.myTextBox)
            Return
        End If
        If (connectionId = 14) Then
            Me.Button2 = CType(target, System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 15) Then
            Me.Button1 = CType(target, System.Windows.Controls.Button)
            Return
        End If
        Me._contentLoaded = True
    End Sub

End Class
