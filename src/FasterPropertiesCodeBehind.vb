Imports System.Windows
Imports System
Imports Microsoft.Win32
Imports System.Windows.Controls
Imports Microsoft.Windows.Controls
Partial Public Class FasterProperties
    Inherits System.Windows.Window

    ''' <summary>
    ''' Recomputes IsEnabled for every option control from the current IsChecked values alone. It
    ''' can therefore be called after any box changes, and repeated calls give the same result. It
    ''' never changes IsChecked, so a category box keeps its tick while its master is off, and the
    ''' earlier layout returns when the master is ticked again.
    ''' </summary>
    Public Sub Preonac_CheckBoxy()
        ' An exception ends the pass at the failing line. Controls already set keep their new
        ' state, and everything after that line is left as it was. A failure in the document
        ' section therefore also leaves the whole console section untouched.
        Try
            ' IsChecked is Nullable(Of Boolean). For a three-state box left indeterminate
            ' (Nothing), "= False" evaluates to Nothing, which If treats as not true. The Else
            ' branch then runs, so an indeterminate box counts as ticked. The same holds for every
            ' IsChecked test below.
            If cb_document_syntax_highlithing.IsChecked = False Then
                ' With the master box off, every category control is disabled whatever its own
                ' category box says.
                cb_document_syntax_highlithing_Arguments.IsEnabled = False
                ' Together with the line above and the lines below, this branch disables 25
                ' controls: six category boxes, six font style combos, twelve colour pickers and
                ' the ignore-packages button. The Else branch enables the same 25. A control added
                ' to one list but not the other would keep whatever state it last had whenever the
                ' master box flips.
                cb_document_syntax_highlithing_Comments.IsEnabled = False
                cb_document_syntax_highlithing_knownFunctions.IsEnabled = False
                cb_document_syntax_highlithing_String.IsEnabled = False
                cb_document_syntax_highlithing_UnknownFunctions.IsEnabled = False
                cb_document_syntax_highlithing_Basic.IsEnabled = False
                ' The font style combos only lose IsEnabled here. Their selection is not cleared,
                ' so a chosen style is still in place when the master box is ticked again.
                cmb_document_syntax_highlithing_Arguments_FontStyle.IsEnabled = False
                cmb_document_syntax_highlithing_Comments_FontStyle.IsEnabled = False
                cmb_document_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = False
                cmb_document_syntax_highlithing_String_FontStyle.IsEnabled = False
                cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = False
                cmb_document_syntax_highlithing_basic_FontStyle.IsEnabled = False
                ' Each category has a back picker and a fore picker, so the twelve pickers here
                ' cover the six document categories in pairs.
                cp_document_syntax_highlithing_arguments_back.IsEnabled = False
                cp_document_syntax_highlithing_arguments_fore.IsEnabled = False
                cp_document_syntax_highlithing_comments_back.IsEnabled = False
                cp_document_syntax_highlithing_comments_fore.IsEnabled = False
                cp_document_syntax_highlithing_knownFunctions_back.IsEnabled = False
                cp_document_syntax_highlithing_knownFunctions_fore.IsEnabled = False
                cp_document_syntax_highlithing_string_back.IsEnabled = False
                cp_document_syntax_highlithing_string_fore.IsEnabled = False
                cp_document_syntax_highlithing_unknownFunctions_back.IsEnabled = False
                cp_document_syntax_highlithing_unknownFunctions_fore.IsEnabled = False
                cp_document_syntax_highlithing_basic_back.IsEnabled = False
                ' Basic is the last of the six document categories, and its controls are disabled
                ' in the same way as the other five.
                cp_document_syntax_highlithing_basic_fore.IsEnabled = False
                ' The ignore-packages button follows only the master box, and no category box
                ' affects it.
                btn_document_syntax_highlithing_Ignore_Packages.IsEnabled = False
            Else
                ' Everything is enabled first, and then each category block below disables its own
                ' trio again if its box is unticked. Those blocks must stay after this list,
                ' because moving them above would let this list re-enable the controls of unticked
                ' categories.
                cb_document_syntax_highlithing_Arguments.IsEnabled = True
                ' The boxes are listed in a different order from the disable list, with Basic
                ' second here. Each line sets a separate control to a constant, so the order
                ' within this list has no effect on the final result.
                cb_document_syntax_highlithing_Basic.IsEnabled = True
                cb_document_syntax_highlithing_Comments.IsEnabled = True
                cb_document_syntax_highlithing_knownFunctions.IsEnabled = True
                cb_document_syntax_highlithing_String.IsEnabled = True
                cb_document_syntax_highlithing_UnknownFunctions.IsEnabled = True
                ' Worked example: the master is ticked and only the Comments box is unticked. This
                ' list first sets the Comments combo and pickers to True. The Comments block below
                ' then sets them back to False. They end disabled, and every other trio ends
                ' enabled.
                cmb_document_syntax_highlithing_Arguments_FontStyle.IsEnabled = True
                cmb_document_syntax_highlithing_basic_FontStyle.IsEnabled = True
                cmb_document_syntax_highlithing_Comments_FontStyle.IsEnabled = True
                cmb_document_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = True
                cmb_document_syntax_highlithing_String_FontStyle.IsEnabled = True
                cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = True
                ' The pickers are enabled in the same pairs as in the disable list, so the twelve
                ' lines here mirror the twelve above one for one.
                cp_document_syntax_highlithing_arguments_back.IsEnabled = True
                cp_document_syntax_highlithing_arguments_fore.IsEnabled = True
                cp_document_syntax_highlithing_comments_back.IsEnabled = True
                cp_document_syntax_highlithing_comments_fore.IsEnabled = True
                cp_document_syntax_highlithing_knownFunctions_back.IsEnabled = True
                cp_document_syntax_highlithing_knownFunctions_fore.IsEnabled = True
                cp_document_syntax_highlithing_string_back.IsEnabled = True
                cp_document_syntax_highlithing_string_fore.IsEnabled = True
                cp_document_syntax_highlithing_unknownFunctions_back.IsEnabled = True
                cp_document_syntax_highlithing_unknownFunctions_fore.IsEnabled = True
                cp_document_syntax_highlithing_basic_back.IsEnabled = True
                cp_document_syntax_highlithing_basic_fore.IsEnabled = True
                ' No later block touches this button, so the True set here is final whenever the
                ' master box is ticked or indeterminate.
                btn_document_syntax_highlithing_Ignore_Packages.IsEnabled = True

                ' Each category box gates only its font style and its two colour pickers, while
                ' the category box itself stays enabled.
                If cb_document_syntax_highlithing_Arguments.IsChecked = False Then
                    ' If any line from here on throws, the trios whose blocks have not yet run
                    ' keep the True from the list above, even when their boxes are unticked. This
                    ' holds as well as the console section being left alone.
                    cmb_document_syntax_highlithing_Arguments_FontStyle.IsEnabled = False
                    cp_document_syntax_highlithing_arguments_back.IsEnabled = False
                    cp_document_syntax_highlithing_arguments_fore.IsEnabled = False
                Else
                    ' The Else branch repeats the True already set by the list above. Each block
                    ' therefore gives the full answer for its trio on its own, and reading one
                    ' block is enough to know that trio's final state when the master is on.
                    cmb_document_syntax_highlithing_Arguments_FontStyle.IsEnabled = True
                    cp_document_syntax_highlithing_arguments_back.IsEnabled = True
                    cp_document_syntax_highlithing_arguments_fore.IsEnabled = True
                End If

                ' The Comments trio follows the same two-way rule, keyed only on the Comments
                ' category box. It is independent of the Arguments result above.
                If cb_document_syntax_highlithing_Comments.IsChecked = False Then
                    cmb_document_syntax_highlithing_Comments_FontStyle.IsEnabled = False
                    cp_document_syntax_highlithing_comments_back.IsEnabled = False
                    cp_document_syntax_highlithing_comments_fore.IsEnabled = False
                Else
                    cmb_document_syntax_highlithing_Comments_FontStyle.IsEnabled = True
                    cp_document_syntax_highlithing_comments_back.IsEnabled = True
                    cp_document_syntax_highlithing_comments_fore.IsEnabled = True
                End If

                ' In this method, the pairing of a box with its trio is written out by hand.
                ' Renaming a control or adding a category means updating the disable list, the
                ' enable list and a block like this one.
                If cb_document_syntax_highlithing_knownFunctions.IsChecked = False Then
                    cmb_document_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = False
                    cp_document_syntax_highlithing_knownFunctions_back.IsEnabled = False
                    cp_document_syntax_highlithing_knownFunctions_fore.IsEnabled = False
                Else
                    cmb_document_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = True
                    cp_document_syntax_highlithing_knownFunctions_back.IsEnabled = True
                    cp_document_syntax_highlithing_knownFunctions_fore.IsEnabled = True
                End If

                ' The String trio: unticking the String box disables its combo and both pickers,
                ' while the String box itself stays clickable so it can be ticked back.
                If cb_document_syntax_highlithing_String.IsChecked = False Then
                    cmb_document_syntax_highlithing_String_FontStyle.IsEnabled = False
                    cp_document_syntax_highlithing_string_back.IsEnabled = False
                    cp_document_syntax_highlithing_string_fore.IsEnabled = False
                Else
                    cmb_document_syntax_highlithing_String_FontStyle.IsEnabled = True
                    cp_document_syntax_highlithing_string_back.IsEnabled = True
                    cp_document_syntax_highlithing_string_fore.IsEnabled = True
                End If


                ' The UnknownFunctions trio works like the KnownFunctions trio above but reads its
                ' own box, so either kind of function can be styled without the other.
                If cb_document_syntax_highlithing_UnknownFunctions.IsChecked = False Then
                    cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = False
                    cp_document_syntax_highlithing_unknownFunctions_back.IsEnabled = False
                    cp_document_syntax_highlithing_unknownFunctions_fore.IsEnabled = False
                Else
                    cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = True
                    cp_document_syntax_highlithing_unknownFunctions_back.IsEnabled = True
                    cp_document_syntax_highlithing_unknownFunctions_fore.IsEnabled = True
                End If


                ' Basic comes last among the blocks, though it is second in the enable list. Each
                ' block reads only its own box and writes only its own trio, so the order of the
                ' blocks does not change the outcome.
                If cb_document_syntax_highlithing_Basic.IsChecked = False Then
                    cmb_document_syntax_highlithing_basic_FontStyle.IsEnabled = False
                    cp_document_syntax_highlithing_basic_back.IsEnabled = False
                    cp_document_syntax_highlithing_basic_fore.IsEnabled = False
                Else
                    cmb_document_syntax_highlithing_basic_FontStyle.IsEnabled = True
                    cp_document_syntax_highlithing_basic_back.IsEnabled = True
                    cp_document_syntax_highlithing_basic_fore.IsEnabled = True
                End If

            End If

            ' This is independent of syntax highlighting, and the button follows only the
            ' autocompletion box.
            If cb_document_autocompletion.IsChecked = False Then
                ' Worked example: with autocompletion unticked, the button is disabled even while
                ' the highlighting master is ticked. If the document section threw earlier in the
                ' pass, this line is not reached and the button keeps its previous state.
                btn_document_autocompletion_ignoredPackages.IsEnabled = False
            Else
                ' Ticking the autocompletion box enables the button on the next call of this
                ' method, whatever the highlighting boxes say.
                btn_document_autocompletion_ignoredPackages.IsEnabled = True

            End If


            ' The console uses the same two-stage rule as the document section, applied to the
            ' console controls.
            If cb_console_syntax_highlithing.IsChecked = False Then
                ' The console has seven categories, output added to the six the document has. This
                ' branch therefore disables 29 controls: seven boxes, seven combos, fourteen
                ' pickers and the console ignore-packages button.
                cb_console_syntax_highlithing_Arguments.IsEnabled = False
                cb_console_syntax_highlithing_basic.IsEnabled = False
                cb_console_syntax_highlithing_Comments.IsEnabled = False
                cb_console_syntax_highlithing_knownFunctions.IsEnabled = False
                cb_console_syntax_highlithing_String.IsEnabled = False
                cb_console_syntax_highlithing_UnknownFunctions.IsEnabled = False
                cb_console_syntax_highlithing_output.IsEnabled = False
                ' As in the document section, the combos keep their selected style while disabled.
                ' Only IsEnabled changes.
                cmb_console_syntax_highlithing_Arguments_FontStyle.IsEnabled = False
                cmb_console_syntax_highlithing_basic_FontStyle.IsEnabled = False
                cmb_console_syntax_highlithing_Comments_FontStyle.IsEnabled = False
                cmb_console_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = False
                cmb_console_syntax_highlithing_String_FontStyle.IsEnabled = False
                cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = False
                cmb_console_syntax_highlithing_output_FontStyle.IsEnabled = False
                ' The fourteen pickers here come in back and fore pairs, one pair for each of the
                ' seven console categories, output included.
                cp_console_syntax_highlithing_arguments_back.IsEnabled = False
                cp_console_syntax_highlithing_arguments_fore.IsEnabled = False
                cp_console_syntax_highlithing_basic_back.IsEnabled = False
                cp_console_syntax_highlithing_basic_fore.IsEnabled = False
                cp_console_syntax_highlithing_comments_back.IsEnabled = False
                cp_console_syntax_highlithing_comments_fore.IsEnabled = False
                cp_console_syntax_highlithing_knownFunctions_back.IsEnabled = False
                cp_console_syntax_highlithing_knownFunctions_fore.IsEnabled = False
                cp_console_syntax_highlithing_string_back.IsEnabled = False
                cp_console_syntax_highlithing_string_fore.IsEnabled = False
                cp_console_syntax_highlithing_unknownFunctions_back.IsEnabled = False
                cp_console_syntax_highlithing_unknownFunctions_fore.IsEnabled = False
                cp_console_syntax_highlithing_output_back.IsEnabled = False
                cp_console_syntax_highlithing_output_fore.IsEnabled = False
                ' This button depends on the console master box alone, just as the document button
                ' depends only on its own master.
                btn_console_syntax_highlithing_Ignore_Packages.IsEnabled = False
            Else
                ' This enable list matches the 29 controls disabled above. The category blocks
                ' that follow then narrow it down trio by trio.
                cb_console_syntax_highlithing_Arguments.IsEnabled = True
                cb_console_syntax_highlithing_basic.IsEnabled = True
                cb_console_syntax_highlithing_Comments.IsEnabled = True
                cb_console_syntax_highlithing_knownFunctions.IsEnabled = True
                cb_console_syntax_highlithing_String.IsEnabled = True
                cb_console_syntax_highlithing_UnknownFunctions.IsEnabled = True
                cb_console_syntax_highlithing_output.IsEnabled = True
                cmb_console_syntax_highlithing_Arguments_FontStyle.IsEnabled = True
                cmb_console_syntax_highlithing_basic_FontStyle.IsEnabled = True
                cmb_console_syntax_highlithing_Comments_FontStyle.IsEnabled = True
                cmb_console_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = True
                cmb_console_syntax_highlithing_String_FontStyle.IsEnabled = True
                cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = True
                cmb_console_syntax_highlithing_output_FontStyle.IsEnabled = True
                ' Worked example: the console master is ticked and the Output box is unticked.
                ' These lines enable all fourteen pickers, and the output block below turns off
                ' only the output back and fore pickers and the output combo.
                cp_console_syntax_highlithing_arguments_back.IsEnabled = True
                cp_console_syntax_highlithing_arguments_fore.IsEnabled = True
                cp_console_syntax_highlithing_basic_back.IsEnabled = True
                cp_console_syntax_highlithing_basic_fore.IsEnabled = True
                cp_console_syntax_highlithing_comments_back.IsEnabled = True
                cp_console_syntax_highlithing_comments_fore.IsEnabled = True
                cp_console_syntax_highlithing_knownFunctions_back.IsEnabled = True
                cp_console_syntax_highlithing_knownFunctions_fore.IsEnabled = True
                cp_console_syntax_highlithing_string_back.IsEnabled = True
                cp_console_syntax_highlithing_string_fore.IsEnabled = True
                cp_console_syntax_highlithing_unknownFunctions_back.IsEnabled = True
                cp_console_syntax_highlithing_unknownFunctions_fore.IsEnabled = True
                cp_console_syntax_highlithing_output_back.IsEnabled = True
                cp_console_syntax_highlithing_output_fore.IsEnabled = True
                ' No block below touches the console ignore-packages button, so it stays enabled
                ' whenever the console master is not unticked.
                btn_console_syntax_highlithing_Ignore_Packages.IsEnabled = True

                ' These category blocks must follow the enable-all list above, for the same reason
                ' as in the document section.
                If cb_console_syntax_highlithing_Arguments.IsChecked = False Then
                    ' Worked example: the console master is ticked and the Arguments box is
                    ' ticked. The Else branch runs, and the Arguments combo and both pickers end
                    ' enabled. Unticking Arguments and calling again leaves the Arguments box
                    ' enabled but its trio disabled.
                    cmb_console_syntax_highlithing_Arguments_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_arguments_back.IsEnabled = False
                    cp_console_syntax_highlithing_arguments_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_Arguments_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_arguments_back.IsEnabled = True
                    cp_console_syntax_highlithing_arguments_fore.IsEnabled = True
                End If

                ' The console Comments trio is gated by the console Comments box only. The
                ' document Comments box has no effect here.
                If cb_console_syntax_highlithing_Comments.IsChecked = False Then
                    cmb_console_syntax_highlithing_Comments_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_comments_back.IsEnabled = False
                    cp_console_syntax_highlithing_comments_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_Comments_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_comments_back.IsEnabled = True
                    cp_console_syntax_highlithing_comments_fore.IsEnabled = True
                End If

                ' The KnownFunctions trio for the console: same rule, and separate from the
                ' document setting of the same name.
                If cb_console_syntax_highlithing_knownFunctions.IsChecked = False Then
                    cmb_console_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_knownFunctions_back.IsEnabled = False
                    cp_console_syntax_highlithing_knownFunctions_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_knownFunctions_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_knownFunctions_back.IsEnabled = True
                    cp_console_syntax_highlithing_knownFunctions_fore.IsEnabled = True
                End If

                ' The console String trio follows its own box, so string styling can be on in the
                ' console while off in the document, or the other way round.
                If cb_console_syntax_highlithing_String.IsChecked = False Then
                    cmb_console_syntax_highlithing_String_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_string_back.IsEnabled = False
                    cp_console_syntax_highlithing_string_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_String_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_string_back.IsEnabled = True
                    cp_console_syntax_highlithing_string_fore.IsEnabled = True
                End If

                ' The console UnknownFunctions trio: the same two-way rule, reading only the
                ' console UnknownFunctions box.
                If cb_console_syntax_highlithing_UnknownFunctions.IsChecked = False Then
                    cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_unknownFunctions_back.IsEnabled = False
                    cp_console_syntax_highlithing_unknownFunctions_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_unknownFunctions_back.IsEnabled = True
                    cp_console_syntax_highlithing_unknownFunctions_fore.IsEnabled = True
                End If

                ' Output exists only for the console, and it is gated the same way as the other
                ' categories.
                If cb_console_syntax_highlithing_output.IsChecked = False Then
                    ' The output block sits before basic here, while the enable list puts basic
                    ' second. Each block writes only its own trio, so this order is free to
                    ' change.
                    cmb_console_syntax_highlithing_output_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_output_back.IsEnabled = False
                    cp_console_syntax_highlithing_output_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_output_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_output_back.IsEnabled = True
                    cp_console_syntax_highlithing_output_fore.IsEnabled = True
                End If

                ' The console basic trio is the last to be set. The Catch that follows then ends
                ' the method normally whatever was thrown, so a caller gets no signal that the
                ' pass stopped partway.
                If cb_console_syntax_highlithing_basic.IsChecked = False Then
                    cmb_console_syntax_highlithing_basic_FontStyle.IsEnabled = False
                    cp_console_syntax_highlithing_basic_back.IsEnabled = False
                    cp_console_syntax_highlithing_basic_fore.IsEnabled = False
                Else
                    cmb_console_syntax_highlithing_basic_FontStyle.IsEnabled = True
                    cp_console_syntax_highlithing_basic_back.IsEnabled = True
                    cp_console_syntax_highlithing_basic_fore.IsEnabled = True
                End If

            End If


        Catch e As Exception
        End Try
    End Sub

End Class
