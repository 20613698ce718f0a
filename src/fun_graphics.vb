''' <summary>
''' Turns the name of an R graphics function into R source text. For four pseudo-names it returns a
''' fixed package-management statement, and for every other recognised name it opens that function's
''' own modal form and takes the text the form builds. GetFun_graphic picks a branch by the exact
''' name, shows the form, and reads the form's ReturnCode only if the form reports that the user
''' applied it. The FunctionToo flag decides whether the function name is glued in front of that
''' text. Unknown names and forms closed without applying both give back Nothing, so callers have to
''' test for Nothing before inserting the result anywhere.
''' </summary>
Module fun_graphics
    ''' <summary>
    ''' Builds the result by choosing one Case on Fun and either assigning a constant or reading a
    ''' form after it closes. As an illustration, if the plot form's ReturnCode were "(x, y)",
    ''' FunctionToo=True would give "plot(x, y)" and FunctionToo=False would give "(x, y)". Fun must
    ''' equal a Case label exactly, including dots as in "filled.contour". A value with extra
    ''' spaces, or a name not listed, matches no label and the function returns Nothing.
    ''' </summary>
    Public Function GetFun_graphic(ByVal Fun As String, Optional ByVal Args As String = "", Optional ByVal FunctionToo As Boolean = False) As String
        ' Ret is assigned only inside a matching branch, and only when that branch succeeds. An
        ' unrecognised Fun and a form dismissed without applying therefore both leave it Nothing,
        ' and the caller cannot tell these two outcomes apart from the return value alone.
        Dim Ret As String = Nothing
        Select Case Fun
            ' The four my_ labels open no form. Each returns a constant R statement for the
            ' graphics package: load, install, update or detach. FunctionToo has no effect on
            ' these four, since none of them concatenates Fun.
            Case "my_Require"
                Ret = "require(graphics)"
            Case "my_Install"
                ' The doubled quotes in the Visual Basic literal become single double-quote
                ' characters. The returned R text is therefore install.packages("graphics"), and
                ' update.packages below is built the same way.
                Ret = "install.packages(""graphics"")"
            Case "my_Update"
                Ret = "update.packages(""graphics"")"
            Case "my_Detach"
                ' Unlike the install and update statements, this one names the package unquoted,
                ' in the package:graphics form.
                Ret = "detach(package:graphics)"
            ' Every remaining label follows the same three steps: create the form class for that
            ' name, show it modally, and then read ReturnCode if the form says it was applied.
            ' Changing the pattern means changing each branch, because no shared helper exists.
            Case "par"
                ' A fresh form instance is created on every call. This function reuses nothing
                ' from an earlier call's form.
                Dim wnd As New graphics_par
                ' ShowDialog blocks until the form closes. The apply flag and ReturnCode are
                ' therefore read only after the user has finished entering values.
                wnd.ShowDialog()
                ' isApply here and IsApply in the other branches refer to the same member, because
                ' Visual Basic identifiers are not case-sensitive.
                If wnd.isApply Then
                    If FunctionToo Then
                        ' This is plain concatenation with nothing inserted between the name and
                        ' the form text. Any opening parenthesis or separator has to come from
                        ' ReturnCode itself.
                        Ret = Fun + wnd.ReturnCode
                    Else
                        ' Without FunctionToo, Fun is dropped and only the form's text is
                        ' returned.
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "layout"
                Dim wnd As New graphics_layout
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "locator"
                Dim wnd As New graphics_locator
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "identify"
                Dim wnd As New graphics_identify
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "plot"
                Dim wnd As New graphics_plot
                wnd.ShowDialog()
                ' If the form reports that it was not applied, Ret stays Nothing even when
                ' FunctionToo is True. The bare function name is never returned on its own.
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "hist"
                Dim wnd As New graphics_hist
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "barplot"
                Dim wnd As New graphics_barplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "dotchart"
                Dim wnd As New graphics_dotchart
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "assocplot"
                Dim wnd As New graphics_assocplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "boxplot"
                Dim wnd As New graphics_boxplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "cdplot"
                Dim wnd As New graphics_cdplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "contour"
                Dim wnd As New graphics_contour
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "coplot"
                Dim wnd As New graphics_coplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' The label keeps R's dotted name while the form class uses an underscore. With
            ' FunctionToo, the text taken from Fun is what gets prefixed, giving filled.contour
            ' followed by the form's text.
            Case "filled.contour"
                Dim wnd As New graphics_filled_contour
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "fourfoldplot"
                Dim wnd As New graphics_fourfoldplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "image"
                Dim wnd As New graphics_image
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "matplot"
                Dim wnd As New graphics_matplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "mosaicplot"
                Dim wnd As New graphics_mosaicplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "pairs"
                Dim wnd As New graphics_pairs
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "persp"
                Dim wnd As New graphics_persp
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "pie"
                Dim wnd As New graphics_pie
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "smoothScatter"
                Dim wnd As New graphics_smoothScatter
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "spineplot"
                Dim wnd As New graphics_spineplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "symbols"
                Dim wnd As New graphics_symbols
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "stars"
                Dim wnd As New graphics_stars
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "stripchart"
                Dim wnd As New graphics_stripchart
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "sunflowerplot"
                Dim wnd As New graphics_sunflowerplot
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "title"
                Dim wnd As New graphics_title
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "legend"
                Dim wnd As New graphics_legend
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "axis"
                Dim wnd As New graphics_axis
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' This label differs from "axis" only in letter case. It is reached only under
            ' case-sensitive string comparison; otherwise the earlier "axis" branch, being the
            ' first match, takes it.
            Case "Axis"
                ' This branch uses its own form class, graphics_Axis2, rather than the
                ' graphics_axis class used by the lowercase label.
                Dim wnd As New graphics_Axis2
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' The dotted names axis.POSIXct and axis.Date map to underscored form classes. As with
            ' filled.contour, the dot survives in the output only through Fun when FunctionToo is
            ' set.
            Case "axis.POSIXct"
                Dim wnd As New graphics_axis_POSIXct
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "axis.Date"
                Dim wnd As New graphics_axis_Date
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "axTicks"
                Dim wnd As New graphics_axTicks
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "points"
                Dim wnd As New graphics_points
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "lines"
                Dim wnd As New graphics_lines
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "text"
                Dim wnd As New graphics_text
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "rect"
                Dim wnd As New graphics_rect
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "box"
                Dim wnd As New graphics_box
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "polygon"
                Dim wnd As New graphics_polygon
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "segments"
                Dim wnd As New graphics_segments
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "grid"
                Dim wnd As New graphics_grid
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "abline"
                Dim wnd As New graphics_abline
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "arrows"
                Dim wnd As New graphics_arrows
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "rug"
                Dim wnd As New graphics_rug
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "mtext"
                Dim wnd As New graphics_mtext
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "bxp"
                Dim wnd As New graphics_bxp
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' co.intervals follows the dotted-name rule as well: the label has a dot and the class
            ' graphics_co_intervals has an underscore.
            Case "co.intervals"
                Dim wnd As New graphics_co_intervals
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "curve"
                Dim wnd As New graphics_curve
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' grconvertX and the next label, grconvertY, open the same form class,
            ' graphics_convertXY.
            Case "grconvertX"
                ' The form is not told which of the two names was requested. Any difference
                ' between the two results comes only from the Fun prefix.
                Dim wnd As New graphics_convertXY
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' This opens the same form as grconvertX. With FunctionToo False, both labels return
            ' identical text for identical input, so only the caller knows which conversion was
            ' meant.
            Case "grconvertY"
                Dim wnd As New graphics_convertXY
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "matlines"
                Dim wnd As New graphics_matlines
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' matpoints reuses the graphics_matlines form from the previous label. As with
            ' grconvertX and grconvertY, the two results differ only in the prefix taken from Fun.
            Case "matpoints"
                ' Here a form named for matlines serves matpoints. With FunctionToo True the
                ' output begins with matpoints, because the prefix comes from Fun rather than from
                ' the form.
                Dim wnd As New graphics_matlines
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' The dotted R name panel.smooth maps to graphics_panel_smooth. The returned prefix
            ' comes from Fun, as in the other dotted labels.
            Case "panel.smooth"
                Dim wnd As New graphics_panel_smooth
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "polypath"
                Dim wnd As New graphics_polypath
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "rasterImage"
                Dim wnd As New graphics_rasterImage
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            Case "stem"
                Dim wnd As New graphics_stem
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
            ' xspline is the last label. After it the Select has no Case Else, so any other value
            ' of Fun skips every branch.
            Case "xspline"
                Dim wnd As New graphics_xspline
                wnd.ShowDialog()
                If wnd.IsApply Then
                    If FunctionToo Then
                        Ret = Fun + wnd.ReturnCode
                    Else
                        Ret = wnd.ReturnCode
                    End If
                End If
        End Select
        ' This returns the single result variable. It holds a constant for the my_ labels, the
        ' form text with or without the name for applied forms, and Nothing in all other cases.
        Return Ret
    End Function
End Module
