''' <summary>
''' Turns a lattice function name into a line of R code for the caller. The four my_ names map
''' directly to fixed package-management statements. Every other recognised name opens its own
''' dialog, waits for it to close, and then reads the dialog's IsApply and ReturnCode. When the
''' dialog was applied, FunctionToo decides whether Fun is put in front of the dialog's text, except
''' for trellis.par.set, which never gets the prefix. A dialog closed without applying, or a name
''' that matches no Case, leaves the result as Nothing.
''' </summary>
Module fun_lattice
    ''' <summary>
    ''' Fun must match a Case label exactly. Under the default Option Compare Binary the match is
    ''' case-sensitive, so a name such as "XYPLOT" or "SimpleKey" falls through every Case and
    ''' returns Nothing without showing any dialog.
    ''' </summary>
    Public Function GetFun_lattice(Fun As String, Optional Args As String = "", Optional FunctionToo As Boolean = False) As String


        ' Stays Nothing in two situations: when Fun matches no Case (there is no Case Else), and
        ' when a dialog closes with IsApply False.
        Dim Function_Code As String = Nothing
        ' # my class  
        Select Case Fun

            ' The my_ cases need no user input: they return at once, show no dialog, and give the
            ' same text whatever FunctionToo is.
            Case "my_Require"
                ' Loads the lattice package into the R session; in R, require returns FALSE
                ' instead of raising an error when the package is missing.
                Function_Code = "require(lattice)"

            Case "my_Install"
                ' The doubled quotes inside the VB literal each become one quote character, so the
                ' emitted text passes the package name to install.packages as a quoted R string.
                Function_Code = "install.packages(""lattice"")"

            Case "my_Update"
                ' Uses the same quoting as the install case, so update.packages also receives the
                ' name as a quoted R string.
                Function_Code = "update.packages(""lattice"")"

            Case "my_Detach"
                ' Names the package in the unquoted package: form, which detach accepts, instead
                ' of the quoted string used in the two cases above.
                Function_Code = "detach(package:lattice)"


            ' Unlike every later dialog case, both branches below assign ReturnCode alone.
            ' FunctionToo therefore changes nothing here, and the text is never prefixed with
            ' "trellis.par.set".
            Case "trellis.par.set"
                ' A new dialog object is constructed on every call; no dialog instance is kept
                ' between calls by this method.
                Dim dialog = New lattice_trellis_par_set()
                ' The return value of ShowDialog is not used. The outcome is read from IsApply
                ' only after the call returns.
                dialog.ShowDialog()
                ' IsApply is the only test of whether the user confirmed. If it is False, the
                ' result stays Nothing whatever ReturnCode holds.
                If dialog.IsApply Then
                    If FunctionToo Then
                        ' ReturnCode is returned unchanged here even when FunctionToo is True.
                        Function_Code = dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' barchart shows the pattern every remaining case follows: construct the dialog for
            ' that name, show it, and on IsApply build the result from ReturnCode.
            Case "barchart"
                ' The dialog variable is scoped to this Case block, so every branch can reuse the
                ' name dialog with a different class.
                Dim dialog = New lattice_barchart()
                dialog.ShowDialog()
                ' Nothing is assigned unless the user applied; a dismissed dialog leaves
                ' Function_Code as Nothing for the Return at the end.
                If dialog.IsApply Then
                    ' With FunctionToo set, Fun is concatenated directly before ReturnCode with no
                    ' separator. A ReturnCode of "(x ~ y)" would give "barchart(x ~ y)", so any
                    ' parentheses have to come from the dialog's text.
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        ' Without FunctionToo, the same example would return just "(x ~ y)",
                        ' leaving the caller to supply the function name.
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' bwplot follows the barchart pattern; only the dialog class and the prefixed name
            ' differ.
            Case "bwplot"
                Dim dialog = New lattice_bwplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The text for densityplot comes entirely from lattice_densityplot's ReturnCode.
            ' Changing the generated arguments means changing that class, not this switch.
            Case "densityplot"
                Dim dialog = New lattice_densityplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' In every prefixing case the prefix is Fun itself, which equals the Case label.
            ' Renaming a label therefore also changes the emitted function name.
            Case "dotplot"
                Dim dialog = New lattice_dotplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' With FunctionToo the result begins with "histogram"; otherwise only the dialog's
            ' text is returned.
            Case "histogram"
                Dim dialog = New lattice_histogram()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The label "qqmath" matches only that exact string and never "panel.qqmath" or
            ' "panel.qqmathline", each of which has its own Case.
            Case "qqmath"
                Dim dialog = New lattice_qqmath()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' A stripplot dialog dismissed without applying yields Nothing, so a caller that
            ' inserts the result must check for Nothing first.
            Case "stripplot"
                Dim dialog = New lattice_stripplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' "qq" is compared as a whole string, so it does not catch the longer names that begin
            ' with "qq".
            Case "qq"
                Dim dialog = New lattice_qq()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The order of the Case labels does not affect the result, because each label is a
            ' distinct exact string.
            Case "xyplot"
                Dim dialog = New lattice_xyplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' levelplot has its own dialog class, separate from contourplot below, so the two
            ' produce independent ReturnCode text.
            Case "levelplot"
                Dim dialog = New lattice_levelplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' Only the branch for contourplot runs, so the levelplot dialog above is never
            ' constructed on a contourplot call.
            Case "contourplot"
                Dim dialog = New lattice_contourplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' A second call for cloud starts over with a fresh lattice_cloud instance rather than
            ' reopening the earlier one.
            Case "cloud"
                Dim dialog = New lattice_cloud()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The assignment happens only after ShowDialog returns, so the function does not
            ' return while the wireframe dialog is still open.
            Case "wireframe"
                Dim dialog = New lattice_wireframe()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' With FunctionToo, a ReturnCode of "(~ d)" would become "splom(~ d)". The prefix is
            ' always the Fun argument, unmodified.
            Case "splom"
                Dim dialog = New lattice_splom()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' "parallel" and the later "panel.parallel" are different labels and open different
            ' dialog classes.
            Case "parallel"
                Dim dialog = New lattice_parallel()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The label rfs is matched as given and paired with lattice_rfs. Its result is built
            ' exactly as in the cases above.
            Case "rfs"
                Dim dialog = New lattice_rfs()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' tmd works the same way: the result is Nothing unless applied, and otherwise
            ' ReturnCode with or without the "tmd" prefix.
            Case "tmd"
                Dim dialog = New lattice_tmd()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The panel.* cases start here. Their labels contain dots, and each matching class
            ' name replaces every dot with an underscore, so panel.3dscatter maps to
            ' lattice_panel_3dscatter.
            Case "panel.3dscatter"
                Dim dialog = New lattice_panel_3dscatter()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The prefix keeps the dots from Fun, so output with FunctionToo begins with
            ' "panel.3dwire" even though the class name uses underscores.
            Case "panel.3dwire"
                Dim dialog = New lattice_panel_3dwire()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' A panel function with no Case here returns Nothing without any error. Supporting a
            ' new name means adding a Case with its own dialog class.
            Case "panel.abline"
                Dim dialog = New lattice_panel_abline()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.arrows"
                Dim dialog = New lattice_panel_arrows()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.average"
                Dim dialog = New lattice_panel_average()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' This method adds nothing to panel.axis beyond the optional prefix; the arguments
            ' come wholly from the dialog.
            Case "panel.axis"
                Dim dialog = New lattice_panel_axis()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' panel.barchart and the high-level barchart case use different dialogs, so their text
            ' can differ even with the same FunctionToo value.
            Case "panel.barchart"
                Dim dialog = New lattice_panel_barchart()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.bwplot"
                Dim dialog = New lattice_panel_bwplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.cloud"
                Dim dialog = New lattice_panel_cloud()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.contourplot"
                Dim dialog = New lattice_panel_contourplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' Cancelling this dialog gives the same Nothing as passing an unknown name. The return
            ' value alone cannot tell these two outcomes apart.
            Case "panel.curve"
                Dim dialog = New lattice_panel_curve()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.densityplot"
                Dim dialog = New lattice_panel_densityplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.dotplot"
                Dim dialog = New lattice_panel_dotplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.fill"
                Dim dialog = New lattice_panel_fill()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.grid"
                Dim dialog = New lattice_panel_grid()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.histogram"
                Dim dialog = New lattice_panel_histogram()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.levelplot"
                Dim dialog = New lattice_panel_levelplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.levelplot.raster"
                ' Both dots in the name become underscores in the class name, so
                ' panel.levelplot.raster maps to lattice_panel_levelplot_raster.
                Dim dialog = New lattice_panel_levelplot_raster()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.lines"
                Dim dialog = New lattice_panel_lines()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' For panel.lmline with FunctionToo, a ReturnCode of "(x, y)" would yield
            ' "panel.lmline(x, y)"; this code inserts no space or bracket of its own.
            Case "panel.lmline"
                Dim dialog = New lattice_panel_lmline()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.loess"
                Dim dialog = New lattice_panel_loess()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.mathdensity"
                Dim dialog = New lattice_panel_mathdensity()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.parallel"
                Dim dialog = New lattice_panel_parallel()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.points"
                Dim dialog = New lattice_panel_points()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.polygon"
                Dim dialog = New lattice_panel_polygon()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.qq"
                Dim dialog = New lattice_panel_qq()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' panel.qqmath, panel.qqmathline and qqmath are three separate exact labels, each tied
            ' to its own dialog class.
            Case "panel.qqmath"
                Dim dialog = New lattice_panel_qqmath()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.qqmathline"
                Dim dialog = New lattice_panel_qqmathline()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.rect"
                Dim dialog = New lattice_panel_rect()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.rug"
                Dim dialog = New lattice_panel_rug()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.segments"
                Dim dialog = New lattice_panel_segments()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The capital S is part of the match, so the caller must pass this exact casing to
            ' reach the lattice_panel_smoothScatter dialog.
            Case "panel.smoothScatter"
                Dim dialog = New lattice_panel_smoothScatter()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.spline"
                Dim dialog = New lattice_panel_spline()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.stripplot"
                Dim dialog = New lattice_panel_stripplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.text"
                Dim dialog = New lattice_panel_text()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.violin"
                Dim dialog = New lattice_panel_violin()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "panel.wireframe"
                Dim dialog = New lattice_panel_wireframe()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' This is the last of the panel.* cases; the labels that follow cover keys and
            ' printing.
            Case "panel.xyplot"
                Dim dialog = New lattice_panel_xyplot()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' With FunctionToo, the full dotted name is the prefix, so the result starts with
            ' "draw.key" exactly as it was passed in.
            Case "draw.key"
                Dim dialog = New lattice_draw_key()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' draw.colorkey has its own dialog, separate from draw.key, so each returns its own
            ' ReturnCode.
            Case "draw.colorkey"
                Dim dialog = New lattice_draw_colorkey()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            ' The match is case-sensitive here as well; only "simpleKey" with a capital K reaches
            ' this dialog.
            Case "simpleKey"
                Dim dialog = New lattice_simpleKey()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If

            ' print and plot below construct the same dialog class; only the prefix taken from Fun
            ' differs between them.
            Case "print"
                Dim dialog = New lattice_print()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
            Case "plot"
                ' This case uses lattice_print, the same class as the print case. With
                ' FunctionToo, a ReturnCode of "(p)" would give "plot(p)" here and "print(p)"
                ' there.
                Dim dialog = New lattice_print()
                dialog.ShowDialog()
                If dialog.IsApply Then
                    If FunctionToo Then
                        Function_Code = Fun & dialog.ReturnCode
                    Else
                        Function_Code = dialog.ReturnCode
                    End If
                End If
        End Select

        ' The result is one of four things: Nothing for unmatched names and unapplied dialogs, a
        ' fixed statement for the my_ cases, the dialog text alone, or the dialog text prefixed
        ' with Fun.
        Return Function_Code
    End Function
End Module
