' Builds an R argument list for the lattice panel.levelplot.raster function from optional inputs
' in a dialog. Applying, by Button2 or Enter, joins x, y, z, at, col.regions, alpha.regions,
' interpolate and identifier in that order. The result goes into ReturnCode, IsApply is set to
' True and the window closes. Escape and Button1 close the window without setting either field,
' and F1 asks the main window's help object for the function's documentation.
Imports System.Windows
Imports System.Windows.Input

Public Class lattice_panel_levelplot_raster
    ''' <summary>
    ''' Set only in Button2_Click, so it stays False after a cancel.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Holds the parenthesised list, for example "(z=m, interpolate=TRUE)". It stays "" until
    ''' applied.
    ''' </summary>
    Public ReturnCode As String = ""
    Dim FirstLoad As Boolean = True

    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            ' Calls Button2_Click directly with Nothing arguments, which the handler does not use.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            Dim MainWindow As MainWindow = Application.Current.MainWindow
            MainWindow.myRHelp.GetFunctionHelpOut("lattice", "panel.levelplot.raster")
        End If
    End Sub

    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad = True Then
            ' Runs once, on the first load, and caps a tall window at a fixed 500 pixel height.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each block adds "name=value" when its control is set. A length of 1 means only "(" exists,
    ''' so the first argument gets no leading comma. Text is inserted raw, as R code.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Dim ReturnString As String
        ReturnString = "("
        If Me.txt_x.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "x=" + Me.txt_x.Text
            Else
                ReturnString += ", x=" + Me.txt_x.Text
            End If
        End If
        If Me.txt_y.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "y=" + Me.txt_y.Text
            Else
                ReturnString += ", y=" + Me.txt_y.Text
            End If
        End If
        If Me.txt_z.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "z=" + Me.txt_z.Text
            Else
                ReturnString += ", z=" + Me.txt_z.Text
            End If
        End If
        If Me.txt_at.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "at=" + Me.txt_at.Text
            Else
                ReturnString += ", at=" + Me.txt_at.Text
            End If
        End If
        If Me.txt_col_regions.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "col.regions=" + Me.txt_col_regions.Text
            Else
                ReturnString += ", col.regions=" + Me.txt_col_regions.Text
            End If
        End If
        If Me.txt_alpha_regions.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "alpha.regions=" + Me.txt_alpha_regions.Text
            Else
                ReturnString += ", alpha.regions=" + Me.txt_alpha_regions.Text
            End If
        End If
        ' Index 0 omits interpolate, index 1 gives FALSE and index 2 gives TRUE.
        If Me.cb_interpolate.SelectedIndex > 0 Then
            If ReturnString.Length = 1 Then
                If Me.cb_interpolate.SelectedIndex = 1 Then
                    ReturnString += "interpolate=FALSE"
                ElseIf Me.cb_interpolate.SelectedIndex = 2 Then
                    ReturnString += "interpolate=TRUE"
                End If
            Else
                If Me.cb_interpolate.SelectedIndex = 1 Then
                    ReturnString += ", interpolate=FALSE"
                ElseIf Me.cb_interpolate.SelectedIndex = 2 Then
                    ReturnString += ", interpolate=TRUE"
                End If
            End If
        End If
        If Me.txt_identifier.Text <> "" Then
            If ReturnString.Length = 1 Then
                ReturnString += "identifier=" + Me.txt_identifier.Text
            Else
                ReturnString += ", identifier=" + Me.txt_identifier.Text
            End If
        End If
        ' With every input left empty, the result is "()".
        ReturnString += ")"
        Me.ReturnCode = ReturnString
        ' Set after ReturnCode is stored and before Close, so both fields are final once the
        ' window is closed.
        Me.IsApply = True
        Me.Close()
    End Sub
End Class
