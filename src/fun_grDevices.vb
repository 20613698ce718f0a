''' <summary>
''' Turns an R grDevices function name into R code text for the caller, either as a fixed string or
''' as text that a modal dialog builds from the user's choices. GetFun_grDevices is the entry point:
''' one Select Case on Fun picks a branch, and each dialog branch creates a new window, shows it
''' modally, then reads its apply flag and ReturnCode once it has closed. The module keeps no
''' fields, and each window variable lives only inside its Case block, so one call leaves nothing
''' behind for the next through this module. In every dialog branch except colours, colors and
''' plotmath, FunctionToo decides whether Fun is placed in front of ReturnCode.
''' </summary>
Module fun_grDevices
    ''' <summary>
    ''' Maps an R function name to the text of a call, opening the matching dialog when the call
    ''' needs arguments. Returns Nothing when Fun matches no case or the user closes the dialog
    ''' without applying. Args is never read here. FunctionToo decides whether the function name is
    ''' put in front of the dialog's ReturnCode.
    ''' </summary>
    Public Function GetFun_grDevices(Fun As String, Optional Args As String = "", Optional FunctionToo As Boolean = False) As String
        ' Stays Nothing unless a case below assigns it, so callers must be ready for a Nothing
        ' result.
        Dim Result As String = Nothing

        ' A name that matches no case falls through silently and the method returns Nothing.
        Select Case Fun
            ' These four fixed strings are returned whatever FunctionToo is, since they are
            ' already complete statements.
            Case "my_Require"
                ' Only a string is assigned here. This method runs no R code itself, whatever the
                ' text would do when it is later executed.
                Result = "require(grDevices)"
            Case "my_Install"
                ' Doubled quotes are the Visual Basic escape for one quote mark, so the stored
                ' text is install.packages("grDevices") with the package name quoted.
                Result = "install.packages(""grDevices"")"
            Case "my_Update"
                Result = "update.packages(""grDevices"")"
            Case "my_Detach"
                ' Unlike the two strings above, the package is written as the bare form
                ' package:grDevices with no quotes, a form R's detach accepts.
                Result = "detach(package:grDevices)"
            ' The British and American spellings open the same dialog. ReturnCode is returned as
            ' it is, and Fun is never put in front even when FunctionToo is set.
            Case "colours"
                ' MyWin can be declared again in every Case because each Case body is its own
                ' block scope in Visual Basic. A new window object is made on every call, so this
                ' method passes it nothing from an earlier call.
                Dim MyWin As New grDevices_Colors
                ' ShowDialog is modal, so ReturnCode and IsApply are read only after the window
                ' has closed.
                MyWin.ShowDialog()
                ' Visual Basic identifiers ignore case, so IsApply and isApply in the cases below
                ' name the same member. The dialog shown here sets it only on its apply path.
                If MyWin.IsApply Then
                    ' When the window's flag is false, Result is left untouched and the Nothing
                    ' set at the start is what the caller receives.
                    Result = MyWin.ReturnCode
                End If
            ' Both spellings have the same body, so a change to one must be copied to the other or
            ' the two names will start giving different text.
            Case "colors"
                Dim MyWin As New grDevices_Colors
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    Result = MyWin.ReturnCode
                End If
            ' From here on, the dialog cases share one rule. With FunctionToo the call name is
            ' joined to ReturnCode, otherwise only ReturnCode is returned. For adjustcolor,
            ' ReturnCode is a bracketed argument list, so col "red" gives "adjustcolor(col=red)".
            Case "x11"
                ' This is the first branch that consults FunctionToo. It sets the shape repeated
                ' in every later dialog case except plotmath: build the window, show it, then
                ' choose between the joined text and the bare text.
                Dim MyWin As New grDevices_x11
                MyWin.ShowDialog()
                ' ShowDialog returns a DialogResult, which is discarded here. The window's own
                ' flag, not the way the window was closed, decides whether any text comes back.
                If MyWin.isApply Then
                    If FunctionToo Then
                        ' Fun is joined to ReturnCode exactly as received, so the emitted name is
                        ' the caller's spelling.
                        Result = Fun & MyWin.ReturnCode
                    Else
                        ' Without FunctionToo only ReturnCode comes back, so the caller must
                        ' supply any function name itself.
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "windows"
                Dim MyWin As New grDevices_windows
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        ' The & adds no separator, so the text reads as a call only when
                        ' ReturnCode begins with an opening bracket. For example, Fun "windows"
                        ' with a ReturnCode of "(width = 7)" gives "windows(width = 7)".
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "win.print"
                Dim MyWin As New grDevices_WinPrint
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        ' If ReturnCode is Nothing, the & operator treats it as an empty string,
                        ' so this branch returns just "win.print" while the Else branch would
                        ' return Nothing.
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "win.metafile"
                Dim MyWin As New grDevices_winMetaFile
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        ' How Fun matches the Case labels follows the project's Option Compare
                        ' setting. Under the default binary comparison the match is
                        ' case-sensitive, so "Win.Metafile" matches no case and the method returns
                        ' Nothing.
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "win.graph"
                Dim MyWin As New grDevices_winGraph
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        ' The three win. cases differ only in the window class they create. Their
                        ' handling of the apply flag and FunctionToo is the same.
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "postscript"
                Dim MyWin As New grDevices_postscript
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "pdf"
                ' pdf here and cairo_pdf further down each have their own window class and Case,
                ' so the text for one is built without reference to the other.
                Dim MyWin As New grDevices_pdf
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "pictex"
                Dim MyWin As New grDevices_pictex
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "xfig"
                Dim MyWin As New grDevices_xfig
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "bitmap"
                ' bitmap and dev2bitmap further down open different windows, and with FunctionToo
                ' each takes its own prefix from Fun.
                Dim MyWin As New grDevices_bitmap
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "png"
                ' png, jpeg, svg, tiff and bmp follow the same shape, with one window class each.
                ' Nothing in this method carries settings from one of these dialogs to another.
                Dim MyWin As New grDevices_png
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "jpeg"
                Dim MyWin As New grDevices_jpeg
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "svg"
                Dim MyWin As New grDevices_svg
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "tiff"
                Dim MyWin As New grDevices_tiff
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "cairo_pdf"
                Dim MyWin As New grDevices_cairo_pdf
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "cairo_ps"
                Dim MyWin As New grDevices_cairo_ps
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "bmp"
                Dim MyWin As New grDevices_bmp
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "dev2bitmap"
                ' As with bitmap, the argument text comes entirely from the window. The only thing
                ' this method adds is the optional name in front.
                Dim MyWin As New grDevices_dev2bitmap
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "dev.capture"
                ' The window class here is grDevices_dev, not a name built from dev.capture like
                ' the dev_size, dev_copy and dev_print classes below. The prefixed name still
                ' comes from Fun, so it reads dev.capture.
                Dim MyWin As New grDevices_dev
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "dev.size"
                Dim MyWin As New grDevices_dev_size
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "dev.copy"
                Dim MyWin As New grDevices_dev_copy
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "dev.print"
                ' dev.copy and dev.print sit side by side but use separate windows, and each
                ' returns text only after its own window reports apply.
                Dim MyWin As New grDevices_dev_print
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            ' The device-query cases need no dialog and always return a full call, ignoring
            ' FunctionToo.
            Case "dev.cur"
                ' Putting Fun in front of these already complete calls would write the name twice,
                ' which is why the fixed device strings do not look at FunctionToo.
                Result = "dev.cur()"
            Case "dev.list"
                Result = "dev.list()"
            Case "dev.next"
                ' The which argument is spelled out at its R default, so the user can edit it in
                ' the returned text.
                Result = "dev.next(which = dev.cur())"
            Case "dev.prev"
                Result = "dev.prev(which = dev.cur())"
            Case "dev.set"
                ' The device is selected with dev.next(), not dev.cur(), so running this call
                ' moves to the next open device.
                Result = "dev.set(which = dev.next())"
            Case "dev.off"
                ' The text closes only the device that is current when it runs. graphics.off in
                ' the next case closes every open device instead.
                Result = "dev.off(which = dev.cur())"
            Case "graphics.off"
                Result = "graphics.off()"
            Case "rainbow"
                ' Among the palette cases from rainbow to grey.colors, gray.colors and grey.colors
                ' are the only pair that share one window class. The others each create their own.
                Dim MyWin As New grDevices_rainbow
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "heat.colors"
                Dim MyWin As New grDevices_heat_colors
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "terrain.colors"
                Dim MyWin As New grDevices_terrain_colors
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "topo.colors"
                Dim MyWin As New grDevices_topo_colors
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "cm.colors"
                Dim MyWin As New grDevices_cm_colors
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "gray.colors"
                Dim MyWin As New grDevices_gray_colors
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            ' Shares the gray.colors dialog. With FunctionToo, the "grey.colors" spelling is what
            ' gets joined to ReturnCode.
            Case "grey.colors"
                Dim MyWin As New grDevices_gray_colors
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        ' Without FunctionToo, gray.colors and grey.colors return the dialog's
                        ' text alone, so the result gives no sign of which spelling was passed.
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "rgb"
                ' rgb, hcl and hsv each have a separate window. This method only joins or passes
                ' on whatever ReturnCode that window produces.
                Dim MyWin As New grDevices_rgb
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "hcl"
                Dim MyWin As New grDevices_hcl
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "hsv"
                Dim MyWin As New grDevices_hsv
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "col2rgb"
                ' col2rgb and rgb2hsv convert between colour forms in R, but here they are handled
                ' exactly like the colour builders, with Fun as the optional prefix.
                Dim MyWin As New grDevices_col2rgb
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "rgb2hsv"
                Dim MyWin As New grDevices_rgb2hsv
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "colorRampPalette"
                ' In R, colorRampPalette returns a function rather than colours, yet this branch
                ' adds no extra call to apply it. The text is Fun plus ReturnCode, or ReturnCode
                ' alone.
                Dim MyWin As New grDevices_colorRampPalette
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "adjustcolor"
                Dim MyWin As New grDevices_adjustcolor
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "densCols"
                ' Under the shared rule, FunctionToo gives densCols followed directly by the
                ' window's ReturnCode, with nothing inserted between them.
                Dim MyWin As New grDevices_densCols
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            ' ReturnCode is always wrapped as expression(paste(...)), and the "plotmath" name is
            ' never put in front because it is not an R function to call.
            Case "plotmath"
                ' The class name grDevices_PlotMath differs in case from the label. Only the label
                ' is matched against Fun, so the class name has no bearing on which input selects
                ' this branch.
                Dim MyWin As New grDevices_PlotMath
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        ' Both branches build the same text, so FunctionToo has no effect for this
                        ' case.
                        Result = "expression(paste(" & MyWin.ReturnCode & "))"
                    Else
                        ' A ReturnCode of "x^2" gives "expression(paste(x^2))". If ReturnCode is
                        ' Nothing, the & treats it as empty and the result is
                        ' "expression(paste())" rather than Nothing.
                        Result = "expression(paste(" & MyWin.ReturnCode & "))"
                    End If
                End If
            Case "xy.coords"
                ' xy.coords and xyz.coords each open a distinct window. The emitted name comes
                ' from Fun, so each keeps its own spelling in the result.
                Dim MyWin As New grDevices_xy_coords
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "xyz.coords"
                Dim MyWin As New grDevices_xyz_coords
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "boxplot.stats"
                Dim MyWin As New grDevices_boxplot_stats
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "contourLines"
                Dim MyWin As New grDevices_contourLines
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "axisTicks"
                Dim MyWin As New grDevices_axisTicks
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "chull"
                Dim MyWin As New grDevices_chull
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "extendrange"
                Dim MyWin As New grDevices_extendrange
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "savePlot"
                ' savePlot is handled like the other dialog cases, with the name taken from Fun
                ' and joined on only when FunctionToo is set.
                Dim MyWin As New grDevices_savePlot
                MyWin.ShowDialog()
                If MyWin.isApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "trans3d"
                ' trans3d follows the same rule. Like every other dialog branch, a window that
                ' does not report apply leaves the Nothing from the start in place.
                Dim MyWin As New grDevices_trans3d
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        Result = MyWin.ReturnCode
                    End If
                End If
            Case "xyTable"
                Dim MyWin As New grDevices_xyTable
                MyWin.ShowDialog()
                If MyWin.IsApply Then
                    If FunctionToo Then
                        Result = Fun & MyWin.ReturnCode
                    Else
                        ' This is the last Case and there is no Case Else, so any Fun not listed
                        ' leaves the Select Case with Result still Nothing.
                        Result = MyWin.ReturnCode
                    End If
                End If
        End Select

        ' Nothing here means a cancelled dialog or an unknown name, and the two cannot be told
        ' apart.
        Return Result
    End Function
End Module
