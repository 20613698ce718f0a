Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Documents
Imports System.Windows.Input
Imports System.Windows.Media
Imports FastColoredTextBoxNS
Imports System.Text.RegularExpressions
Imports System.Drawing


''' <summary>
''' This dialog composes a plotmath expression from template lists and an editor with highlighting
''' and autocompletion. The result is handed back through IsApply and ReturnCode.
''' </summary>
Public Class grDevices_PlotMath

    ''' <summary>
    ''' Holds no text until the first editor change. myeditor_TextChanged then sets it to
    ''' "plotmath", and from then on its being non-empty lets later changes reach the styling steps.
    ''' Nothing else in the class reads it.
    ''' </summary>
    Private fnc As String 'plotmath 

    ''' <summary>
    ''' The caller reads these after the dialog closes. IsApply becomes True only through OK or
    ''' Enter, and ReturnCode then holds the whole editor text. Escape, Cancel or closing the window
    ''' leave False and "".
    ''' </summary>
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Assigned only in Button2_Click, from myeditor.Text, in the same step that sets IsApply to
    ''' True.
    ''' </summary>
    Public ReturnCode As String = ""

    Private blueStyle As TextStyle = New TextStyle(System.Drawing.Brushes.Blue, System.Drawing.Brushes.Transparent, System.Drawing.FontStyle.Underline)
    ''' <summary>
    ''' Each TextStyle pairs a foreground brush with a transparent background, so only the text
    ''' color and font style change, never the background.
    ''' </summary>
    Private CommentStyle As TextStyle = New TextStyle(System.Drawing.Brushes.Green, System.Drawing.Brushes.Transparent, System.Drawing.FontStyle.Regular)
    ''' <summary>
    ''' Dark blue italic for text the number pattern matches. It is the last of the four styles
    ''' applied on each styled change, after comments, strings and operator characters.
    ''' </summary>
    Private NumberStyle As TextStyle = New TextStyle(System.Drawing.Brushes.DarkBlue, System.Drawing.Brushes.Transparent, System.Drawing.FontStyle.Italic)
    ''' <summary>
    ''' Brown for double-quoted text. The pattern includes both quote characters, so the quotes are
    ''' colored as well as the text between them.
    ''' </summary>
    Private StringStyle As TextStyle = New TextStyle(System.Drawing.Brushes.Brown, System.Drawing.Brushes.Transparent, System.Drawing.FontStyle.Regular)
    ''' <summary>
    ''' Bold blue for the single operator and bracket characters matched in myeditor_TextChanged. It
    ''' has the same color as blueStyle but is bold rather than underlined.
    ''' </summary>
    Private FunctionStyle2 As TextStyle = New TextStyle(System.Drawing.Brushes.Blue, System.Drawing.Brushes.Transparent, System.Drawing.FontStyle.Bold)

    ''' <summary>
    ''' Guards my_Loaded so the height cap is applied only once.
    ''' </summary>
    Private FirstLoad As Boolean = True

    ''' <summary>
    ''' InitializeComponent creates the controls declared in the XAML, such as myeditor, the lists,
    ''' the expanders and the buttons, and hooks their Handles clauses. No handler in this class can
    ''' act on those controls before it runs. The autocomplete menu is built on the editor's first
    ''' text change, not here.
    ''' </summary>
    Sub New()
        InitializeComponent()


    End Sub
    ''' <summary>
    ''' Enter is acted on at key release. The lists' KeyDown handlers have already run on the key
    ''' press, so Enter in a list inserts the template and then applies and closes the dialog.
    ''' </summary>
    Private Sub my_KeyUp(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyUp
        ' Key.Enter and Key.Return are the same WPF enum value, so both tests in the Enter branch
        ' match the same key. Any key other than Escape, Enter and F1 is ignored here.
        If e.Key = System.Windows.Input.Key.Escape Then
            ' Closing here leaves IsApply False and ReturnCode empty, the same as Cancel.
            Me.Close()
        ElseIf e.Key = System.Windows.Input.Key.Enter OrElse e.Key = System.Windows.Input.Key.Return Then
            ' Button2_Click uses neither argument, so Nothing is passed for both.
            Button2_Click(Nothing, Nothing)
        ElseIf e.Key = System.Windows.Input.Key.F1 Then
            ' Application.Current.MainWindow is typed Window. Assigning it to a MainWindow
            ' variable is an implicit narrowing conversion, so this branch relies on the
            ' application's main window being a MainWindow.
            Dim mw As MainWindow = System.Windows.Application.Current.MainWindow
            ' Passes the package name and the topic name to the main window's help object. The
            ' dialog is not closed, so the user can keep editing after reading the help.
            mw.myRHelp.GetFunctionHelpOut("grDevices", "plotmath")
        End If
    End Sub

    ''' <summary>
    ''' Runs after the first layout pass, when ActualHeight already reflects the height that
    ''' SizeToContent gave the window from its content.
    ''' </summary>
    Private Sub my_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If FirstLoad Then

            ' SizeToContent="Height" lets the window grow to fit whichever lists are open. Past
            ' 500 px it switches to Manual so the fixed Height holds, and the template lists
            ' scroll inside their ScrollViewer instead.
            If Me.ActualHeight > 500 Then
                Me.SizeToContent = Windows.SizeToContent.Manual
                ' For example, content that measures 820 px gives a 500 px window with scrolling
                ' lists. Content that measures 430 px keeps its 430 px, and SizeToContent stays
                ' Height.
                Me.Height = 500
            End If
            ' Cleared whether or not the cap applied. The test runs only here, so a window that
            ' was 500 px or shorter at load keeps sizing to its content. It can then grow past 500
            ' px as groups are opened later.
            FirstLoad = False
        End If

    End Sub


    ''' <summary>
    ''' Only e.ChangedRange is cleared and restyled, so an edit recolors the text that
    ''' FastColoredTextBox reports as changed rather than the whole document. The four SetStyle
    ''' calls always run in the same order: comments, strings, operator characters, then numbers.
    ''' </summary>
    Private Sub myeditor_TextChanged(sender As Object, e As FastColoredTextBoxNS.TextChangedEventArgs) Handles myeditor.TextChanged
        ' VB's = treats Nothing and "" as equal, so the first text change only builds the
        ' autocomplete menu, once, and returns before any of the styling below.
        If fnc = "" Then
            ' Any non-empty value would end this first-change branch; the value itself is not read
            ' anywhere else.
            fnc = "plotmath"
            ' Within this class, NacitajVeci is called only from here, behind the fnc test, so one
            ' AutocompleteMenu is created for the editor during the dialog's life.
            NacitajVeci()
            Exit Sub
        End If

        ' Clearing first keeps styles from before the edit off text that no longer matches any
        ' pattern.
        e.ChangedRange.ClearStyle(New FastColoredTextBoxNS.Style() {})
        ' Singleline lets .*? cross newlines, and the lazy match stops at the first newline or at
        ' the end of the range.
        e.ChangedRange.SetStyle(CommentStyle, "#(.*?)([\n]|$)", RegexOptions.Singleline)
        ' The lazy .*? ends each string at the next quote. With Singleline, a string may run
        ' across lines within the changed range.
        e.ChangedRange.SetStyle(StringStyle, """(.*?)""", RegexOptions.Singleline)
        ' The alternatives are bracketed single characters such as [(] or [+], so brackets and
        ' operator symbols are styled one character at a time. Singleline only changes how a dot
        ' matches, and this pattern contains no dot.
        e.ChangedRange.SetStyle(FunctionStyle2, "[[]|[]]|[(]|[)]|[{]|[}]|[=]|[!]|[%]|[/]|[\]|[|]|[*]|[-]|[,]|[+]|[~]|[:]|[<]|[>]|[@]||[$]|[']|[?]", RegexOptions.Singleline)
        'and also for numbers          
        e.ChangedRange.SetStyle(NumberStyle, "([-+]?\d+\.?\d*([Ee][-+]\d*)?$)|(^[-+]?\d?(,?\d*)*\.\d+([Ee][-+]\d*)?$)", RegexOptions.Singleline)

    End Sub

    ''' <summary>
    ''' Inserts template Num of group ForGroup into the editor and then focuses it. Num is 1-based,
    ''' and callers pass SelectedIndex + 1, so each Case list must keep the order of the matching
    ''' ListViewItems in the XAML. With nothing selected, SelectedIndex is -1, Num is 0, no Case
    ''' matches, and only the focus moves. Group names are compared exactly and case-sensitively, so
    ''' "subSuperscripts" must match the caller's spelling; an unknown name inserts nothing.
    ''' </summary>
    Public Sub GetScript(ForGroup As String, Num As Integer)
        ' The group name picks one branch of this If/ElseIf chain, and Num picks the Case within
        ' it. InsertText puts the template into the editor at its current selection. For example,
        ' the third Relations item has SelectedIndex 2, so Num is 3 and x < y is inserted.
        If ForGroup = "Arithmetic" Then
            Select Case Num
                Case 1
                    ' Case 1 pairs with the first ListViewItem of the group, whose SelectedIndex
                    ' is 0.
                    myeditor.InsertText("x + y")
                Case 2
                    myeditor.InsertText("x - y")
                Case 3
                    myeditor.InsertText("x * y")
                Case 4
                    myeditor.InsertText("x/y")
                Case 5
                    myeditor.InsertText("x %+-% y")
                Case 6
                    myeditor.InsertText("x %/% y")
                Case 7
                    myeditor.InsertText("x %*% y")
                Case 8
                    myeditor.InsertText("x %.% y")
                Case 9
                    myeditor.InsertText("-x")
                Case 10
                    myeditor.InsertText("+x")
            End Select
        ElseIf ForGroup = "subSuperscripts" Then
            Select Case Num
                Case 1
                    myeditor.InsertText("x[i]")
                Case 2
                    ' This group has only two templates, so Num 3 or higher inserts nothing.
                    myeditor.InsertText("x^2")
            End Select
        ElseIf ForGroup = "Juxtaposition" Then
            Select Case Num
                Case 1
                    ' Arithmetic Case 3 inserts the same text, so this item gives identical output
                    ' from two different lists.
                    myeditor.InsertText("x * y")
                Case 2
                    myeditor.InsertText("paste(x, y, z)")
            End Select
        ElseIf ForGroup = "Lists" Then
            Select Case Num
                Case 1
                    ' This is the only Lists template, so Num 1 is the only value that inserts
                    ' anything in this group.
                    myeditor.InsertText("list(x, y, z)")
            End Select
        ElseIf ForGroup = "Radicals" Then
            Select Case Num
                Case 1
                    myeditor.InsertText("sqrt(x)")
                Case 2
                    myeditor.InsertText("sqrt(x,y)")
            End Select
        ElseIf ForGroup = "Relations" Then
            ' Cases 7 to 10 insert %op% operators that also appear among the autocomplete entries
            ' built by NacitajVeci.
            Select Case Num
                Case 1
                    myeditor.InsertText("x == y")
                Case 2
                    myeditor.InsertText("x != y")
                Case 3
                    myeditor.InsertText("x < y")
                Case 4
                    myeditor.InsertText("x <= y")
                Case 5
                    myeditor.InsertText("x > y")
                Case 6
                    myeditor.InsertText("x >= y")
                Case 7
                    myeditor.InsertText("x %~~% y")
                Case 8
                    myeditor.InsertText("x %=~% y")
                Case 9
                    myeditor.InsertText("x %==% y")
                Case 10
                    myeditor.InsertText("x %prop% y")
            End Select
        ElseIf ForGroup = "Typeface" Then
            Select Case Num
                Case 1
                    myeditor.InsertText("plain(x)")
                Case 2
                    myeditor.InsertText("italic(x)")
                Case 3
                    myeditor.InsertText("bold(x)")
                Case 4
                    myeditor.InsertText("bolditalic(x)")
                Case 5
                    myeditor.InsertText("underline(x)")
            End Select
        ElseIf ForGroup = "SetRelations" Then
            Select Case Num
                Case 1
                    myeditor.InsertText("x %subset% y")
                Case 2
                    myeditor.InsertText("x %subsetq% y")
                Case 3
                    myeditor.InsertText("x %supset% y")
                Case 4
                    myeditor.InsertText("x %supsetq% y")
                Case 5
                    myeditor.InsertText("x %notsubset% y")
                Case 6
                    myeditor.InsertText("x %in% y")
                Case 7
                    myeditor.InsertText("x %notin% y")
            End Select
        ElseIf ForGroup = "Accents" Then
            Select Case Num
                Case 1
                    myeditor.InsertText("hat(x)")
                Case 2
                    myeditor.InsertText("tilde(x)")
                Case 3
                    myeditor.InsertText("ring(x)")
                Case 4
                    myeditor.InsertText("bar(xy)")
                Case 5
                    myeditor.InsertText("widehat(xy)")
                Case 6
                    myeditor.InsertText("widetilde(xy)")
            End Select
        ElseIf ForGroup = "Arrows" Then
            ' All ten Arrows templates have the form x %op% y, and each of their operators is also
            ' an autocomplete entry.
            Select Case Num
                Case 1
                    myeditor.InsertText("x %<->% y")
                Case 2
                    myeditor.InsertText("x %->% y")
                Case 3
                    myeditor.InsertText("x %<-% y")
                Case 4
                    myeditor.InsertText("x %up% y")
                Case 5
                    myeditor.InsertText("x %down% y")
                Case 6
                    myeditor.InsertText("x %<=>% y")
                Case 7
                    myeditor.InsertText("x %=>% y")
                Case 8
                    myeditor.InsertText("x %<=% y")
                Case 9
                    myeditor.InsertText("x %dblup% y")
                Case 10
                    myeditor.InsertText("x %dbldown% y")
            End Select
        ElseIf ForGroup = "SymbolicNames" Then
            ' Cases 1 and 2 insert Greek names in upper and lower case joined by a minus sign.
            ' Cases 6 to 8 put a number before degree, minute or second.
            Select Case Num
                Case 1
                    myeditor.InsertText("Alpha - Omega")
                Case 2
                    myeditor.InsertText("alpha - omega")
                Case 3
                    myeditor.InsertText("phi1 + sigma1")
                Case 4
                    myeditor.InsertText("Upsilon1")
                Case 5
                    myeditor.InsertText("infinity")
                Case 6
                    myeditor.InsertText("32 * degree")
                Case 7
                    myeditor.InsertText("60 * minute")
                Case 8
                    myeditor.InsertText("30 * second")
            End Select
        ElseIf ForGroup = "Grouping" Then
            ' Cases 3 and 4 differ only in using parentheses or braces around y + z.
            Select Case Num
                Case 1
                    myeditor.InsertText("(x + y)*z")
                Case 2
                    myeditor.InsertText("x^y + z")
                Case 3
                    myeditor.InsertText("x^(y + z)")
                Case 4
                    myeditor.InsertText("x^{y + z}")
                Case 5
                    ' The doubled quotes are VB escapes; the inserted text is group("(",list(a,
                    ' b),"]").
                    myeditor.InsertText("group(""("",list(a, b),""]"")")
                ' This uses the same doubled-quote escaping as Case 5; the inserted text is
                ' bgroup("(",atop(x, y),"]").
                Case 6
                    myeditor.InsertText("bgroup(""("",atop(x, y),""]"")")
                Case 7
                    myeditor.InsertText("group(lceil, x, rceil)")
                Case 8
                    myeditor.InsertText("group(lfloor, x, rfloor)")
                Case 9
                    ' The doubled quotes are VB escapes; the inserted text is group("|", x, "|").
                    myeditor.InsertText("group(""|"", x, ""|"")")
            End Select
        ElseIf ForGroup = "Ellipsis" Then
            ' Cases 1 and 2 use a literal ..., while Cases 3 and 4 use the names cdots and ldots,
            ' which are also autocomplete entries.
            Select Case Num
                Case 1
                    myeditor.InsertText("list(x[1], ..., x[n])")
                Case 2
                    myeditor.InsertText("x[1] + ... + x[n]")
                Case 3
                    myeditor.InsertText("list(x[1], cdots, x[n])")
                Case 4
                    myeditor.InsertText("x[1] + ldots + x[n]")
            End Select
        ElseIf ForGroup = "BigOperators" Then
            Select Case Num
                Case 1
                    ' The sum template writes i = 1, while union and intersect below write i == 1.
                    ' Each template is inserted exactly as written.
                    myeditor.InsertText("sum(x[i],i = 1, n)")
                Case 2
                    myeditor.InsertText("prod(plain(P)(X == x), x)")
                Case 3
                    myeditor.InsertText("integral(f(x) * dx, a, b)")
                Case 4
                    myeditor.InsertText("union(A[i], i == 1, n)")
                Case 5
                    myeditor.InsertText("intersect(A[i], i == 1, n)")
                Case 6
                    myeditor.InsertText("lim(f(x), x %->% 0)")
                Case 7
                    myeditor.InsertText("min(g(x), x >= 0)")
                Case 8
                    myeditor.InsertText("inf(S)")
                Case 9
                    myeditor.InsertText("sup(S)")
            End Select
        End If
        ' Focus moves to the editor even when nothing was inserted, so typing can continue right
        ' after a pick.
        myeditor.Focus()
    End Sub

    ''' <summary>
    ''' The item used is whatever is selected at the moment of the double-click. Double-clicking
    ''' empty space in the list inserts the current selection again, if there is one.
    ''' </summary>
    Private Sub lst_Arithmetic_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Arithmetic.MouseDoubleClick
        ' For example, double-clicking the tenth Arithmetic item gives SelectedIndex 9 and Num 10,
        ' and inserts +x.
        GetScript("Arithmetic", lst_Arithmetic.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Arithmetic has ten Case entries. An eleventh item in lst_Arithmetic would give Num 11, match
    ''' no Case and insert nothing.
    ''' </summary>
    Private Sub lst_Arithmetic_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Arithmetic.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Arithmetic", lst_Arithmetic.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' The list is named lst_subsuper, but the group string passed is "subSuperscripts", the
    ''' spelling GetScript compares against. For example, the second item gives Num 2 and inserts
    ''' x^2.
    ''' </summary>
    Private Sub lst_subsuper_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_subsuper.MouseDoubleClick
        GetScript("subSuperscripts", lst_subsuper.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Enter with no item selected passes Num 0. Nothing is inserted and only the focus moves to
    ''' the editor before the window's KeyUp applies the dialog.
    ''' </summary>
    Private Sub lst_subsuper_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_subsuper.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("subSuperscripts", lst_subsuper.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Juxtaposition has two templates, so only the first two items of lst_Juxtaposition insert
    ''' text.
    ''' </summary>
    Private Sub lst_Juxtaposition_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Juxtaposition.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Juxtaposition", lst_Juxtaposition.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' For example, selecting the second item and double-clicking gives Num 2 and inserts paste(x,
    ''' y, z).
    ''' </summary>
    Private Sub lst_Juxtaposition_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Juxtaposition.MouseDoubleClick
        GetScript("Juxtaposition", lst_Juxtaposition.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' This is handled on Expander1 rather than on lst_Lists. A double-click anywhere inside that
    ''' expander, header included, inserts the selected Lists item.
    ''' </summary>
    Private Sub Expander1_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Expander1.MouseDoubleClick
        ' A selected item gives Num 1 and inserts list(x, y, z). With nothing selected, Num is 0
        ' and nothing is inserted.
        GetScript("Lists", lst_Lists.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Keys work the same way here: Enter anywhere inside Expander1 inserts the selected Lists
    ''' item.
    ''' </summary>
    Private Sub Expander1_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Expander1.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Lists", lst_Lists.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Radicals has two templates, sqrt(x) and sqrt(x,y); any other Num inserts nothing.
    ''' </summary>
    Private Sub lst_Radicals_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Radicals.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Radicals", lst_Radicals.SelectedIndex + 1)
        End If
    End Sub

    Private Sub lst_Radicals_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Radicals.MouseDoubleClick
        GetScript("Radicals", lst_Radicals.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Relations has ten Case entries, so any lst_Relations item past the tenth would insert
    ''' nothing.
    ''' </summary>
    Private Sub lst_Relations_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Relations.MouseDoubleClick
        GetScript("Relations", lst_Relations.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' For example, Enter on the seventh item gives Num 7 and inserts x %~~% y.
    ''' </summary>
    Private Sub lst_Relations_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Relations.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Relations", lst_Relations.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Typeface has five templates, Cases 1 to 5, running from plain(x) to underline(x).
    ''' </summary>
    Private Sub lst_Typeface_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Typeface.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Typeface", lst_Typeface.SelectedIndex + 1)
        End If
    End Sub

    Private Sub lst_Typeface_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Typeface.MouseDoubleClick
        GetScript("Typeface", lst_Typeface.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Ellipsis has four templates, so Num 5 or above inserts nothing.
    ''' </summary>
    Private Sub lst_Ellipsis_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Ellipsis.MouseDoubleClick
        GetScript("Ellipsis", lst_Ellipsis.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' For example, the fourth item gives Num 4 and inserts x[1] + ldots + x[n].
    ''' </summary>
    Private Sub lst_Ellipsis_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Ellipsis.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Ellipsis", lst_Ellipsis.SelectedIndex + 1)
        End If
    End Sub
 
    ''' <summary>
    ''' SetRelations has seven templates, running from x %subset% y to x %notin% y.
    ''' </summary>
    Private Sub lst_SetRelations_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_SetRelations.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("SetRelations", lst_SetRelations.SelectedIndex + 1)
        End If
    End Sub

    Private Sub lst_SetRelations_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_SetRelations.MouseDoubleClick
        GetScript("SetRelations", lst_SetRelations.SelectedIndex + 1)
    End Sub
    ''' <summary>
    ''' Accents has six templates. The first three take x as their argument and the last three take
    ''' xy.
    ''' </summary>
    Private Sub lst_Accents_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Accents.MouseDoubleClick
        GetScript("Accents", lst_Accents.SelectedIndex + 1)
    End Sub

    Private Sub lst_Accents_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Accents.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Accents", lst_Accents.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Arrows has ten templates; Num 10 inserts x %dbldown% y.
    ''' </summary>
    Private Sub lst_Arrows_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Arrows.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Arrows", lst_Arrows.SelectedIndex + 1)
        End If
    End Sub

    Private Sub lst_Arrows_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Arrows.MouseDoubleClick
        GetScript("Arrows", lst_Arrows.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' SymbolicNames has eight templates, and the sixth to eighth put a number first, such as 32 *
    ''' degree.
    ''' </summary>
    Private Sub lst_SymbolicNames_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_SymbolicNames.MouseDoubleClick
        GetScript("SymbolicNames", lst_SymbolicNames.SelectedIndex + 1)
    End Sub

    Private Sub lst_SymbolicNames_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_SymbolicNames.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("SymbolicNames", lst_SymbolicNames.SelectedIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' BigOperators has nine templates, running from the sum template to sup(S).
    ''' </summary>
    Private Sub lst_BigOperators_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_BigOperators.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("BigOperators", lst_BigOperators.SelectedIndex + 1)
        End If
    End Sub

    Private Sub lst_BigOperators_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_BigOperators.MouseDoubleClick
        GetScript("BigOperators", lst_BigOperators.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Grouping has nine templates. Cases 5, 6 and 9 contain quote characters escaped by doubling.
    ''' </summary>
    Private Sub lst_Grouping_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lst_Grouping.MouseDoubleClick
        GetScript("Grouping", lst_Grouping.SelectedIndex + 1)
    End Sub

    Private Sub lst_Grouping_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles lst_Grouping.KeyDown
        If e.Key = Key.Enter OrElse e.Key = Key.Return Then
            GetScript("Grouping", lst_Grouping.SelectedIndex + 1)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        ' The editor text is returned as typed, with no checks. An empty editor gives ReturnCode
        ' "" with IsApply True.
        ReturnCode = myeditor.Text
        ' Set before Close, so both IsApply and ReturnCode already hold their final values once
        ' the window closes.
        IsApply = True
        Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' With Autocollapse ticked, opening one group closes all the others, so at most one list is
    ''' open at a time. Setting the others to False raises Collapsed, not Expanded, so these
    ''' handlers never trigger one another. IsChecked is a nullable Boolean; an indeterminate value
    ''' makes = True yield Nothing, which If treats as False.
    ''' </summary>
    Private Sub Expander2_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander2.Expanded
        ' Unticking Autocollapse only stops future collapsing; groups that were already closed
        ' stay closed.
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            ' Assigning True to the expander that just opened leaves its value unchanged, so WPF
            ' raises no second Expanded event for it.
            Expander2.IsExpanded = True

            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    ''' <summary>
    ''' For example, with Expander2 open and Autocollapse ticked, opening Expander3 sets Expander2
    ''' to False. One list is then open in the window.
    ''' </summary>
    Private Sub Expander3_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander3.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = True

            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    ''' <summary>
    ''' If several groups were opened while the box was unticked, all of them close now, not only
    ''' the most recently opened one.
    ''' </summary>
    Private Sub Expander4_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander4.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = True

            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub
  
 
    ''' <summary>
    ''' This has the same pattern as the other Expanded handlers, only out of numeric order. Every
    ''' handler must list all fourteen expanders, or a group could stay open beside the new one.
    ''' </summary>
    Private Sub Expander1_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander1.Expanded
        ' With Autocollapse unticked or indeterminate, this does nothing, and Expander1 opens next
        ' to whatever groups are already open.
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = True
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    ''' <summary>
    ''' Adding a fifteenth expander would need a new handler of this shape and a new False line in
    ''' each of the fourteen existing handlers.
    ''' </summary>
    Private Sub Expander5_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander5.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = True
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False

        End If
    End Sub

    ''' <summary>
    ''' While SizeToContent is still Height, closing the other groups and opening this one makes the
    ''' window resize to the new content.
    ''' </summary>
    Private Sub Expander6_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander6.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = True
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False

        End If
    End Sub

    Private Sub Expander7_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander7.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = True
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    Private Sub Expander8_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander8.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = True
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    Private Sub Expander9_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander9.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = True
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    Private Sub Expander10_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander10.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = True
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    Private Sub Expander11_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander11.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = True
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub

    Private Sub Expander12_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander12.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = True
            Expander13.IsExpanded = False
            Expander14.IsExpanded = False
        End If
    End Sub


    Private Sub Expander13_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander13.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = True
            Expander14.IsExpanded = False
        End If
    End Sub

    ''' <summary>
    ''' These handlers act only when a group opens. Ticking Autocollapse while several groups are
    ''' open therefore leaves them open until another group is opened.
    ''' </summary>
    Private Sub Expander14_Expanded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Expander14.Expanded
        If chb_Autocollapse.IsChecked = True Then
            Expander1.IsExpanded = False
            Expander2.IsExpanded = False
            Expander3.IsExpanded = False
            Expander4.IsExpanded = False
            Expander5.IsExpanded = False
            Expander6.IsExpanded = False
            Expander7.IsExpanded = False
            Expander8.IsExpanded = False
            Expander9.IsExpanded = False
            Expander10.IsExpanded = False
            Expander11.IsExpanded = False
            Expander12.IsExpanded = False
            Expander13.IsExpanded = False
            Expander14.IsExpanded = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the autocompletion for myeditor from the plotmath words and %op% operators below.
    ''' Entries are kept as written, including repeats and letter case.
    ''' </summary>
    Sub NacitajVeci()

        ' Each call creates a new AutocompleteMenu attached to myeditor.
        Dim menu As New AutocompleteMenu(myeditor)

        ' The entries are collected here first and handed to the menu in one SetAutocompleteItems
        ' call further down.
        Dim words As New List(Of AutocompleteItem)

       
        ' Each of these 25 %op% entries also appears inside a GetScript template, so completion
        ' offers the same operators that the lists insert.
        words.Add(New AutocompleteItem("%*%"))
        words.Add(New AutocompleteItem("%.%"))
        words.Add(New AutocompleteItem("%/%"))
        words.Add(New AutocompleteItem("%~~%"))
        words.Add(New AutocompleteItem("%+-%"))
        words.Add(New AutocompleteItem("%<-%"))
        words.Add(New AutocompleteItem("%<=%"))
        words.Add(New AutocompleteItem("%<=>%"))
        words.Add(New AutocompleteItem("%<->%"))
        words.Add(New AutocompleteItem("%=~%"))
        words.Add(New AutocompleteItem("%==%"))
        words.Add(New AutocompleteItem("%=>%"))
        words.Add(New AutocompleteItem("%->%"))
        words.Add(New AutocompleteItem("%dbldown%"))
        words.Add(New AutocompleteItem("%dblup%"))
        words.Add(New AutocompleteItem("%down%"))
        words.Add(New AutocompleteItem("%in%"))
        words.Add(New AutocompleteItem("%notin%"))
        words.Add(New AutocompleteItem("%notsubset%"))
        words.Add(New AutocompleteItem("%prop%"))
        words.Add(New AutocompleteItem("%subset%"))
        words.Add(New AutocompleteItem("%subsetq%"))
        words.Add(New AutocompleteItem("%supset%"))
        words.Add(New AutocompleteItem("%supsetq%"))
        words.Add(New AutocompleteItem("%up%"))
        ' Names used in the templates follow, including the Greek names Alpha, alpha, Omega,
        ' omega, phi1, sigma1 and Upsilon1 from the SymbolicNames group.
        words.Add(New AutocompleteItem("Alpha"))
        words.Add(New AutocompleteItem("alpha"))
        words.Add(New AutocompleteItem("atop"))
        words.Add(New AutocompleteItem("bar"))
        words.Add(New AutocompleteItem("bgroup"))
        words.Add(New AutocompleteItem("Bold"))
        words.Add(New AutocompleteItem("bolditalic"))
        words.Add(New AutocompleteItem("cdots"))
        words.Add(New AutocompleteItem("dbldown"))
        words.Add(New AutocompleteItem("dblup"))
        words.Add(New AutocompleteItem("degree"))
        words.Add(New AutocompleteItem("down"))
        words.Add(New AutocompleteItem("group"))
        words.Add(New AutocompleteItem("hat"))
        words.Add(New AutocompleteItem("in"))
        words.Add(New AutocompleteItem("inf"))
        words.Add(New AutocompleteItem("infinity"))
        words.Add(New AutocompleteItem("integral"))
        words.Add(New AutocompleteItem("intersect"))
        words.Add(New AutocompleteItem("Italic"))
        words.Add(New AutocompleteItem("lceil"))
        words.Add(New AutocompleteItem("ldots"))
        words.Add(New AutocompleteItem("lfloor"))
        words.Add(New AutocompleteItem("lim"))
        words.Add(New AutocompleteItem("list"))
        words.Add(New AutocompleteItem("min"))
        words.Add(New AutocompleteItem("Minute"))
        words.Add(New AutocompleteItem("notin"))
        words.Add(New AutocompleteItem("notsubset"))
        words.Add(New AutocompleteItem("Omega"))
        words.Add(New AutocompleteItem("omega"))
        words.Add(New AutocompleteItem("paste"))
        words.Add(New AutocompleteItem("phi1"))
        words.Add(New AutocompleteItem("plain"))
        words.Add(New AutocompleteItem("plain"))
        words.Add(New AutocompleteItem("prod"))
        words.Add(New AutocompleteItem("prop"))
        words.Add(New AutocompleteItem("rceil"))
        words.Add(New AutocompleteItem("rfloor"))
        words.Add(New AutocompleteItem("ring"))
        words.Add(New AutocompleteItem("Second"))
        words.Add(New AutocompleteItem("sigma1"))
        words.Add(New AutocompleteItem("sqrt"))
        words.Add(New AutocompleteItem("subset"))
        words.Add(New AutocompleteItem("subsetq"))
        words.Add(New AutocompleteItem("sum"))
        words.Add(New AutocompleteItem("sup"))
        words.Add(New AutocompleteItem("supset"))
        words.Add(New AutocompleteItem("supsetq"))
        words.Add(New AutocompleteItem("tilde"))
        words.Add(New AutocompleteItem("Underline"))
        words.Add(New AutocompleteItem("union"))
        words.Add(New AutocompleteItem("up"))
        words.Add(New AutocompleteItem("Upsilon1"))
        words.Add(New AutocompleteItem("widehat"))
        words.Add(New AutocompleteItem("widetilde"))


        'set as autocomplete source
        menu.Items.SetAutocompleteItems(words)
        ' The menu appears after one typed character, 5 ms after typing pauses. Its tooltips stay
        ' for 50000 ms, which is 50 s.
        menu.MinFragmentLength = 1
        menu.AppearInterval = 5
        ' With AutoSize set, the menu sizes itself to its entries instead of using a fixed size.
        menu.AutoSize = True
        menu.HoveredColor = System.Drawing.Color.Yellow
        menu.ToolTipDuration = 50000
    End Sub

 
End Class
