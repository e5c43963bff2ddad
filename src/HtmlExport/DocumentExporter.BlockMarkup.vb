' Turns a Word document's content into HTML markup in place, using Word interop find-and-replace
' and tag text inserted around tables, lists, manual line breaks and text-bearing shapes. Each
' routine edits the document text directly, so every routine sees the text left by the ones that
' ran before it. ReplaceEntities escapes "&", and "<" and ">" when the HTML style is 0, so only
' tags inserted after it runs stay unescaped. The routines share BookPages state: the current
' BookTable row, Edition.Level and WordDocument. The long-running passes report progress through
' the BackgroundWorker they are given.
Imports System.Reflection
Imports EpubExport

Namespace HtmlExport
Partial Module DocumentExporter

    ''' <summary>
    ''' Rewrites special characters in docRange as HTML entities, and swaps curly quotes for corner
    ''' brackets when the row's WritingMode is 1.
    ''' </summary>
    Public Sub ReplaceEntities(ByVal docRange As RangeInterop.IRange)
        With docRange.Find
            ' These are untyped Object variables, so they can be passed to Find.Execute, and
            ' Missing.Value leaves each unused option at Word's default.
            Dim findText, matchCase, matchWholeWord, matchWildcards, matchSoundsLike, matchAllWordForms, forward, wrap, format
            findText = "&"
            matchCase = Missing.Value
            matchWholeWord = Missing.Value
            matchWildcards = Missing.Value
            matchSoundsLike = Missing.Value
            matchAllWordForms = Missing.Value
            forward = Missing.Value
            wrap = Missing.Value
            format = Missing.Value
            Dim replaceWith, replace, matchKashida, matchDiacritics, matchAlefHamza, matchControl
            replaceWith = "&amp;"
            replace = Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll
            matchKashida = Missing.Value
            matchDiacritics = Missing.Value
            matchAlefHamza = Missing.Value
            matchControl = Missing.Value
            ' Ampersands must be escaped before any other replacement, because the entities added
            ' below contain "&" and would otherwise become "&amp;copy;" and so on.
            .Execute(findText, matchCase, matchWholeWord, matchWildcards, matchSoundsLike, matchAllWordForms, forward, wrap, _
                format, replaceWith, replace, matchKashida, matchDiacritics, matchAlefHamza, matchControl)
        End With

        ' A non-empty HtmlStyle cell in the current book row overrides the Options/HtmlStyle
        ' config value. IIf evaluates both branches, so the config value is read even when the row
        ' has one.
        BookPages._htmlStyle = IIf(BookPages.BookTable.Rows(BookPages.CurrentRowIndex).Item("HtmlStyle") = "", _
                                   BookPages.ReadConfigValue("Options", "HtmlStyle", Nothing), BookPages.BookTable.Rows(BookPages.CurrentRowIndex).Item("HtmlStyle"))
        ' Only style 0 escapes angle brackets. With any other style, "<" and ">" typed in the
        ' document reach the output as literal markup.
        If BookPages._htmlStyle = 0 Then
            docRange.Find.Execute("<", , , , , , , , , "&lt;", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            docRange.Find.Execute(">", , , , , , , , , "&gt;", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        End If

        docRange.Find.Execute("©", , , , , , , , , "&copy;", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        docRange.Find.Execute("®", , , , , , , , , "&reg;", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        ' The trademark sign gets a numeric entity, while © and ® use named ones.
        docRange.Find.Execute("™", , , , , , , , , "&#8482;", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        ' Val returns 0 for an empty or non-numeric WritingMode, so such rows skip the quote swap
        ' below.
        BookPages.PageProgression = Val(BookPages.BookTable.Rows(BookPages.CurrentRowIndex).Item("WritingMode"))
        If BookPages.PageProgression = 1 Then
            ' Curly double quotes become 「 」 and curly single quotes become 『 』.
            docRange.Find.Execute(ChrW(&H201C), , , , , , , , , "「", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            docRange.Find.Execute(ChrW(&H201D), , , , , , , , , "」", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            docRange.Find.Execute("‘", , , , , , , , , "『", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            docRange.Find.Execute("’", , , , , , , , , "』", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        End If
    End Sub

    ''' <summary>
    ''' Flattens every table in docRange to tab-separated text with no HTML markup.
    ''' </summary>
    Public Sub ConvertTablesToText(ByVal docRange As RangeInterop.IRange)
        For Each table As Documents.Tables.ITable In docRange.Tables
            table.ConvertToText(Microsoft.Office.Interop.Word.WdTableFieldSeparator.wdSeparateByTabs)
        Next
    End Sub

    ''' <summary>
    ''' Wraps tables in table/tr/td tags up to a per-edition limit, then flattens every table to one
    ''' paragraph per cell.
    ''' </summary>
    Public Sub WrapTableMarkup(ByVal docRange As RangeInterop.IRange)
        Dim count As Integer
        Dim limit As Integer = 0

        ' Levels 0 and 1 mark up the first 5 tables, level 2 the first 100, and levels 3 and 5 all
        ' of them (-1). Any other level leaves limit at 0, so no table gets markup. For example,
        ' at level 2 with 120 tables, tables 1–100 are tagged and tables 101–120 only become plain
        ' paragraphs.
        Select Case BookPages.Edition.Level
            Case 0
                limit = 5
            Case 1
                limit = 5
            Case 2
                limit = 100
            Case 3
                limit = -1
            Case 5
                limit = -1
        End Select

        Dim table As Documents.Tables.ITable = Nothing

        If Left(My.Application.Info.Version.ToString, 3) = "2.6" Then
            For Each table In docRange.Tables
                table.ConvertToText(Microsoft.Office.Interop.Word.WdTableFieldSeparator.wdSeparateByTabs)
            Next


        Else

            count = 0
            For Each table In docRange.Tables
                count = count + 1
                If count <= limit Or limit = -1 Then


                    Dim row As Documents.TableCells.ITableCells
                    Dim cell As RangeAccess.IRangeProvider
                    Dim text As String
                    For Each row In table.Rows
                        For Each cell In row.Cells
                            text = cell.Range.Text
                            ' A cell's Range.Text ends with Word's two-character end-of-cell mark,
                            ' which is trimmed so it is not copied into the new text.
                            text = Left(text, Len(text) - 2)
                            ' An empty cell gets a non-breaking space so the td still has content.
                            If Len(text) = 0 Then text = "&#160;"
                            text = vbTab & vbTab & "<td>" & text & "</td>"

                            cell.Range.Text = text
                        Next

                        ' This runs after all cells in the row are wrapped, so "<tr>" goes before
                        ' the first cell's "<td>" and "</tr>" after the last cell's "</td>". In a
                        ' one-cell row, both are added to the same cell.
                        text = row.Cells(1).Range.Text
                        text = Left(text, Len(text) - 2)
                        text = vbTab & "<tr>" & vbCr & text
                        row.Cells(1).Range.Text = text

                        text = row.Cells(row.Cells.Count).Range.Text
                        text = Left(text, Len(text) - 2)
                        text = text & vbCr & vbTab & "</tr>"
                        row.Cells(row.Cells.Count).Range.Text = text
                    Next


                    ' The first cell now reads "<table>", tab "<tr>", two tabs "<td>…".
                    text = table.Rows(1).Cells(1).Range.Text
                    text = Left(text, Len(text) - 2)
                    text = "<table>" & vbCr & text
                    table.Rows(1).Cells(1).Range.Text = text

                    Dim n As Long = table.Rows.Count
                    ' The cell count is taken from the last row itself, because rows can have
                    ' different numbers of cells.
                    Dim m As Long = table.Rows(n).Cells.Count
                    text = table.Rows(n).Cells(m).Range.Text
                    text = Left(text, Len(text) - 2)
                    text = text & vbCr & "</table>"
                    table.Rows(n).Cells(m).Range.Text = text
                End If
                ' Every table is converted by paragraphs, tagged or not, so each cell's text
                ' becomes its own paragraph.
                table.ConvertToText(Microsoft.Office.Interop.Word.WdTableFieldSeparator.wdSeparateByParagraphs)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs in two passes. First, each list paragraph in docRange is wrapped in &lt;li&gt; pairs.
    ''' Then each list in the whole document is wrapped in &lt;ul&gt; or &lt;ol&gt; and its Word
    ''' numbering is removed.
    ''' </summary>
    Public Sub WrapListMarkup(ByVal docRange As RangeInterop.IRange, ByVal worker As System.ComponentModel.BackgroundWorker)
        Dim i As Integer = 0
        Dim total As Integer = docRange.ListParagraphs.Count
        Dim p As RangeInterop.IRange
        For Each para As Paragraphs.IParagraph In docRange.ListParagraphs
            i += 1
            BookPages.ReportStepProgress(worker, False, String.Format(Localization.UiLocalizer.Resources.GetString("PromptMPreList", Localization.UiLocalizer.UiCulture) & "A:{0}/{1}-", CStr(i), CStr(total)))
            p = para.Range
            ' Pulling the end back one character keeps the paragraph mark outside the tags.
            p.MoveEnd(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, -1)
            ' The pair is added once per list level, so a level-3 item becomes
            ' <li><li><li>text</li></li></li>.
            For j As Long = 1 To p.ListFormat.ListLevelNumber
                p.InsertBefore("<li>")
                p.InsertAfter("</li>")
            Next j
            p = Nothing
        Next para
        i = 0
        ' This pass iterates WordDocument.Lists, not just the lists inside docRange.
        total = BookPages.WordDocument.Lists.Count
        For Each list As Documents.Ranges.IRangeHolder In BookPages.WordDocument.Lists
            i += 1
            BookPages.ReportStepProgress(worker, False, String.Format(Localization.UiLocalizer.Resources.GetString("PromptMPreList", Localization.UiLocalizer.UiCulture) & "B:{0}/{1}-", CStr(i), CStr(total)))
            p = list.Range
            p.MoveEnd(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, -1)
            ' List type 2 gets <ul>, and every other list type gets <ol>.
            If p.ListFormat.ListType = 2 Then
                p.InsertBefore("<ul>" & vbCr)
                p.InsertAfter(vbCr & "</ul>")
            Else
                p.InsertBefore("<ol>" & vbCr)
                p.InsertAfter(vbCr & "</ol>")
            End If
            ' Removing numbering stops Word's generated numbers or bullets from appearing as text
            ' next to the tags.
            p.ListFormat.RemoveNumbers()
            p = Nothing
        Next


    End Sub
    ''' <summary>
    ''' Replaces each manual line break ("^l" in Word's find syntax) in docRange with "&lt;br
    ''' /&gt;", using the same Missing.Value pattern as ReplaceEntities.
    ''' </summary>
    Public Sub ReplaceLineBreaks(ByVal docRange As RangeInterop.IRange)
        With docRange.Find
            Dim findText, matchCase, matchWholeWord, matchWildcards, matchSoundsLike, matchAllWordForms, forward, wrap, format
            findText = "^l"
            matchCase = Missing.Value
            matchWholeWord = Missing.Value
            matchWildcards = Missing.Value
            matchSoundsLike = Missing.Value
            matchAllWordForms = Missing.Value
            forward = Missing.Value
            wrap = Missing.Value
            format = Missing.Value
            Dim replaceWith, replace, matchKashida, matchDiacritics, matchAlefHamza, matchControl
            replaceWith = "<br />"
            replace = Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll
            matchKashida = Missing.Value
            matchDiacritics = Missing.Value
            matchAlefHamza = Missing.Value
            matchControl = Missing.Value
            .Execute(findText, matchCase, matchWholeWord, matchWildcards, matchSoundsLike, matchAllWordForms, forward, wrap, _
                format, replaceWith, replace, matchKashida, matchDiacritics, matchAlefHamza, matchControl)
        End With
    End Sub
    ''' <summary>
    ''' Each shape is handled late-bound as Object, so its members are resolved at run time. A shape
    ''' with text is replaced by box-title and box paragraphs added after its anchor paragraph, and
    ''' then the shape is deleted.
    ''' </summary>
    Public Sub WrapShapeTextInBoxes()
        For Each o As Object In BookPages.WordDocument.Shapes
            With o
                If .TextFrame.HasText Then
                    .ConvertToInlineShape()
                    .Anchor.Paragraphs(1).Range.MoveEnd(Unit:=Microsoft.Office.Interop.Word.WdUnits.wdCharacter, Count:=-1)
                    .Anchor.Paragraphs(1).Range.InsertAfter("<p class = " & Chr(34) & "boxtitle" & Chr(34) & ">" & _
                        .title & "</p>" & vbCrLf & "<p class = " & Chr(34) & "box" & Chr(34) & ">" & .TextFrame.TextRange.Text & "</p>" & vbCrLf)
                    .Delete()
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' For each shape with text, converts its text range to HTML with ExtractHtml and inserts it in
    ''' a textbox div after the anchor paragraph. The shape itself is left in place.
    ''' </summary>
    Public Sub WrapTextBoxesInDivs(ByVal worker As System.ComponentModel.BackgroundWorker)
        Dim count As Integer = 0
        Dim textRange As RangeInterop.IRange = Nothing
        Dim openTag As String
        Dim closeTag As String
        openTag = Nothing
        closeTag = Nothing
        Dim total As Integer = BookPages.WordDocument.Shapes.Count
        For Each shape As Documents.Shapes.IShape In BookPages.WordDocument.Shapes
            count = count + 1
            BookPages.ReportStepProgress(worker, False, String.Format(Localization.UiLocalizer.Resources.GetString("PromptMPreTextBox", Localization.UiLocalizer.UiCulture) & "{0}/{1}-", CStr(count), CStr(total)))

            With shape

                If .TextFrame.HasText Then
                    ' ImageWidthClass is given the shape size and page size, so the div's class
                    ' can reflect how large the shape is relative to the page.
                    Dim sizeClass As String = " " & ImageWidthClass(.Width, .Height, _
                        BookPages.WordDocument.PageSetup.PageWidth, BookPages.WordDocument.PageSetup.PageHeight)
                    sizeClass = IIf(sizeClass <> "", " " & sizeClass, "")
                    ' Side 2 gives floatleft, side 1 gives floatright, and any other value gives
                    ' center.
                    Select Case .WrapFormat.Side
                        Case 2
                            openTag = "<div class = ""textbox floatleft" & sizeClass & """>"
                        Case 1
                            openTag = "<div class = ""textbox floatright" & sizeClass & """>"
                        Case Else
                            openTag = "<div class = ""textbox center" & sizeClass & """>"
                    End Select
                    closeTag = "</div>"
                    textRange = .TextFrame.TextRange
                    Dim html As String = ExtractHtml(textRange, worker)
                    .Anchor.Paragraphs(1).Range.MoveEnd(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, -1)
                    ' A paragraph mark follows the closing tag, so the div ends its own paragraph.
                    .Anchor.Paragraphs(1).Range.InsertAfter(openTag & html & closeTag & vbCr)
                End If
            End With
        Next
    End Sub

End Module
End Namespace
