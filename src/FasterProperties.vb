Partial Public Class FasterProperties
    Inherits System.Windows.Window

    ''' <summary>
    ''' Načíta nastavenia 
    ''' </summary>
    Public Sub NacitajVlastnosti()

        ' Copies every saved setting from NewProperties into the dialog controls and writes
        ' nothing back. When the connection list is empty, the grid keeps whatever ItemsSource it
        ' already had.
        If NewProperties.R_Connections.Count > 0 Then
            ' Clearing the source first makes the grid rebuild its rows even when the same
            ' collection object is assigned again. Setting a dependency property to its current
            ' value raises no change.
            grd_R_Connections.ItemsSource = Nothing
            ' Reaching this line needs at least one connection, and R_Connections must not be
            ' Nothing, since its Count is read before the branch is chosen. After this assignment
            ' the grid's rows come from the items of that collection.
            grd_R_Connections.ItemsSource = NewProperties.R_Connections
            ' This only shows the sort arrow on the first column and does not reorder the items.
            ' The grid must have at least one column, or this index fails.
            grd_R_Connections.Columns(0).SortDirection = System.ComponentModel.ListSortDirection.Ascending
        End If


        ' ConvertFromString accepts colour names and hex forms. For example "#FF0000" gives A=255,
        ' R=255, G=0, B=0, and "#80FF0000" gives the same red at A=128. Text it cannot parse
        ' throws, and every control after that point stays unfilled.
        cp_document_background.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_BackColor), Windows.Media.Color)
        ' This line runs only if the background text parsed, so a bad background also leaves this
        ' picker unchanged. The short form "#0F0" is accepted too: each digit is doubled, giving
        ' A=255, R=0, G=255, B=0.
        cp_document_foreground.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_ForeColor), Windows.Media.Color)

        ' Any value other than True leaves the box unchecked.
        If NewProperties.Document_Syntax_IsUsed = True Then
            ' IsChecked is a nullable Boolean, and assigning True or False here never leaves the
            ' box in its third, indeterminate state. A change of value raises the box's Checked or
            ' Unchecked event, so any handler attached to it runs while the dialog loads.
            Me.cb_document_syntax_highlithing.IsChecked = True
        Else
            ' The False branch is written out so that a tick left from an earlier fill of the same
            ' window is cleared. The box then depends only on the saved flag.
            Me.cb_document_syntax_highlithing.IsChecked = False
        End If

        ' This method only sets IsChecked on each box and never IsEnabled, so this box stays
        ' clickable whatever the syntax flag above holds.
        If NewProperties.Document_Intelisence_IsUsed = True Then
            Me.cb_document_intelisence.IsChecked = True
        Else
            Me.cb_document_intelisence.IsChecked = False
        End If

        ' As with the two flags above, this is a plain copy of one saved Boolean into one box. No
        ' combination of the three is checked or corrected here.
        If NewProperties.Document_AutoCompletion_IsUsed = True Then
            Me.cb_document_autocompletion.IsChecked = True
        Else
            Me.cb_document_autocompletion.IsChecked = False
        End If


        ' A missing list leaves the label with its previous content rather than showing zero. An
        ' empty list shows 0.
        If Not (IsNothing(NewProperties.Document_Syntax_IgnoredPackages)) Then
            ' Content takes an Object, so the Integer count is boxed and the label shows its text.
            ' A list of three package names shows 3. Only the number is shown, never the names
            ' themselves.
            Me.lbl_Document_Syntax_IgnoredPackages_Count.Content = NewProperties.Document_Syntax_IgnoredPackages.Count
        End If
        ' Checked separately from the syntax list, so either list may be missing on its own.
        If Not (IsNothing(NewProperties.Document_AutoCompletion_IgnoredPackages)) Then
            ' The same count-only display is used for the second list. The two labels are filled
            ' from separate lists, and their numbers need not match.
            Me.lbl_Document_AutoCompletion_IgnoredPackages_Count.Content = NewProperties.Document_AutoCompletion_IgnoredPackages.Count
        End If


        ' Known-function highlighting is loaded as its own flag and is not tied to the overall
        ' syntax highlighting flag read earlier.
        If NewProperties.Document_Syntax_KnownFunctions_IsUsed = True Then
            cb_document_syntax_highlithing_knownFunctions.IsChecked = True
        Else
            cb_document_syntax_highlithing_knownFunctions.IsChecked = False
        End If

        ' The saved style is matched as full text, including the item type prefix, so it must
        ' equal the stored form character for character. The indices assume the combo box lists
        ' Bold, Italic, Regular, Strikeout and Underline in that order. With no match,
        ' SelectedIndex keeps its current value.
        If NewProperties.Document_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            ' That text is what ComboBoxItem.ToString returns for an item whose content is Bold:
            ' the full type name, a colon and a space, then the content. Moving to a different
            ' index raises SelectionChanged, so a handler on this combo box runs during the load.
            cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Document_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            ' Italic maps to 1. A stored value of "Italic" alone, without the type prefix, matches
            ' none of these branches.
            cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Document_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            ' Regular is index 2, not 0. Inserting any item above it in the combo box moves it and
            ' breaks this mapping.
            cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Document_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            ' Strikeout maps to 3. These names are matched only as combo box text, and nothing in
            ' this method turns them into a font setting.
            cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Document_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            ' Underline is the last of the five, at index 4. The branches are tested top to bottom
            ' and stop at the first match, so at most one index is set.
            cmb_document_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 4
        End If
        ' Back and fore colours parse the same way as the document colours above, and an
        ' unparsable value stops the load here.
        cp_document_syntax_highlithing_knownFunctions_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_KnownFunctions_BackColor), Windows.Media.Color)
        ' This is the fore colour for known functions. Alpha is carried too, so "#00FFFFFF"
        ' selects a fully transparent white: A=0, R=255, G=255, B=255.
        cp_document_syntax_highlithing_knownFunctions_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_KnownFunctions_ForeColor), Windows.Media.Color)

        ' The unknown functions block repeats the known functions pattern: toggle, font style,
        ' then the two colours.
        If NewProperties.Document_Syntax_UnKnownFunctions_IsUsed = True Then
            ' Unknown-function highlighting is loaded independently of known functions, so both,
            ' either or neither box may end up ticked.
            cb_document_syntax_highlithing_UnknownFunctions.IsChecked = True
        Else
            cb_document_syntax_highlithing_UnknownFunctions.IsChecked = False
        End If
        ' Same text-to-index mapping as for known functions. Keep indices 0 to 4 in the same order
        ' in every block, or styles will load into the wrong item.
        If NewProperties.Document_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            ' Each style chain compares the saved text up to five times. The order of the tests
            ' does not change the result, because the five texts all differ.
            cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Document_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Document_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Document_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Document_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_document_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 4
        End If
        ' This is the back colour for unknown functions. An eight-digit value such as "#FFFFFF00"
        ' reads as A=255, R=255, G=255, B=0, a solid yellow.
        cp_document_syntax_highlithing_unknownFunctions_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_UnKnownFunctions_BackColor), Windows.Media.Color)
        ' If the line above threw, this picker is never reached. The two colours of a category are
        ' not loaded as a pair.
        cp_document_syntax_highlithing_unknownFunctions_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_UnKnownFunctions_ForeColor), Windows.Media.Color)

        ' The comment highlighting flag is read before its style and colours, so a failure in the
        ' colours below leaves this box already updated.
        If NewProperties.Document_Syntax_Comments_IsUsed = True Then
            cb_document_syntax_highlithing_Comments.IsChecked = True
        Else
            cb_document_syntax_highlithing_Comments.IsChecked = False
        End If
        ' A style saved in any other text form selects nothing, and the combo box shows whatever
        ' it showed before.
        If NewProperties.Document_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            ' Bold for comments maps to index 0, the same index as Bold in every other category.
            ' The combo boxes are set by position, not by item text.
            cmb_document_syntax_highlithing_Comments_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Document_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_document_syntax_highlithing_Comments_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Document_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_document_syntax_highlithing_Comments_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Document_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_document_syntax_highlithing_Comments_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Document_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_document_syntax_highlithing_Comments_FontStyle.SelectedIndex = 4
        End If
        ' The picker receives a new Color value and keeps no link to the saved text. Later edits
        ' to that text show only after this method runs again.
        cp_document_syntax_highlithing_comments_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Comments_BackColor), Windows.Media.Color)
        cp_document_syntax_highlithing_comments_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Comments_ForeColor), Windows.Media.Color)

        ' Strings are the next category. The check box is named String while the saved setting
        ' says Strings, so a search for one name misses the other.
        If NewProperties.Document_Syntax_Strings_IsUsed = True Then
            cb_document_syntax_highlithing_String.IsChecked = True
        Else
            cb_document_syntax_highlithing_String.IsChecked = False
        End If
        If NewProperties.Document_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_document_syntax_highlithing_String_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Document_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_document_syntax_highlithing_String_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Document_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_document_syntax_highlithing_String_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Document_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_document_syntax_highlithing_String_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Document_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_document_syntax_highlithing_String_FontStyle.SelectedIndex = 4
        End If
        ' The string back colour is parsed at the point it is assigned. Nothing is cached, so each
        ' call to this method parses every colour text again.
        cp_document_syntax_highlithing_string_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Strings_BackColor), Windows.Media.Color)
        cp_document_syntax_highlithing_string_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Strings_ForeColor), Windows.Media.Color)

        ' The flag is set even when the style text below matches nothing, so a box can be ticked
        ' while its combo box still shows an older style.
        If NewProperties.Document_Syntax_Arguments_IsUsed = True Then
            cb_document_syntax_highlithing_Arguments.IsChecked = True
        Else
            cb_document_syntax_highlithing_Arguments.IsChecked = False
        End If
        If NewProperties.Document_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_document_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Document_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_document_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Document_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_document_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Document_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_document_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Document_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_document_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 4
        End If
        ' A named colour works here as well: "Navy" gives A=255, R=0, G=0, B=128.
        cp_document_syntax_highlithing_arguments_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Arguments_BackColor), Windows.Media.Color)
        cp_document_syntax_highlithing_arguments_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Arguments_ForeColor), Windows.Media.Color)

        ' Basic highlighting is the last document category. After its two colours, loading moves
        ' on to the console settings.
        If NewProperties.Document_Syntax_Basic_IsUsed = True Then
            cb_document_syntax_highlithing_Basic.IsChecked = True
        Else
            cb_document_syntax_highlithing_Basic.IsChecked = False
        End If
        ' The style combo box for this category is named with a lowercase basic and the check box
        ' with Basic. Visual Basic names are not case sensitive, so both still match their
        ' declarations.
        If NewProperties.Document_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_document_syntax_highlithing_basic_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Document_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_document_syntax_highlithing_basic_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Document_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_document_syntax_highlithing_basic_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Document_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_document_syntax_highlithing_basic_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Document_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_document_syntax_highlithing_basic_FontStyle.SelectedIndex = 4
        End If
        cp_document_syntax_highlithing_basic_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Basic_BackColor), Windows.Media.Color)
        ' This is the last document colour. Up to here, 14 colour texts have been parsed: two for
        ' the document and two for each of its six categories.
        cp_document_syntax_highlithing_basic_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Document_Syntax_Basic_ForeColor), Windows.Media.Color)

        ' The console settings mirror the document settings, with one extra Output category at the
        ' end.
        cp_console_background.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_BackColor), Windows.Media.Color)
        ' Like the document pair, the console foreground must parse, or none of the console
        ' categories below are loaded.
        cp_console_foreground.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_ForeColor), Windows.Media.Color)

        ' The console highlighting flag is separate from the document one, so the editor and the
        ' console may be set differently.
        If NewProperties.Console_Syntax_IsUsed = True Then
            Me.cb_console_syntax_highlithing.IsChecked = True
        Else
            Me.cb_console_syntax_highlithing.IsChecked = False
        End If

        ' As with the document lists, a missing list leaves this label untouched.
        If Not (IsNothing(NewProperties.Console_Syntax_IgnoredPackages)) Then
            Me.lbl_console_Syntax_IgnoredPackages_Count.Content = NewProperties.Console_Syntax_IgnoredPackages.Count
        End If

        ' This console known-function flag follows the same pattern as the document block. It
        ' reads Console_ settings into controls whose names start with cb_console, cmb_console and
        ' cp_console.
        If NewProperties.Console_Syntax_KnownFunctions_IsUsed = True Then
            cb_console_syntax_highlithing_knownFunctions.IsChecked = True
        Else
            cb_console_syntax_highlithing_knownFunctions.IsChecked = False
        End If

        ' The console combo boxes must list the five styles in the same order as the document ones
        ' for these indices to hold.
        If NewProperties.Console_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            ' A stored style taken from a document setting matches here too, since both sides
            ' compare the same five texts.
            cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_KnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_knownFunctions_FontStyle.SelectedIndex = 4
        End If
        ' This is the back colour for console known functions. An unparsable value here stops the
        ' load before any of the remaining console categories.
        cp_console_syntax_highlithing_knownFunctions_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_KnownFunctions_BackColor), Windows.Media.Color)
        cp_console_syntax_highlithing_knownFunctions_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_KnownFunctions_ForeColor), Windows.Media.Color)

        ' As in the document setting, the saved name here is spelled UnKnownFunctions, while the
        ' check box uses UnknownFunctions.
        If NewProperties.Console_Syntax_UnKnownFunctions_IsUsed = True Then
            cb_console_syntax_highlithing_UnknownFunctions.IsChecked = True
        Else
            cb_console_syntax_highlithing_UnknownFunctions.IsChecked = False
        End If
        If NewProperties.Console_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_UnKnownFunctions_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_UnknownFunctions_FontStyle.SelectedIndex = 4
        End If
        ' ColorConverter returns an Object, and CType unboxes it to Color, so the conversion and
        ' the cast on each colour line always go together.
        cp_console_syntax_highlithing_unknownFunctions_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_UnKnownFunctions_BackColor), Windows.Media.Color)
        cp_console_syntax_highlithing_unknownFunctions_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_UnKnownFunctions_ForeColor), Windows.Media.Color)

        ' Console comments are loaded independently of document comments, so the same category may
        ' differ between the editor and the console.
        If NewProperties.Console_Syntax_Comments_IsUsed = True Then
            cb_console_syntax_highlithing_Comments.IsChecked = True
        Else
            cb_console_syntax_highlithing_Comments.IsChecked = False
        End If
        If NewProperties.Console_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_console_syntax_highlithing_Comments_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_Comments_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_Comments_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_Comments_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_Comments_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_Comments_FontStyle.SelectedIndex = 4
        End If
        cp_console_syntax_highlithing_comments_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Comments_BackColor), Windows.Media.Color)
        cp_console_syntax_highlithing_comments_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Comments_ForeColor), Windows.Media.Color)

        ' Console strings use the same String versus Strings naming split as the document block.
        If NewProperties.Console_Syntax_Strings_IsUsed = True Then
            cb_console_syntax_highlithing_String.IsChecked = True
        Else
            cb_console_syntax_highlithing_String.IsChecked = False
        End If
        If NewProperties.Console_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_console_syntax_highlithing_String_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_String_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_String_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_String_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_Strings_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_String_FontStyle.SelectedIndex = 4
        End If
        ' For this console string back colour, "#80000000" gives A=128, R=0, G=0, B=0, a
        ' half-transparent black.
        cp_console_syntax_highlithing_string_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Strings_BackColor), Windows.Media.Color)
        cp_console_syntax_highlithing_string_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Strings_ForeColor), Windows.Media.Color)

        If NewProperties.Console_Syntax_Arguments_IsUsed = True Then
            cb_console_syntax_highlithing_Arguments.IsChecked = True
        Else
            cb_console_syntax_highlithing_Arguments.IsChecked = False
        End If
        If NewProperties.Console_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_console_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_Arguments_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_Arguments_FontStyle.SelectedIndex = 4
        End If
        cp_console_syntax_highlithing_arguments_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Arguments_BackColor), Windows.Media.Color)
        cp_console_syntax_highlithing_arguments_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Arguments_ForeColor), Windows.Media.Color)

        If NewProperties.Console_Syntax_Basic_IsUsed = True Then
            cb_console_syntax_highlithing_basic.IsChecked = True
        Else
            cb_console_syntax_highlithing_basic.IsChecked = False
        End If
        If NewProperties.Console_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_console_syntax_highlithing_basic_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_basic_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_basic_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_basic_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_Basic_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_basic_FontStyle.SelectedIndex = 4
        End If
        ' This is the last colour pair before the Output category. By this point, 28 colour texts
        ' have been parsed.
        cp_console_syntax_highlithing_basic_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Basic_BackColor), Windows.Media.Color)
        cp_console_syntax_highlithing_basic_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Basic_ForeColor), Windows.Media.Color)

        ' The document section above reads no Output setting, so this block has no document
        ' counterpart.
        If NewProperties.Console_Syntax_Output_IsUsed = True Then
            cb_console_syntax_highlithing_output.IsChecked = True
        Else
            cb_console_syntax_highlithing_output.IsChecked = False
        End If
        If NewProperties.Console_Syntax_Output_FontStyle = "System.Windows.Controls.ComboBoxItem: Bold" Then
            cmb_console_syntax_highlithing_output_FontStyle.SelectedIndex = 0
        ElseIf NewProperties.Console_Syntax_Output_FontStyle = "System.Windows.Controls.ComboBoxItem: Italic" Then
            cmb_console_syntax_highlithing_output_FontStyle.SelectedIndex = 1
        ElseIf NewProperties.Console_Syntax_Output_FontStyle = "System.Windows.Controls.ComboBoxItem: Regular" Then
            cmb_console_syntax_highlithing_output_FontStyle.SelectedIndex = 2
        ElseIf NewProperties.Console_Syntax_Output_FontStyle = "System.Windows.Controls.ComboBoxItem: Strikeout" Then
            cmb_console_syntax_highlithing_output_FontStyle.SelectedIndex = 3
        ElseIf NewProperties.Console_Syntax_Output_FontStyle = "System.Windows.Controls.ComboBoxItem: Underline" Then
            cmb_console_syntax_highlithing_output_FontStyle.SelectedIndex = 4
        End If
        cp_console_syntax_highlithing_output_back.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Output_BackColor), Windows.Media.Color)
        ' This is the last colour text, the 30th. The ribbon and panel boxes below are loaded only
        ' if all 30 parse.
        cp_console_syntax_highlithing_output_fore.SelectedColor = CType(Windows.Media.ColorConverter.ConvertFromString(NewProperties.Console_Syntax_Output_ForeColor), Windows.Media.Color)


        ' Ribbon and panel flags map one to one onto check boxes. Anything other than True
        ' unchecks the box.
        If NewProperties.RibbonVisibility = True Then
            ' This line only ticks or clears the box. Any effect on the ribbon itself comes from
            ' whatever reacts to the box.
            cb_application_Ribbon_Visibility.IsChecked = True
        Else
            cb_application_Ribbon_Visibility.IsChecked = False
        End If
        ' Seven panel flags follow, and each is read into one box in turn.
        If NewProperties.Panels_Computer = True Then
            Me.cb_application_panel_Computer.IsChecked = True
        Else
            Me.cb_application_panel_Computer.IsChecked = False
        End If
        If NewProperties.Panels_FasteRConsole = True Then
            Me.cb_application_panel_FasteRConsole.IsChecked = True
        Else
            Me.cb_application_panel_FasteRConsole.IsChecked = False
        End If
        If NewProperties.Panels_Helper = True Then
            Me.cb_application_panel_Helper.IsChecked = True
        Else
            Me.cb_application_panel_Helper.IsChecked = False
        End If
        If NewProperties.Panels_RFunctions = True Then
            ' The box is named RFuncions while the setting is Panels_RFunctions, so a search on
            ' either spelling finds only one side.
            Me.cb_application_panel_RFuncions.IsChecked = True
        Else
            Me.cb_application_panel_RFuncions.IsChecked = False
        End If
        If NewProperties.Panels_WorkDir = True Then
            Me.cb_application_panel_WorkDir.IsChecked = True
        Else
            Me.cb_application_panel_WorkDir.IsChecked = False
        End If
        If NewProperties.Panels_RDocumentation = True Then
            Me.cb_application_panel_RDocumentation.IsChecked = True
        Else
            Me.cb_application_panel_RDocumentation.IsChecked = False
        End If
        If NewProperties.Panels_ObjectsBrowser = True Then
            ' Here the setting is ObjectsBrowser and the box is ObjectBrowser, another name pair
            ' that differs by one letter.
            Me.cb_application_panel_ObjectBrowser.IsChecked = True
        Else
            Me.cb_application_panel_ObjectBrowser.IsChecked = False
        End If
        ' Runs last, so it sees every check box in its loaded state.
        Preonac_CheckBoxy()

    End Sub
End Class
