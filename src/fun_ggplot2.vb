''' <summary>
''' Turns the name of an R ggplot2 function into R code text for the caller. Four keys map directly
''' to fixed R commands that load, install, update or detach the ggplot2 package. Many plotting
''' names each open a matching option dialog. When that dialog reports IsApply, its ReturnCode
''' becomes the result, optionally prefixed with the function name. The remaining recognised names,
''' and any name not listed, leave the result as Nothing; the module keeps no state, and each dialog
''' is created, shown and read within a single call.
''' </summary>
Module fun_ggplot2

    ''' <summary>
    ''' Fun picks the branch and, for dialog-backed names with FunctionToo set to True, is also the
    ''' text placed in front of the dialog's code. Every case that produces no code returns Nothing
    ''' rather than an empty string. A caller that checks with String.IsNullOrEmpty catches both,
    ''' while a check against "" alone misses it.
    ''' </summary>
    Function GetFun_ggplot2(Fun As String, Optional Args As String = "", Optional FunctionToo As Boolean = False) As String
        ' Starts as Nothing and changes only in a branch that actually produces code. Every other
        ' path, including unknown names, listed names with no code and dialogs that were not
        ' applied, returns this starting value unchanged.
        Dim rtn As String = Nothing
        ' Matching needs the whole string to be equal. Letter case follows the project's Option
        ' Compare setting, which is case-sensitive under the default Binary, so "GGPLOT" would
        ' match no Case and return Nothing.
        Select Case Fun
            ' These my_ keys return fixed R command text and never read FunctionToo, so the key
            ' name itself never appears in the output.
            Case "my_Require"
                ' Only the command text is built here; nothing in this function runs it in R.
                rtn = "require(ggplot2)"
            Case "my_Install"
                ' Doubled quotes are how Visual Basic writes a literal quote inside a string, so
                ' the produced R text is install.packages("ggplot2") with the package name quoted
                ' as an R character string.
                rtn = "install.packages(""ggplot2"")"
            Case "my_Update"
                ' Uses the same quote escaping as the install branch: each pair of doubled quotes
                ' becomes one quote in the R text.
                rtn = "update.packages(""ggplot2"")"
            Case "my_Detach"
                ' The package:ggplot2 argument is written without quotes, so this string needs no
                ' escaping.
                rtn = "detach(package:ggplot2)"
            ' This branch sets the pattern that every dialog-backed case below follows. Create the
            ' form, show it, and only after ShowDialog has returned read IsApply and ReturnCode.
            ' Reading them earlier would see the form's state before the user made any choice.
            Case "ggplot"
                ' Each Case block has its own scope in Visual Basic, which is why every branch can
                ' declare a local named ins of a different form type without clashing.
                Dim ins As New ggplot2_ggplot
                ' The value ShowDialog returns is ignored. Whether code is produced depends only
                ' on the form's IsApply property.
                ins.ShowDialog()
                ' When IsApply is False, rtn stays Nothing even if FunctionToo is True, so a
                ' dialog that was not applied never produces a bare function name.
                If ins.IsApply Then
                    ' FunctionToo decides whether the caller gets the function name joined to the
                    ' dialog text or only the text the dialog built.
                    If FunctionToo Then
                        ' Plain string concatenation with no separator. If ReturnCode were "(data
                        ' = df)", the result would be "ggplot(data = df)". The & operator treats a
                        ' Nothing ReturnCode as empty, so the result would then be just "ggplot".
                        rtn = Fun & ins.ReturnCode
                    Else
                        ' Without FunctionToo, the caller receives ReturnCode unchanged and must
                        ' add the function name itself if the code is to be a complete call.
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "qplot"
                ' A new form instance is made on every call, and this function keeps no reference
                ' to it after returning. Any values the user typed survive only through what
                ' ReturnCode carried out.
                Dim ins As New ggplot2_qplot
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        ' Same prefixing as in the ggplot branch. Here the prefix is "qplot",
                        ' taken from Fun rather than written out as a literal, so it always equals
                        ' the matched Case string.
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' Follows the ggplot branch pattern exactly; only the form type differs.
            Case "autoplot"
                Dim ins As New ggplot2_autoplot
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' The Case string keeps the dots of the R name so that it matches callers that pass
            ' that exact name. The form class uses underscores, because dots cannot appear in a
            ' Visual Basic identifier.
            Case "ggplot.data.frame"
                Dim ins As New ggplot2_ggplot_data_frame
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        ' With FunctionToo set to True, the dotted name in Fun is what gets
                        ' prefixed, so the output uses the R spelling and not the class name.
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' aes follows the same show-and-read pattern as the plotting functions. With
            ' FunctionToo set, its output starts with "aes", ready to be placed inside another
            ' call's text by the caller.
            Case "aes"
                Dim ins As New ggplot2_aes
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' From here through geom_text, each geom_ case repeats the same block with only the
            ' Case string and form type changed. A new entry needs both of them edited together,
            ' or the wrong dialog opens for the name.
            Case "geom_abline"
                Dim ins As New ggplot2_geom_abline
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_area"
                Dim ins As New ggplot2_geom_area
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_bar"
                Dim ins As New ggplot2_geom_bar
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' The Case string and class name must agree character for character with the R
            ' function name the caller passes, for example the "2d" suffix here.
            Case "geom_bin2d"
                Dim ins As New ggplot2_geom_bin2d
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_blank"
                Dim ins As New ggplot2_geom_blank
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_boxplot"
                Dim ins As New ggplot2_geom_boxplot
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_contour"
                Dim ins As New ggplot2_geom_contour
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_crossbar"
                Dim ins As New ggplot2_geom_crossbar
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_density"
                Dim ins As New ggplot2_geom_density
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' geom_density and geom_density2d are separate, exact Case strings. Select Case takes
            ' the first exact match, so one name never falls into the other's dialog.
            Case "geom_density2d"
                Dim ins As New ggplot2_geom_density2d
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_dotplot"
                Dim ins As New ggplot2_geom_dotplot
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_errorbar"
                Dim ins As New ggplot2_geom_errorbar
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' geom_errorbar and geom_errorbarh likewise differ only by a final letter, and each
            ' opens its own form type.
            Case "geom_errorbarh"
                Dim ins As New ggplot2_geom_errorbarh
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_freqpoly"
                Dim ins As New ggplot2_geom_freqpoly
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_hex"
                Dim ins As New ggplot2_geom_hex
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_histogram"
                Dim ins As New ggplot2_geom_histogram
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_hline"
                Dim ins As New ggplot2_geom_hline
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_jitter"
                Dim ins As New ggplot2_geom_jitter
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_line"
                Dim ins As New ggplot2_geom_line
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_linerange"
                Dim ins As New ggplot2_geom_linerange
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' Handled the same way as the other geom_ cases. The Fun prefix is "geom_map" whenever
            ' FunctionToo is set and the dialog is applied.
            Case "geom_map"
                Dim ins As New ggplot2_geom_map
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_path"
                Dim ins As New ggplot2_geom_path
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_point"
                Dim ins As New ggplot2_geom_point
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_pointrange"
                Dim ins As New ggplot2_geom_pointrange
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_polygon"
                Dim ins As New ggplot2_geom_polygon
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_quantile"
                Dim ins As New ggplot2_geom_quantile
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_raster"
                Dim ins As New ggplot2_geom_raster
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_rect"
                Dim ins As New ggplot2_geom_rect
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_ribbon"
                Dim ins As New ggplot2_geom_ribbon
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_rug"
                Dim ins As New ggplot2_geom_rug
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_segment"
                Dim ins As New ggplot2_geom_segment
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' Same show-and-read pattern. A cancelled dialog returns Nothing here just as in every
            ' other dialog branch.
            Case "geom_smooth"
                Dim ins As New ggplot2_geom_smooth
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            Case "geom_step"
                Dim ins As New ggplot2_geom_step
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' This is the last name backed by a dialog. Every Case after it is matched but assigns
            ' nothing.
            Case "geom_text"
                Dim ins As New ggplot2_geom_text
                ins.ShowDialog()
                If ins.IsApply Then
                    If FunctionToo Then
                        rtn = Fun & ins.ReturnCode
                    Else
                        rtn = ins.ReturnCode
                    End If
                End If
            ' Exit Select jumps straight past End Select, so rtn keeps its starting Nothing. The
            ' caller cannot tell this apart from a name that is not listed at all.
            Case "geom_tile"
                Exit Select

            Case "geom_violin"
                Exit Select

            Case "geom_vline"
                Exit Select

            ' The stat_ names behave the same way: the Case matches, Exit Select runs, and the
            ' function returns Nothing whatever FunctionToo is.
            Case "stat_bin"
                Exit Select

            Case "stat_bin2d"
                Exit Select

            Case "stat_bindot"
                Exit Select

            Case "stat_binhex"
                Exit Select

            Case "stat_boxplot"
                Exit Select

            Case "stat_contour"
                Exit Select

            Case "stat_density"
                Exit Select

            Case "stat_density2d"
                Exit Select

            Case "stat_ecdf"
                Exit Select

            Case "stat_function"
                Exit Select

            Case "stat_qq"
                Exit Select

            Case "stat_quantile"
                Exit Select

            Case "stat_smooth"
                Exit Select

            Case "stat_spoke"
                Exit Select

            Case "stat_sum"
                Exit Select

            Case "stat_summary"
                Exit Select

            Case "stat_summary_hex"
                Exit Select

            Case "stat_summary2d"
                Exit Select

            Case "stat_unique"
                Exit Select

            Case "stat_ydensity"
                Exit Select

            ' The coord_ names are matched and also return Nothing. Listing them still stops them
            ' from reaching any later Case.
            Case "coord_cartesian"
                Exit Select

            Case "coord_fixed"
                Exit Select

            Case "coord_flip"
                Exit Select

            Case "coord_map"
                Exit Select

            Case "coord_polar"
                Exit Select

            Case "coord_trans"
                Exit Select

            Case "expand_limits"
                Exit Select

            ' ggtitle, the guide names and labs return Nothing, the same as the entries before
            ' them.
            Case "ggtitle"
                Exit Select

            Case "guide_colorbar"
                Exit Select

            Case "guide_legend"
                Exit Select

            Case "guides"
                Exit Select

            Case "labs"
                Exit Select

            Case "scale_area"
                Exit Select

            Case "scale_identity"
                Exit Select

            Case "scale_manual"
                Exit Select

            Case "scale_alpha"
                Exit Select

            Case "scale_alpha_continuous"
                Exit Select

            Case "scale_alpha_discrete"
                Exit Select

            Case "scale_alpha_identity"
                Exit Select

            Case "scale_alpha_manual"
                Exit Select

            ' The scale_ names from here on all take the Exit Select path. FunctionToo has no
            ' effect on them because nothing is ever assigned to prefix.
            Case "scale_color_brewer"
                Exit Select

            Case "scale_color_continuous"
                Exit Select

            Case "scale_color_discrete"
                Exit Select

            Case "scale_color_gradient"
                Exit Select

            Case "scale_color_gradient2"
                Exit Select

            Case "scale_color_gradientn"
                Exit Select

            Case "scale_color_grey"
                Exit Select

            Case "scale_color_hue"
                Exit Select

            Case "scale_color_identity"
                Exit Select

            Case "scale_color_manual"
                Exit Select

            Case "scale_fill_brewer"
                Exit Select

            Case "scale_fill_continuous"
                Exit Select

            Case "scale_fill_discrete"
                Exit Select

            Case "scale_fill_gradient"
                Exit Select

            Case "scale_fill_gradient2"
                Exit Select

            Case "scale_fill_gradientn"
                Exit Select

            Case "scale_fill_grey"
                Exit Select

            Case "scale_fill_hue"
                Exit Select

            Case "scale_fill_identity"
                Exit Select

            Case "scale_fill_manual"
                Exit Select

            ' Select Case compares the whole string, so the text here matches only a caller value
            ' with exactly these characters.
            Case "scale__linetype"
                Exit Select

            Case "scale_linetype_continuous"
                Exit Select

            Case "scale_linetype_discrete"
                Exit Select

            Case "scale_linetype_identity"
                Exit Select

            Case "scale_linetype_manual"
                Exit Select

            Case "scale_shape"
                Exit Select

            Case "scale_shape_continuous"
                Exit Select

            Case "scale_shape_discrete"
                Exit Select

            Case "scale_shape_identity"
                Exit Select

            Case "scale_shape_manual"
                Exit Select

            Case "scale_size"
                Exit Select

            Case "scale_size_continuous"
                Exit Select

            Case "scale_size_discrete"
                Exit Select

            Case "scale_size_identity"
                Exit Select

            Case "scale_size_manual"
                Exit Select

            ' The axis scale names for x and y each need their own Case string because matching is
            ' exact. Each returns Nothing.
            Case "scale_x_continuous"
                Exit Select

            Case "scale_x_date"
                Exit Select

            Case "scale_x_datetime"
                Exit Select

            Case "scale_x_discrete"
                Exit Select

            Case "scale_x_log10"
                Exit Select

            Case "scale_x_reverse"
                Exit Select

            Case "scale_x_sqrt"
                Exit Select

            Case "scale_y_continuous"
                Exit Select

            Case "scale_y_date"
                Exit Select

            Case "scale_y_datetime"
                Exit Select

            Case "scale_y_discrete"
                Exit Select

            Case "scale_y_log10"
                Exit Select

            Case "scale_y_reverse"
                Exit Select

            Case "scale_y_sqrt"
                Exit Select

            Case "update_labels"
                Exit Select

            ' xlab, xlim, ylab and ylim each return Nothing through Exit Select.
            Case "xlab"
                Exit Select

            Case "xlim"
                Exit Select

            Case "ylab"
                Exit Select

            Case "ylim"
                Exit Select

            ' The annotation names reach the same Exit Select outcome, and no dialog is created
            ' for them.
            Case "annotate"
                Exit Select

            Case "annotation_custom"
                Exit Select

            Case "annotation_logticks"
                Exit Select

            Case "annotation_map"
                Exit Select

            Case "annotation_raster"
                Exit Select

            Case "borders"
                Exit Select

            ' The facet_ names produce no code, so a caller receives Nothing for them.
            Case "facet_grid"
                Exit Select

            Case "facet_null"
                Exit Select

            Case "facet_wrap"
                Exit Select

            Case "label_both"
                Exit Select

            Case "label_bquote"
                Exit Select

            Case "label_parsed"
                Exit Select

            Case "label_value"
                Exit Select

            ' The position_ names all return Nothing in the same way.
            Case "position_dodge"
                Exit Select

            Case "position_fill"
                Exit Select

            Case "position_stack"
                Exit Select

            Case "position_jitter"
                Exit Select

            ' theme_update is the last listed name. Any name after it in the caller's list, or not
            ' listed anywhere, falls out of the Select with rtn still Nothing.
            Case "theme_update"
                Exit Select

        End Select
        ' Returns either R code text or Nothing. Nothing comes back for an unlisted name, for a
        ' name that takes the Exit Select path, and for a dialog whose IsApply was False.
        Return rtn
    End Function

End Module
