' Cuts the Word document held by BookPages into sections and saves each non-empty section as its
' own document in BookPages.TempDirectory. Both split functions first insert continuous section
' breaks into BookPages.WordDocument through the shared Word selection. If HasChapterHeadings
' reports headings, a break goes before each level 1 or 2 heading, and CountTocEntries sets the
' number of heading steps; otherwise a break goes after every CutParagraphs lines. They then walk
' the resulting Sections, register each one through BookPages.CreateSection, copy it through the
' clipboard into a new document, and save it, while updating ProgressForm.pgbSub and
' BookPages.DataStepWeight. UpdateHeadingCounters keeps a separate set of nested per-level
' counters on BookPages.
Imports System.ComponentModel
Imports EpubExport
Imports Localization
Imports Ebook.Text

Namespace HtmlExport
Partial Module DocumentExporter

    ''' <summary>
    ''' Returns the number of saved sections minus one, so five saved sections give 4 and none gives
    ''' -1. On Error Resume Next below means a failing Word call does not stop the split; execution
    ''' goes on with the next statement.
    ''' </summary>
    Function SplitDocument(ByVal worker As BackgroundWorker) As Int32
        Dim arrOrigSubDocRanges() As RangeInterop.IRange
        ' The chosen mode decides which way break positions are found and how intPara is
        ' interpreted: either as heading steps or as the number of forced breaks.
        Dim booUseHeadings As Boolean = HasChapterHeadings()

        On Error Resume Next

        ProgressForm.lblCut.BackColor = System.Drawing.Color.Green
        BookPages.ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplit", UiLocalizer.UiCulture))
        BookPages.ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplitTag", UiLocalizer.UiCulture) & "...")

        Dim intPass, intBreak, intSectionNotEmpty, intPara, intSection, intS2, intCutParagraphs, intNewPage As Int32
        Dim hrefSelection As TextSelectionInterop.ITextSelection = BookPages.WordApp.Selection
        Dim rcSections As Documents.Sections.ISectionCollection, objNewDoc As Interop.WordDocument
        Dim strText, strTag1 As String, currentHeading As Ebook.Navigation.NavPoint

        intSectionNotEmpty = 0
        intPara = 0
        intNewPage = 0
        If booUseHeadings = True Then
            ' Sets the number of heading steps to the number of lines in a temporary table of
            ' contents. This count also becomes the maximum of the sub progress bar.
            intPara = CountTocEntries()

            ProgressForm.pgbSub.Minimum = 0
            ProgressForm.pgbSub.Maximum = intPara
            ProgressForm.pgbSub.Step = 1
            ProgressForm.pgbSub.Value = 0

            ' Adds one weight unit per heading step beyond the first, so the overall progress can
            ' absorb the per-step reports made inside the loop.
            BookPages.DataStepWeight += intPara - 1
            For intPass = 1 To intPara
                BookPages.ReportStepProgress(worker, True, String.Format(UiLocalizer.Resources.GetString("PromptMSplitTag", UiLocalizer.UiCulture) & "{0}/{1}", intPass, intPara))
                ' Each pass moves the selection to the next heading after its current position,
                ' whatever that heading's level.
                hrefSelection.GoTo(Microsoft.Office.Interop.Word.WdGoToItem.wdGoToHeading, Microsoft.Office.Interop.Word.WdGoToDirection.wdGoToNext)

                ' Only outline levels 1 and 2 start a new section. Deeper headings use up a pass
                ' but get no break, so sub-chapters stay inside their chapter's file.
                Select Case hrefSelection.ParagraphFormat.OutlineLevel
                    Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1, Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2
                        hrefSelection.InsertBreak(Microsoft.Office.Interop.Word.WdBreakType.wdSectionBreakContinuous)
                        intNewPage += 1
                End Select

                ' Counts every pass, not only those that inserted a break. After the loop it
                ' equals intPara and balances the subtraction in the weight update.
                intSectionNotEmpty += 1

            Next
        Else
            'Force section breaks to separate this file into x equal parts.

            Dim intP As Int32 = BookPages.WordDocument.Paragraphs.Count
            ' CutParagraphs is read from the book table row at CurrentRowIndex and sets how many
            ' lines the selection advances before each forced break.
            intCutParagraphs = CInt(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("CutParagraphs"))

            ' Whole number of breaks to force. With 1000 paragraphs and CutParagraphs 300,
            ' Int(3.33) gives 3 breaks.
            intPara = CInt(Int(intP / intCutParagraphs))

            For intBreak = 1 To intPara
                ' Advances the selection by intCutParagraphs lines from where it is, so the breaks
                ' are spaced by lines even though their count was computed from paragraphs.
                hrefSelection.GoTo(Microsoft.Office.Interop.Word.WdGoToItem.wdGoToLine, Microsoft.Office.Interop.Word.WdGoToDirection.wdGoToNext, intCutParagraphs)

                On Error Resume Next
                hrefSelection.InsertBreak(Microsoft.Office.Interop.Word.WdBreakType.wdSectionBreakContinuous)
            Next
        End If

        intSection = 0
        ' Sections are read only after all breaks are inserted, so the collection reflects the new
        ' divisions.
        rcSections = BookPages.WordDocument.Sections
        intS2 = rcSections.Count

        ProgressForm.pgbSub.Minimum = 0
        ' The sub progress bar is reused and now measured in sections instead of heading steps.
        ProgressForm.pgbSub.Maximum = intS2
        ProgressForm.pgbSub.Step = 1
        ProgressForm.pgbSub.Value = 0

        ' Replaces the heading-step weight with a section-based weight. For example, with
        ' headings, 12 steps and 5 sections, weight w first became w+11 and now becomes
        ' w+11-12+12+4 = w+15. Without headings, 3 forced breaks and 4 sections give w-3+0+3 = w.
        BookPages.DataStepWeight = BookPages.DataStepWeight - intPara + intSectionNotEmpty + (intS2 - 1)

        For Each docFragment As RangeContainerInterop.IRangeContainer In rcSections
            ' Sections whose text is empty or a single character produce no file and do not
            ' advance intSection. The saved-file numbering and the return value therefore count
            ' only non-empty sections.
            If docFragment.Range.Text = "" Then
            ElseIf Len(docFragment.Range.Text) = 1 Then
            Else
                BookPages.ReportStepProgress(worker, True, String.Format(UiLocalizer.Resources.GetString("PromptMSplitFile", UiLocalizer.UiCulture) & "{0}/{1}", CStr(intSection + 1), intS2))
                ' The array grows by one slot per saved section, so index intSection always holds
                ' the range of the section being processed.
                ReDim Preserve arrOrigSubDocRanges(intSection)
                arrOrigSubDocRanges(intSection) = docFragment.Range

                ' The section's first paragraph, reduced to plain text, becomes the title handed
                ' to CreateSection.
                strText = CStr(ExtractPlainText(docFragment.Range.Paragraphs(1), BookPages.WordDocument))
                strTag1 = ""
                ' Outline levels 1 to 9 map to tags h1 to h9. Any other value, such as body text,
                ' leaves the tag empty.
                Select Case docFragment.Range.Paragraphs(1).OutlineLevel
                    Case 1
                        strTag1 = "h1"
                    Case 2
                        strTag1 = "h2"
                    Case 3
                        strTag1 = "h3"
                    Case 4
                        strTag1 = "h4"
                    Case 5
                        strTag1 = "h5"
                    Case 6
                        strTag1 = "h6"
                    Case 7
                        strTag1 = "h7"
                    Case 8
                        strTag1 = "h8"
                    Case 9
                        strTag1 = "h9"
                End Select
                ' The first saved section and any section whose first paragraph is not a heading
                ' are both tagged h2.
                If intSection = 0 Or strTag1 = "" Then
                    strTag1 = "h2"
                End If

                currentHeading = New Ebook.Navigation.NavPoint
                ' Section numbers passed to CreateSection are 1-based. The returned navigation
                ' point's Identifier is tested for the localized brief and notes tokens below.
                currentHeading = BookPages.CreateSection(intSection + 1, strText, strTag1)
                ' A section whose identifier contains the brief token always overwrites Publisher
                ' with its full text. The notes token only fills Publisher while it is still
                ' empty, so a brief section wins over a notes section whichever comes first.
                If FileEncodings.ContainsToken(currentHeading.Identifier, UiLocalizer.Resources.GetString("strHeadingBriefs", UiLocalizer.UiCulture)) Then
                    BookPages.BookInfo.Publisher = arrOrigSubDocRanges(intSection).Text
                End If
                If BookPages.BookInfo.Publisher = "" And FileEncodings.ContainsToken(currentHeading.Identifier, UiLocalizer.Resources.GetString("strHeadingNotes", UiLocalizer.UiCulture)) Then
                    BookPages.BookInfo.Publisher = arrOrigSubDocRanges(intSection).Text
                End If

                ' The copy goes through the system clipboard, replacing its previous contents. The
                ' paste must follow Documents.Add so that it lands in the new document.
                docFragment.Range.Copy()
                objNewDoc = BookPages.WordApp.Documents.Add()
                objNewDoc.Content.Paste()

                With objNewDoc
                    With .Range.Find
                        ' In Word's find syntax ^b matches a section break. Replacing all of them
                        ' with nothing removes the break carried over from the source section.
                        .Execute("^b", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
                    End With

                    ' The file name comes from BookPages.CurrentItem.Href, which CreateSection
                    ' above is expected to have set for this section.
                    .SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".doc")
                    If BookPages.CurrentItem.Href = "copyright" Then
                        .SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".txt", Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatText, , , , , , , , , , 65001, , False)
                    End If

                    .Close()
                End With
                ' The new document is closed and its reference released before the next section
                ' creates another one.
                objNewDoc = Nothing

                intSection += 1
            End If
        Next

        ' intSection now equals the number of saved files, so subtracting one gives the index of
        ' the last saved section.
        Return intSection - 1
    End Function


    ''' <summary>
    ''' Works like SplitDocument, heading use coming from HasChapterHeadings too, but without headings
    ''' the user must confirm; Cancel closes the progress form and returns -1 before the document is
    ''' changed.
    ''' </summary>
    Function SplitDocumentWithPrompt(ByVal worker As BackgroundWorker) As Int32
        ' From here on, the steps match SplitDocument except for the confirmation prompt. Any
        ' change to one function usually needs the same change in the other.
        Dim arrOrigSubDocRanges() As RangeInterop.IRange

        On Error Resume Next
        ProgressForm.lblCut.BackColor = System.Drawing.Color.Green
        BookPages.ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplit", UiLocalizer.UiCulture))
        BookPages.ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplit", UiLocalizer.UiCulture))

        Dim sngReply As MsgBoxResult
        Dim booUseHeadings As Boolean = HasChapterHeadings()

        ' Only the fixed-length split asks first. Documents with headings are split without a
        ' prompt.
        If booUseHeadings = False Then
            sngReply = MsgBox(UiLocalizer.Resources.GetString("PromptSplitFileWord", UiLocalizer.UiCulture), MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, BookPages.GeneratorName)
            ' Cancel leaves the document without any inserted section breaks, because the prompt
            ' comes before both break loops.
            If sngReply = vbCancel Then
                ProgressForm.Close()
                Return -1
            End If
        End If

        BookPages.ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplitTag", UiLocalizer.UiCulture) & "...")

        Dim intPass, intBreak, intSectionNotEmpty, intPara, intSection, intS2, intCutParagraphs, intNewPage As Int32
        Dim hrefSelection As TextSelectionInterop.ITextSelection = BookPages.WordApp.Selection
        Dim rcSections As Documents.Sections.ISectionCollection, objNewDoc As Interop.WordDocument
        Dim strText, strTag1 As String, currentHeading As Ebook.Navigation.NavPoint

        intSectionNotEmpty = 0
        intPara = 0
        intNewPage = 0
        If booUseHeadings = True Then
            ' As in SplitDocument, a temporary table of contents is inserted and removed just to
            ' count heading lines.
            intPara = CountTocEntries()

            ProgressForm.pgbSub.Minimum = 0
            ProgressForm.pgbSub.Maximum = intPara
            ProgressForm.pgbSub.Step = 1
            ProgressForm.pgbSub.Value = 0

            BookPages.DataStepWeight += intPara - 1
            For intPass = 1 To intPara
                BookPages.ReportStepProgress(worker, True, String.Format(UiLocalizer.Resources.GetString("PromptMSplitTag", UiLocalizer.UiCulture) & "{0}/{1}", intPass, intPara))
                hrefSelection.GoTo(Microsoft.Office.Interop.Word.WdGoToItem.wdGoToHeading, Microsoft.Office.Interop.Word.WdGoToDirection.wdGoToNext)

                Select Case hrefSelection.ParagraphFormat.OutlineLevel
                    Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1, Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2
                        ' Breaks are inserted only before level 1 and 2 headings; the other levels
                        ' still consume a pass.
                        hrefSelection.InsertBreak(Microsoft.Office.Interop.Word.WdBreakType.wdSectionBreakContinuous)
                        intNewPage += 1
                End Select

                intSectionNotEmpty += 1

            Next
        Else
            'Force section breaks to separate this file into x equal parts.

            Dim intP As Int32 = BookPages.WordDocument.Paragraphs.Count
            intCutParagraphs = CInt(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("CutParagraphs"))

            ' Integer part of paragraphs divided by CutParagraphs. For example, 450 paragraphs
            ' with a value of 200 give 2 forced breaks.
            intPara = CInt(Int(intP / intCutParagraphs))

            For intBreak = 1 To intPara
                hrefSelection.GoTo(Microsoft.Office.Interop.Word.WdGoToItem.wdGoToLine, Microsoft.Office.Interop.Word.WdGoToDirection.wdGoToNext, intCutParagraphs)

                On Error Resume Next
                hrefSelection.InsertBreak(Microsoft.Office.Interop.Word.WdBreakType.wdSectionBreakContinuous)
            Next
        End If

        intSection = 0
        rcSections = BookPages.WordDocument.Sections
        intS2 = rcSections.Count

        ProgressForm.pgbSub.Minimum = 0
        ProgressForm.pgbSub.Maximum = intS2
        ProgressForm.pgbSub.Step = 1
        ProgressForm.pgbSub.Value = 0

        ' The same rebalancing as in SplitDocument: the heading-step weight is traded for one unit
        ' per section beyond the first.
        BookPages.DataStepWeight = BookPages.DataStepWeight - intPara + intSectionNotEmpty + (intS2 - 1)

        For Each docFragment As RangeContainerInterop.IRangeContainer In rcSections
            ' Empty and single-character sections are skipped without consuming a file number.
            If docFragment.Range.Text = "" Then
            ElseIf Len(docFragment.Range.Text) = 1 Then
            Else
                BookPages.ReportStepProgress(worker, True, String.Format(UiLocalizer.Resources.GetString("PromptMSplitFile", UiLocalizer.UiCulture) & "{0}/{1}", CStr(intSection + 1), intS2))
                ReDim Preserve arrOrigSubDocRanges(intSection)
                arrOrigSubDocRanges(intSection) = docFragment.Range

                strText = CStr(ExtractPlainText(docFragment.Range.Paragraphs(1), BookPages.WordDocument))
                strTag1 = ""
                Select Case docFragment.Range.Paragraphs(1).OutlineLevel
                    Case 1
                        strTag1 = "h1"
                    Case 2
                        strTag1 = "h2"
                    Case 3
                        strTag1 = "h3"
                    Case 4
                        strTag1 = "h4"
                    Case 5
                        strTag1 = "h5"
                    Case 6
                        strTag1 = "h6"
                    Case 7
                        strTag1 = "h7"
                    Case 8
                        strTag1 = "h8"
                    Case 9
                        strTag1 = "h9"
                End Select
                ' The first saved section is always tagged h2, and so is any section whose first
                ' paragraph is not a heading.
                If intSection = 0 Or strTag1 = "" Then
                    strTag1 = "h2"
                End If

                currentHeading = New Ebook.Navigation.NavPoint
                currentHeading = BookPages.CreateSection(intSection + 1, strText, strTag1)
                If FileEncodings.ContainsToken(currentHeading.Identifier, UiLocalizer.Resources.GetString("strHeadingBriefs", UiLocalizer.UiCulture)) Then
                    BookPages.BookInfo.Publisher = arrOrigSubDocRanges(intSection).Text
                End If
                ' Notes text only fills Publisher while no brief section has set it.
                If BookPages.BookInfo.Publisher = "" And FileEncodings.ContainsToken(currentHeading.Identifier, UiLocalizer.Resources.GetString("strHeadingNotes", UiLocalizer.UiCulture)) Then
                    BookPages.BookInfo.Publisher = arrOrigSubDocRanges(intSection).Text
                End If

                docFragment.Range.Copy()
                objNewDoc = BookPages.WordApp.Documents.Add()
                objNewDoc.Content.Paste()

                With objNewDoc
                    With .Range.Find
                        ' Removes the pasted section break so the saved document holds just this
                        ' section's content.
                        .Execute("^b", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
                    End With

                    .SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".doc")
                    If BookPages.CurrentItem.Href = "copyright" Then
                        .SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".txt", Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatText, , , , , , , , , , 65001, , False)
                    End If

                    .Close()
                End With
                objNewDoc = Nothing

                intSection += 1
            End If
        Next

        ' Returns the index of the last saved section, or -1 when none was saved.
        Return intSection - 1
    End Function

    ''' <summary>
    ''' Returns the number of lines in a table of contents built from heading levels 1 to 9. The
    ''' table is inserted at the start of the document and deleted again afterwards.
    ''' </summary>
    Function CountTocEntries() As Int32

        Dim arrParas() As String
        Dim arrCountParas As Int32
        Dim varParaRange As RangeInterop.IRange
        Dim rangTdC As RangeInterop.IRange = BookPages.WordDocument.Range(0, 0)

        ' The table is inserted at position 0 of the document, which makes it the first table of
        ' contents and the one read back as TablesOfContents(1).
        BookPages.WordDocument.TablesOfContents.Add(rangTdC, True, 1, 9, False, , , , "")
        varParaRange = BookPages.WordDocument.TablesOfContents(1).Range
        ' Trailing carriage returns are trimmed before the split, so no empty element follows a
        ' final carriage return and "A\rB\r" counts as 2.
        arrParas = varParaRange.Text.TrimEnd(CChar(vbCr)).Split(CChar(vbCr))
        arrCountParas = arrParas.Count
        ' Deleting the range removes the temporary table of contents, so the count leaves no
        ' visible change behind. This must happen before the split loops move through the
        ' headings.
        varParaRange.Delete()
        CountTocEntries = arrCountParas
    End Function

    ''' <summary>
    ''' Keeps nested numbering counters on BookPages: the counter for the heading's level goes up by
    ''' one and every deeper level's counter is reset to 0. For example, headings at levels 1, 2, 2,
    ''' 3 raise NcxPart1 by one and leave CutFileCount at 2 and DataFileCount at 1. Shallower
    ''' counters are never touched.
    ''' </summary>
    Sub UpdateHeadingCounters(ByVal heading As Paragraphs.IParagraph)

        ' A paragraph whose outline level is not 1 to 9, such as body text, matches no case and
        ' changes no counter.
        Select Case heading.OutlineLevel

            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1
                BookPages.NcxPart1 = BookPages.NcxPart1 + 1
                BookPages.CutFileCount = 0
                BookPages.DataFileCount = 0
                BookPages.HtmlFileCount = 0
                BookPages.CabFileCount = 0
                BookPages.ImageCount = 0
                BookPages.ErrorCount = 0
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0

            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2
                BookPages.CutFileCount = BookPages.CutFileCount + 1
                BookPages.DataFileCount = 0
                BookPages.HtmlFileCount = 0
                BookPages.CabFileCount = 0
                BookPages.ImageCount = 0
                BookPages.ErrorCount = 0
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0

            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel3
                BookPages.DataFileCount = BookPages.DataFileCount + 1
                BookPages.HtmlFileCount = 0
                BookPages.CabFileCount = 0
                BookPages.ImageCount = 0
                BookPages.ErrorCount = 0
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0

            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel4
                BookPages.HtmlFileCount = BookPages.HtmlFileCount + 1
                BookPages.CabFileCount = 0
                BookPages.ImageCount = 0
                BookPages.ErrorCount = 0
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0
            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel5
                BookPages.CabFileCount = BookPages.CabFileCount + 1
                BookPages.ImageCount = 0
                BookPages.ErrorCount = 0
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0
            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel6
                BookPages.ImageCount = BookPages.ImageCount + 1
                BookPages.ErrorCount = 0
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0
            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel7
                BookPages.ErrorCount = BookPages.ErrorCount + 1
                BookPages.NcxPart8 = 0
                BookPages.NcxPart9 = 0
            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel8
                BookPages.NcxPart8 = BookPages.NcxPart8 + 1
                BookPages.NcxPart9 = 0
            Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel9
                ' Level 9 is the deepest level, so it resets nothing.
                BookPages.NcxPart9 = BookPages.NcxPart9 + 1
        End Select

    End Sub


End Module
End Namespace
