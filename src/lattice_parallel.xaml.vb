' A dialog that turns its text boxes and three-way combo boxes into one argument-list string in R
' syntax, with TRUE/FALSE literals, for the lattice "parallel" function. Button2, which Return
' also triggers, walks the fields in a fixed order. It appends "name=value" for each filled field,
' separated by commas, and wraps the whole in parentheses. It then stores the result in
' ReturnCode, sets IsApply and closes the window. Button1 and Escape close without touching either
' field, so a caller should read ReturnCode only when IsApply is True. F1 opens help through the
' main window, and the first Loaded event caps the window height.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' The caller reads the results after the window has closed. No other state links the handlers
''' except FirstLoad.
''' </summary>
Public Class lattice_parallel
    ''' <summary>
    ''' Set to True only in Button2_Click, just before Close. It stays False when the window is
    ''' closed by Escape, by Button1 or by the title bar.
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Stays empty unless the dialog is applied. After that it always starts with "(" and ends with
    ''' ")", giving "()" when every field is blank and every combo box is at index 0.
    ''' </summary>
    Public ReturnCode As String = ""
    ''' <summary>
    ''' Lets the height cap in my_Loaded run once, even if Loaded is raised again later.
    ''' </summary>
    Dim FirstLoad As Boolean = True

    'This is a first function called at the start (loading) of the window 
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Escape behaves like Cancel and Return behaves like OK. Button2_Click never reads its sender
    ''' or e, so calling it with Nothing builds the same string as a real click.
    ''' </summary>
    Private Sub my_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        If e.Key = Key.Escape Then
            Me.Close()
        ElseIf e.Key = Key.Return Then
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = Key.F1 Then
            ' CType throws InvalidCastException if the application's main window is not a
            ' MainWindow, so this help path needs that window to exist and be of that type.
            Dim main As MainWindow = CType(Application.Current.MainWindow, MainWindow)
            main.myRHelp.GetFunctionHelpOut("lattice", "parallel")
        End If
    End Sub

    ''' <summary>
    ''' Runs after layout, so ActualHeight reflects the height sized to content.
    ''' </summary>
    Private Sub my_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then
            ' A window taller than 500 is switched to manual sizing first, so it no longer follows
            ' its content and the fixed height of 500 holds. A shorter window keeps sizing to its
            ' content.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                Me.Height = 500
            End If
            FirstLoad = False
        End If
    End Sub

    ''' <summary>
    ''' Closes without setting IsApply or ReturnCode, so the caller sees this as a cancel.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each field's text is appended exactly as typed, with no quoting or escaping. The user must
    ''' therefore type valid R expressions, for example xlab as "\"Value\"" with its quotes.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' Throughout this method, tmp.Length = 1 means only "(" has been written so far. Each
        ' block uses that test to decide whether its argument needs a leading ", ".
        Dim tmp As String = "("

        'gather information here
        If txt_x.Text <> "" Then tmp = tmp & txt_x.Text

        If txt_data.Text <> "" Then
            ' Example: with txt_x "~cols" and txt_data "df" this gives "(~cols, data=df". With
            ' txt_x empty it gives "(data=df", so no comma comes first.
            If tmp.Length = 1 Then
                tmp = tmp & "data=" & txt_data.Text
            Else
                tmp = tmp & ", data=" & txt_data.Text
            End If
        End If
        
        If txt_auto_key.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "auto.key=" & txt_auto_key.Text
            Else
                tmp = tmp & ", auto.key=" & txt_auto_key.Text
            End If
        End If
        
        If txt_aspect.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "aspect=" & txt_aspect.Text
            Else
                tmp = tmp & ", aspect=" & txt_aspect.Text
            End If
        End If
        
        If txt_panel.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "panel=" & txt_panel.Text
            Else
                tmp = tmp & ", panel=" & txt_panel.Text
            End If
        End If
        
        If txt_prepanel.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "prepanel=" & txt_prepanel.Text
            Else
                tmp = tmp & ", prepanel=" & txt_prepanel.Text
            End If
        End If
        
        ' The arguments appear in the result in the order of these blocks, whatever order the user
        ' filled them in.
        If txt_scales.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "scales=" & txt_scales.Text
            Else
                tmp = tmp & ", scales=" & txt_scales.Text
            End If
        End If
        
        If txt_strip.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "strip=" & txt_strip.Text
            Else
                tmp = tmp & ", strip=" & txt_strip.Text
            End If
        End If
        
        If txt_groups.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "groups=" & txt_groups.Text
            Else
                tmp = tmp & ", groups=" & txt_groups.Text
            End If
        End If
        
        If txt_xlab.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xlab=" & txt_xlab.Text
            Else
                tmp = tmp & ", xlab=" & txt_xlab.Text
            End If
        End If
        
        If txt_xlim.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xlim=" & txt_xlim.Text
            Else
                tmp = tmp & ", xlim=" & txt_xlim.Text
            End If
        End If
        
        If txt_ylab.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ylab=" & txt_ylab.Text
            Else
                tmp = tmp & ", ylab=" & txt_ylab.Text
            End If
        End If
        
        If txt_ylim.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ylim=" & txt_ylim.Text
            Else
                tmp = tmp & ", ylim=" & txt_ylim.Text
            End If
        End If
        
        If txt_varnames.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "varnames=" & txt_varnames.Text
            Else
                tmp = tmp & ", varnames=" & txt_varnames.Text
            End If
        End If
        
        ' Same mapping for all four combo boxes: index 0 leaves the argument out, index 1 writes
        ' FALSE and index 2 writes TRUE. An index above 2 passes the outer test but matches
        ' neither branch, so nothing is appended.
        If cb_horizontal_axis.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_horizontal_axis.SelectedIndex = 1 Then
                    tmp = tmp & "horizontal.axis=FALSE"
                ElseIf cb_horizontal_axis.SelectedIndex = 2 Then
                    tmp = tmp & "horizontal.axis=TRUE"
                End If
            Else
                If cb_horizontal_axis.SelectedIndex = 1 Then
                    tmp = tmp & ", horizontal.axis=FALSE"
                ElseIf cb_horizontal_axis.SelectedIndex = 2 Then
                    tmp = tmp & ", horizontal.axis=TRUE"
                End If
            End If
        End If
        
        ' Index 1 writes drop.unused.levels=FALSE and index 2 writes TRUE, with the same comma
        ' rule as the text fields.
        If cb_drop_unused_levels.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    tmp = tmp & "drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    tmp = tmp & "drop.unused.levels=TRUE"
                End If
            Else
                If cb_drop_unused_levels.SelectedIndex = 1 Then
                    tmp = tmp & ", drop.unused.levels=FALSE"
                ElseIf cb_drop_unused_levels.SelectedIndex = 2 Then
                    tmp = tmp & ", drop.unused.levels=TRUE"
                End If
            End If
        End If
        
        ' Index 1 writes as.table=FALSE and index 2 writes as.table=TRUE. Index 0 leaves it out.
        If cb_as_table.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_as_table.SelectedIndex = 1 Then
                    tmp = tmp & "as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    tmp = tmp & "as.table=TRUE"
                End If
            Else
                If cb_as_table.SelectedIndex = 1 Then
                    tmp = tmp & ", as.table=FALSE"
                ElseIf cb_as_table.SelectedIndex = 2 Then
                    tmp = tmp & ", as.table=TRUE"
                End If
            End If
        End If
        
        ' From here on, the text fields again follow the plain pattern: skip when empty, otherwise
        ' append the name and the raw text.
        If txt_between.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "between=" & txt_between.Text
            Else
                tmp = tmp & ", between=" & txt_between.Text
            End If
        End If
        
        If txt_key.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "key=" & txt_key.Text
            Else
                tmp = tmp & ", key=" & txt_key.Text
            End If
        End If
        
        If txt_legend.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "legend=" & txt_legend.Text
            Else
                tmp = tmp & ", legend=" & txt_legend.Text
            End If
        End If
        
        If txt_page.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "page=" & txt_page.Text
            Else
                tmp = tmp & ", page=" & txt_page.Text
            End If
        End If
        
        If txt_xlab_top.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xlab.top=" & txt_xlab_top.Text
            Else
                tmp = tmp & ", xlab.top=" & txt_xlab_top.Text
            End If
        End If
        
        If txt_ylab_right.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ylab.right=" & txt_ylab_right.Text
            Else
                tmp = tmp & ", ylab.right=" & txt_ylab_right.Text
            End If
        End If
        
        ' main and sub are copied as raw text too, so titles meant as strings need their own
        ' quotes.
        If txt_main.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "main=" & txt_main.Text
            Else
                tmp = tmp & ", main=" & txt_main.Text
            End If
        End If
        
        If txt_sub.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "sub=" & txt_sub.Text
            Else
                tmp = tmp & ", sub=" & txt_sub.Text
            End If
        End If
        
        If txt_par_strip_text.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "par.strip.text=" & txt_par_strip_text.Text
            Else
                tmp = tmp & ", par.strip.text=" & txt_par_strip_text.Text
            End If
        End If
        
        If txt_layout.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "layout=" & txt_layout.Text
            Else
                tmp = tmp & ", layout=" & txt_layout.Text
            End If
        End If
        
        ' Index 1 writes skip=FALSE and index 2 writes skip=TRUE. Any other value types nothing
        ' here.
        If cb_skip.SelectedIndex > 0 Then
            If tmp.Length = 1 Then
                If cb_skip.SelectedIndex = 1 Then
                    tmp = tmp & "skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    tmp = tmp & "skip=TRUE"
                End If
            Else
                If cb_skip.SelectedIndex = 1 Then
                    tmp = tmp & ", skip=FALSE"
                ElseIf cb_skip.SelectedIndex = 2 Then
                    tmp = tmp & ", skip=TRUE"
                End If
            End If
        End If
        
        If txt_strip_left.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "strip.left=" & txt_strip_left.Text
            Else
                tmp = tmp & ", strip.left=" & txt_strip_left.Text
            End If
        End If
        
        If txt_xlab_default.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xlab.default=" & txt_xlab_default.Text
            Else
                tmp = tmp & ", xlab.default=" & txt_xlab_default.Text
            End If
        End If
        
        If txt_ylab_default.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "ylab.default=" & txt_ylab_default.Text
            Else
                tmp = tmp & ", ylab.default=" & txt_ylab_default.Text
            End If
        End If
        
        If txt_xscale_components.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "xscale.components=" & txt_xscale_components.Text
            Else
                tmp = tmp & ", xscale.components=" & txt_xscale_components.Text
            End If
        End If
        
        If txt_yscale_components.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "yscale.components=" & txt_yscale_components.Text
            Else
                tmp = tmp & ", yscale.components=" & txt_yscale_components.Text
            End If
        End If
        
        If txt_axis.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "axis=" & txt_axis.Text
            Else
                tmp = tmp & ", axis=" & txt_axis.Text
            End If
        End If
        
        ' perm.cond and index.cond are written as the user types them. No check is made on their
        ' form or on how they relate to each other.
        If txt_perm_cond.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "perm.cond=" & txt_perm_cond.Text
            Else
                tmp = tmp & ", perm.cond=" & txt_perm_cond.Text
            End If
        End If
        
        If txt_index_cond.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "index.cond=" & txt_index_cond.Text
            Else
                tmp = tmp & ", index.cond=" & txt_index_cond.Text
            End If
        End If
        
        If txt_par_settings.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "par.settings=" & txt_par_settings.Text
            Else
                tmp = tmp & ", par.settings=" & txt_par_settings.Text
            End If
        End If
        
        If txt_plot_args.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "plot.args=" & txt_plot_args.Text
            Else
                tmp = tmp & ", plot.args=" & txt_plot_args.Text
            End If
        End If
        
        If txt_lattice_options.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "lattice.options=" & txt_lattice_options.Text
            Else
                tmp = tmp & ", lattice.options=" & txt_lattice_options.Text
            End If
        End If
        
        If txt_default_scales.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "default.scales=" & txt_default_scales.Text
            Else
                tmp = tmp & ", default.scales=" & txt_default_scales.Text
            End If
        End If
        
        If txt_default_prepanel.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "default.prepanel=" & txt_default_prepanel.Text
            Else
                tmp = tmp & ", default.prepanel=" & txt_default_prepanel.Text
            End If
        End If
        
        ' subset is the last argument checked, so when filled it always ends the list, just before
        ' the closing parenthesis.
        If txt_subset.Text <> "" Then
            If tmp.Length = 1 Then
                tmp = tmp & "subset=" & txt_subset.Text
            Else
                tmp = tmp & ", subset=" & txt_subset.Text
            End If
        End If
        

        ' Closes the list. For example, x "~cols", data "df" and as.table at index 2 give "(~cols,
        ' data=df, as.table=TRUE)".
        ReturnCode = tmp & ")"
        
        ' Set before Close so that IsApply is already True when the window's closing events run
        ' and when the caller regains control.
        IsApply = True
        Me.Close()
    End Sub

End Class
