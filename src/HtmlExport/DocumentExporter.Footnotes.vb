' Turns the active Word document's footnotes into HTML-style text so the document can be exported
' as an annotated page. Each method first collects the note texts into one annotation block headed
' by a note title. It then overwrites each footnote reference mark with a red superscript anchor.
' Note number n links the anchor id "ftnref_n" to the note paragraph id "ftn_n" in both
' directions, so the two passes must number the footnotes in the same order. The methods differ in
' where the block goes, in how the note text is carried, and in whether an edition limit applies.
Imports System.ComponentModel
Imports EpubExport
Imports Localization
Imports ReferenceItems
Imports RangeInterop

Namespace HtmlExport
    Partial Module DocumentExporter

        ''' <summary>
        ''' Reports progress through the given worker while it builds the text. The action and note
        ''' strings appear only in the progress message.
        ''' </summary>
        Public Sub BuildFootnoteAnnotations(ByVal biz As BackgroundWorker, ByVal action As String, ByVal note As String)

            ' Unregistered editions change nothing. The reference pass below stops on this mode
            ' too.
            If BookPages.Edition.Mode = BookPages.CssItem.Unregistered Then Exit Sub
            If BookPages.ActiveDocument.Footnotes.Count = 0 Then Exit Sub
            Dim footnoteCount As Integer = BookPages.ActiveDocument.Footnotes.Count
            Dim htmlText As String = ""

            BookPages.WordApp.ScreenUpdating = False
            BookPages.WordApp.Visible = False

            ' The counter runs from 1, matching Word's 1-based Footnotes collection, so
            ' Footnotes(i) is the same note as the loop item.
            Dim i As Integer = 0
            For Each oftn As IReferenceRange In BookPages.ActiveDocument.Footnotes
                i += 1
                Dim ftn As IReferenceRange = BookPages.ActiveDocument.Footnotes(i)
                ' For the third footnote this adds a paragraph whose link has id "ftn_3" and href
                ' "#ftnref_3", followed by the note text.
                htmlText = htmlText & "<p>　　<a epub:type=""footnote"" href = ""#ftnref_" & i & """ id = ""ftn_" & i & """>[" & i & "]</a>　" & ftn.Range.Text & "</p>" & vbCrLf

                ' The message shows action/chapter count, then footnote index/total, then the note
                ' argument.
                BookPages.ReportStepProgress(biz, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & "{0}/{1}-" & UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) & "{2}/{3} - {4}", action, CStr(BookPages.ChapterItems.Count), ftn.Index, footnoteCount, note))
            Next

            htmlText = "<Div class = ""annotation"">" & vbCrLf & "<p class = ""annotationtitle"">　　" & UiLocalizer.Resources.GetString("strFootnotes", UiLocalizer.UiCulture) & "</p>" & vbCrLf & htmlText & "</Div>"
            With BookPages.ActiveDocument
                ' Range() with no arguments spans the whole document, so the block is appended at
                ' its end.
                Dim rng As IRange = .Range()
                rng.InsertAfter(htmlText)
                rng.InsertParagraphAfter()
            End With

            Dim j As Integer = 1
            Dim aftr As IReferenceRange
            Dim rRange As IRange
            For Each oftn As IReferenceRange In BookPages.ActiveDocument.Footnotes
                ' ProcessedCount is not reset in this method, so the limits apply to a running
                ' total. For example, a Trial run starting at 18 reaches 21 on the third note and
                ' exits. Notes from the third on keep their original marks, although the block
                ' already lists them all.
                ProcessedCount += 1
                Select Case BookPages.Edition.Mode
                    Case BookPages.CssItem.Unregistered
                        Exit For
                    Case BookPages.CssItem.Trial
                        If ProcessedCount > 20 Then Exit For
                    Case BookPages.CssItem.Basic
                        If ProcessedCount > 200 Then Exit For
                    Case BookPages.CssItem.Standard
                    Case BookPages.CssItem.Full
                End Select
                aftr = oftn
                ' Only the reference mark in the body is replaced here. The note text was already
                ' copied into the block.
                rRange = BookPages.ActiveDocument.Range(aftr.Reference.Start, aftr.Reference.End)
                Dim mdn = rRange
                '设置脚注的格式
                With mdn
                    .Text = "<a epub:type=""noteref"" href = ""#ftn_" & j & """ id = ""ftnref_" & j & """><sup>[" & j & "]</sup></a>"
                    .Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdRed
                End With
                j += 1
            Next
            ' Leaves Word hidden and does not restore ScreenUpdating.
            BookPages.WordApp.Visible = False
        End Sub


        ''' <summary>
        ''' Uses a plain link without epub:type and a fixed title. The block goes where the
        ''' selection ends after walking the footnotes.
        ''' </summary>
        Public Sub ConvertFootnotesToEndnotes()
            If BookPages.ActiveDocument.Footnotes.Count = 0 Then Exit Sub

            Dim htmlText As String
            htmlText = ""

            BookPages.WordApp.Visible = False

            Dim i As Integer
            ' Selection is reached through late binding on the document object.
            With CObj(BookPages.ActiveDocument).Selection
                .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseStart)
                For i = 1 To BookPages.ActiveDocument.Footnotes.Count
                    ' Each jump moves the selection to the next footnote reference. After the last
                    ' jump, the selection sits at the final reference.
                    .GoToNext(Microsoft.Office.Interop.Word.WdGoToItem.wdGoToFootnote)

                    htmlText = htmlText & "<p>　　<a href = ""#ftnref_" & i & """ id = ""ftn_" & i & """>[" & i & "]</a>　" & BookPages.ActiveDocument.Footnotes(i).Range.Text & "</p>" & vbCrLf
                Next
                htmlText = "<Div class = ""annotation"">" & vbCrLf & "<p class = ""annotationtitle"">　　【注释】</p>" & vbCrLf & htmlText & "</Div>"

                .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                ' Inserts the block just after the last footnote reference, not at the document
                ' end.
                .InsertAfter(htmlText)
                .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            End With

            ' Numbering restarts at 1 so these anchors match the ids written into the block.
            i = 1
            Dim aftr As IReferenceRange
            Dim rRange As IRange
            For Each ftm As IReferenceRange In BookPages.ActiveDocument.Footnotes
                aftr = ftm
                rRange = BookPages.ActiveDocument.Range(aftr.Reference.Start, aftr.Reference.End)
                Dim mdn = rRange
                mdn.Text = "<a href = ""#ftn_" & i & """ id = ""ftnref_" & i & """><sup>[" & i & "]</sup></a>"
                mdn.Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdRed
                i += 1
            Next
            BookPages.WordApp.Visible = True
        End Sub

        ''' <summary>
        ''' Builds the block one note at a time at the selection, pasting each note with its
        ''' formatting instead of its plain text.
        ''' </summary>
        Public Sub ReplaceFootnotesWithNotes()
            If BookPages.ActiveDocument.Footnotes.Count = 0 Then Exit Sub

            Dim headerText As String = "<Div class = ""annotation"">" & vbCrLf & "<p class = ""annotationtitle"">　　【注释】</p>" & vbCrLf
            Dim footerText As String = "</Div>" & vbCrLf
            Dim paragraphEnd As String = "</p>" & vbCrLf
            Dim noteStart As String

            BookPages.WordApp.Visible = False

            Dim i As Integer = 1
            Dim aftr As IReferenceRange
            Dim rRange As IRange
            ' The header goes in only on the first note. The footer goes in only after the loop,
            ' so an empty collection has already exited above.
            For Each ftm As IReferenceRange In BookPages.ActiveDocument.Footnotes
                aftr = ftm
                rRange = BookPages.ActiveDocument.Range(aftr.Reference.Start, aftr.Reference.End)
                ' The copy goes through the system clipboard and replaces whatever it held. The
                ' note text is pasted into the annotation block below.
                aftr.Range.Copy()
                Dim mdn = rRange
                ' The note is copied before its reference mark is overwritten here, so the
                ' clipboard holds the note text.
                mdn.Text = "<a href = ""#ftn_" & i & """ id = ""ftnref_" & i & """><sup>[" & i & "]</sup></a>"
                mdn.Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdRed

                noteStart = "<p>　　<a href = ""#ftnref_" & i & """ id = ""ftn_" & i & """>[" & i & "]</a>　"

                With CObj(BookPages.ActiveDocument).Selection
                    .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                    If i = 1 Then
                        .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                        .InsertParagraphBefore()
                        .InsertAfter(headerText)
                    End If
                    .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                    ' The note paragraph opens with the back link, and the pasted note and closing
                    ' tag follow it in that order.
                    .InsertBefore(noteStart)
                    .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                    .Paste()
                    .InsertAfter(paragraphEnd)
                End With

                i += 1
            Next

            ' Closes the annotation block after the last pasted note and makes Word visible again.
            With CObj(BookPages.ActiveDocument).Selection
                .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                .InsertAfter(footerText)
                .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            End With

            BookPages.WordApp.Visible = True
        End Sub

    End Module
End Namespace
