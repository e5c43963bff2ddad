Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports EpubExport
Imports Localization

Namespace HtmlExport
Partial Module DocumentExporter


    ''' <summary>
    ''' Returns True only after every packaging step has run. It returns False without a message
    ''' only when an exception is raised while the worker has a cancellation pending. It returns
    ''' False after a message, releasing Word and closing the progress form, when the source file is
    ''' missing or cannot be copied, or on any other exception. A ContentFileCount of -1 also
    ''' returns False, without a message.
    ''' </summary>
    Public Function ExportDocument(ByVal worker As BackgroundWorker) As Boolean

        Dim wda As Interop.WordDocument
        Dim datafile As String

        Try
            BookPages.WordApp = New Microsoft.Office.Interop.Word.Application
            If BookPages.WordApp Is Nothing Then

                MsgBox(BookPages.GeneratorName + UiLocalizer.Resources.GetString("PromptWordVer", UiLocalizer.UiCulture))
                Return False
            End If

            ' Both are placeholders: WordDocument is replaced by the opened temp copy, and
            ' ActiveDocument by each chapter file in turn.
            BookPages.WordDocument = New Interop.WordDocument
            BookPages.ActiveDocument = New Interop.WordDocument

            With ProgressForm.pgbSub
                .Minimum = 0
                .Maximum = 5
                .Step = 1
                .Value = 0
            End With
            ProgressForm.lblCut.BackColor = Color.Transparent
            ProgressForm.lblData.BackColor = Color.Transparent
            ProgressForm.lblHTML.BackColor = Color.Transparent
            ProgressForm.lblCab.BackColor = Color.Transparent
            ProgressForm.lblOK.BackColor = Color.Transparent
            ProgressForm.lblInfo.BackColor = Control.DefaultBackColor
            ProgressForm.lblInfo.TextAlign = ContentAlignment.TopLeft
            ProgressForm.lblInfo.Height = 68
            BookPages.CompletedSteps = 0
            ' CabStepWeight is set again to the chapter count once the chapter list is known.
            BookPages.CutStepWeight = 7
            BookPages.DataStepWeight = 0
            BookPages.HtmlStepWeight = 2
            BookPages.CabStepWeight = 0
            BookPages.OkStepWeight = 11

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreIni", UiLocalizer.UiCulture))
            BookPages.InitializeExportFolders()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreReaddata", UiLocalizer.UiCulture))
            BookPages.LoadMetadataFromRow(BookPages.CurrentRowIndex)

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreOpensource", UiLocalizer.UiCulture))

            If BookPages.WordApp Is Nothing Then
                BookPages.WordApp = New Microsoft.Office.Interop.Word.Application
            End If
            BookPages.WordApp.Visible = False
            BookPages.WordApp.ScreenUpdating = False

            ' The source is copied into the temp directory and only the copy is opened, so the
            ' Find/Replace passes below edit the copy and leave the source file as it was.
            datafile = BookPages.TempDirectory + "\" + BookPages.SourceFileName

            If FileIO.FileSystem.FileExists(BookPages.SourceFilePath) Then
                Try
                    FileCopy(BookPages.SourceFilePath, datafile)
                Catch ex As Exception
                    MsgBox(UiLocalizer.Resources.GetString("PromptWordErrer", UiLocalizer.UiCulture))

                    ' Every early exit releases Word and closes the progress form before returning
                    ' False.
                    ReleaseWordObjects()
                    ProgressForm.Close()
                    Return False
                End Try
            Else
                MsgBox(UiLocalizer.Resources.GetString("PromptFileNotFound") & vbCrLf & BookPages.SourceFilePath)
                ReleaseWordObjects()
                ProgressForm.Close()
                Return False
            End If

            BookPages.WordDocument = BookPages.WordApp.Documents.Open(datafile)

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreCheckheadings", UiLocalizer.UiCulture))
            ' A paragraph whose text has length 1 holds only its mark, so an empty first paragraph
            ' is filled with the default title.
            Dim par1 = BookPages.WordDocument.Paragraphs(1)

            If Len(par1.Range.Text) = 1 Then par1.Range.Text = BookPages.DefaultTitle
            ' A body-text title is raised to level 2 and flagged in TitleRaised.
            ' HasChapterHeadings then ignores that paragraph when it looks for real level-1 or
            ' level-2 headings.
            TitleRaised = par1.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText
            If TitleRaised Then par1.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2
            par1 = Nothing
            HasChapterHeadings()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreCleanSeprators", UiLocalizer.UiCulture))
            ' Order matters here. Entities are escaped before any tags are inserted, so the "<br
            ' />", list, div and table tags added later are not turned into &lt; and &gt; when
            ' HtmlStyle is 0.
            ReplaceFormattingMarks(BookPages.WordDocument.Range())
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreEscape", UiLocalizer.UiCulture))
            ReplaceEntities(BookPages.WordDocument.Range())
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreSoftReturn", UiLocalizer.UiCulture))
            ReplaceLineBreaks(BookPages.WordDocument.Range())
            ' Hyperlink, list and text-box markup run only when the version string starts with
            ' "3.0". Table handling runs for every version, and WrapTableMarkup itself decides
            ' whether tables get tags.
            If Left(My.Application.Info.Version.ToString(), 3) = "3.0" Then
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreHyperLinks", UiLocalizer.UiCulture))
                ResetHyperlinks(worker)
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreList", UiLocalizer.UiCulture))
                WrapListMarkup(BookPages.WordDocument.Range(), worker)
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreTextBox", UiLocalizer.UiCulture))
                WrapTextBoxesInDivs(worker)
            End If
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreTable", UiLocalizer.UiCulture))
            WrapTableMarkup(BookPages.WordDocument.Range())

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreObjects", UiLocalizer.UiCulture))
            If BookPages.ContentFileCount = -1 Then
                ReleaseWordObjects()

                ProgressForm.Close()
                Return False
            End If
            ' Each stage rescales the sub progress bar to its own step count; the chapter stage
            ' uses the chapter count plus one.
            ProgressForm.lblData.BackColor = System.Drawing.Color.Green
            With ProgressForm.pgbSub
                .Minimum = 0
                .Maximum = 2
                .Step = 1
            End With
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMGetBookinfo", UiLocalizer.UiCulture))
            BookPages.LoadBookMetadata()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMGetPicinfo", UiLocalizer.UiCulture))
            ProgressForm.lblHTML.BackColor = System.Drawing.Color.Green
            With ProgressForm.pgbSub
                .Minimum = 0
                .Maximum = BookPages.ChapterItems.Count + 1
                .Step = 1
            End With
            Dim fnno As Integer
            BookPages.CabStepWeight = BookPages.ChapterItems.Count
            BookPages.WordApp.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMinimize
            BookPages.WordApp.ScreenUpdating = False
            BookPages.WordApp.Visible = False

            ' Each navigation point has its own chapter file, TempDirectory\Href.doc. It is opened
            ' with Visible set to False (the twelfth Open argument), processed, saved as XHTML and
            ' closed before the next one.
            For Each tagstg As Ebook.Navigation.NavPoint In BookPages.ChapterItems

                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-{2}", tagstg.Order, CStr(BookPages.ChapterItems.Count), tagstg.Identifier))

                BookPages.WordApp.WindowState = Microsoft.Office.Interop.Word.WdWindowState.wdWindowStateMinimize
                BookPages.ActiveDocument = BookPages.WordApp.Documents.Open(BookPages.TempDirectory + "\" + tagstg.Href + ".doc", , , , , , , , , , , False)

                fnno = 0
                For Each pari As Paragraphs.IParagraph In BookPages.ActiveDocument.Paragraphs
                    fnno = fnno + 1
                    BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-" + UiLocalizer.Resources.GetString("PromptMTagPara", UiLocalizer.UiCulture) + "{2}/{3}-{4}", tagstg.Order, CStr(BookPages.ChapterItems.Count), CStr(fnno), CStr(BookPages.ActiveDocument.Paragraphs.Count), tagstg.Identifier))


                    ' Only paragraphs in the main text story are converted; other story types are
                    ' left alone.
                    If pari.Range.StoryType = Microsoft.Office.Interop.Word.WdStoryType.wdMainTextStory Then
                        ' An empty paragraph (mark only) becomes a "<br />" line, so blank lines
                        ' survive as breaks once the text is read out.
                        If Len(pari.Range.Text) = 1 Then
                            Dim strg1 As String = "<br />"
                            Dim strg2 As String = ""
                            pari.Range.InsertBefore(strg1)
                            BookPages.ActiveDocument.Range(pari.Range.Start, pari.Range.End - 1).InsertAfter(strg2)
                        Else
                            ' A paragraph whose trimmed text starts with "<" is treated as markup
                            ' already inserted and skipped whole, FormatParagraph2 included. A
                            ' link is the exception: a paragraph starting "<table>" or "<li>" is
                            ' skipped, one starting "<a href" is still formatted.
                            If Left(pari.Range.Text.Trim(), 1) = "<" AndAlso Left(pari.Range.Text.Trim(), 2) <> "<a" Then Continue For
                            ' Heading counters are updated before the TOC entry is added for the
                            ' same paragraph.
                            If pari.OutlineLevel <> Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText AndAlso pari.Range.Text <> "" Then
                                Call UpdateHeadingCounters(pari)
                                Call AddTocEntry(pari, tagstg)
                            End If
                            Call FormatParagraph2(pari)
                        End If
                    End If

                Next
                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-" + UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) + "-{2}", tagstg.Order, CStr(BookPages.ChapterItems.Count), tagstg.Identifier))
                ' Footnotes and images are handled after the paragraph pass, on the same open
                ' chapter document.
                BuildFootnoteAnnotations(worker, CStr(tagstg.Order), tagstg.Identifier)
                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-" + UiLocalizer.Resources.GetString("PromptMTagPic", UiLocalizer.UiCulture) + "-{2}", tagstg.Order, CStr(BookPages.ChapterItems.Count), tagstg.Identifier))
                WrapImagesInHtml(worker)
                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-" + UiLocalizer.Resources.GetString("PromptMTagSave", UiLocalizer.UiCulture) + "-{2}", tagstg.Order, CStr(BookPages.ChapterItems.Count), tagstg.Identifier))
                wda = BookPages.ActiveDocument
                Dim tit As String, strs As String
                ' The page is built as header, head with the chapter identifier as title and a
                ' link to StylesheetFolder/StylesheetName, then the opening body tag. The
                ' document's plain text follows, then the footer. Only text is read, so all HTML
                ' must already be present as literal characters.
                strs = BookPages.GetXhtmlHeader() + vbCrLf + "<head>" + vbCrLf + "  <title>" & tagstg.Identifier & "</title>" + vbCrLf + "  <link href=""" & BookPages.StylesheetFolder + "/" + BookPages.StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf + "</head>" + vbCrLf + vbCrLf + "<body>" + vbCrLf
                Try
                    ' If reading the content throws, the chapter is still written, with an empty
                    ' body.
                    tit = wda.Content.Text
                Catch ex As Exception
                    tit = ""
                End Try
                tit = strs & tit + BookPages.GetXhtmlFooter()
                ' The file takes its name from the navigation point's Label and goes into
                ' OutputFolder3.
                BookPages.WriteTextFile(tagstg.Label, BookPages.OutputFolder3, tit)
                wda.Close()
                wda = Nothing

            Next

            ' Packaging starts only after every chapter has been written and closed.
            BookPages.BuildSpecialNavEntries()
            ProgressForm.lblCab.BackColor = System.Drawing.Color.Green
            With ProgressForm.pgbSub
                .Minimum = 0
                .Maximum = 10
                .Step = 1
            End With

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageCover", UiLocalizer.UiCulture))

            BookPages.WriteCoverPage()
            ' The cover always ends up as Images\cover.jpg, either copied from CoverImagePath or,
            ' when that file is absent, saved from the book table.
            If FileIO.FileSystem.FileExists(BookPages.CoverImagePath) Then
                FileCopy(BookPages.CoverImagePath, BookPages.ImagesDirectory + "\cover.jpg")
            Else
                BookPages.SaveCoverFromTable((BookPages.ImagesDirectory + "\cover.jpg"))
            End If
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageTitle", UiLocalizer.UiCulture))

            BookPages.WriteTitlePageXhtml()

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageContents", UiLocalizer.UiCulture))

            BookPages.RunExport()

            ' The about page is copied only when AddCopyright is set; every other packaging step
            ' always runs.
            If BookPages.AddCopyright Then
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageAbout", UiLocalizer.UiCulture))

                BookPages.CopyAboutPage()
            End If
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageHowtoread", UiLocalizer.UiCulture))

            BookPages.CopyHowToReadPage()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageBackcover", UiLocalizer.UiCulture))

            BookPages.WriteBackcover()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageToc", UiLocalizer.UiCulture))

            BookPages.WriteNcx()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageOpf", UiLocalizer.UiCulture))
            BookPages.ExportByFormat()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageMimetype", UiLocalizer.UiCulture))
            BookPages.WriteMimetype()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageContainer", UiLocalizer.UiCulture))

            BookPages.WriteContainerXml()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackagePack", UiLocalizer.UiCulture))

            ' Runs last, after the mimetype and container files are written.
            BookPages.BuildEpubZipProcess()

            ProgressForm.lblOK.BackColor = System.Drawing.Color.Green

            ' Only this success path calls ResetState and DeleteTempDirectory; the failure paths
            ' release Word but do neither.
            ReleaseWordObjects()
            BookPages.ResetState()
            BookPages.DeleteTempDirectory()

            Return True

        Catch ex As Exception
            ' A cancelled run returns False silently, without releasing Word or closing the form
            ' here.
            If worker.CancellationPending Then
            Else
                MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) & vbCrLf & ex.Message & vbCrLf & ex.ToString())

                ReleaseWordObjects()
                ProgressForm.Close()

            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' On Error Resume Next lets each step go ahead even if Close or Quit raises, so both
    ''' references are still cleared. Only WordDocument and WordApp are handled here; each chapter
    ''' document is closed inside the export loop.
    ''' </summary>
    Public Sub ReleaseWordObjects()
        On Error Resume Next

        If BookPages.WordDocument IsNot Nothing Then
            BookPages.WordDocument.Close()
            BookPages.WordDocument = Nothing
        End If


        If BookPages.WordApp IsNot Nothing Then
            BookPages.WordApp.Quit()
            BookPages.WordApp = Nothing
        End If
        ' Collecting and waiting for finalizers twice lets the runtime release COM wrappers that
        ' are no longer referenced. The second pass picks up objects freed by the first pass's
        ' finalizers.
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
    End Sub
    ''' <summary>
    ''' Reads the paragraph without its mark through the range overload, then strips remnants so the
    ''' result is usable as heading text.
    ''' </summary>
    Public Function ExtractPlainText(ByVal par As Paragraphs.IParagraph, ByVal tdoc As Interop.WordDocument) As String
        Dim pos As Integer

        Dim tstr As String
        tstr = ExtractPlainText(tdoc.Range(par.Range.Start, par.Range.End - 1))

        pos = InStrRev(tstr, "^1")

        If pos <> 0 Then tstr = Left(tstr, pos - 1) + Mid(tstr, pos + 1)

        ' InStrRev finds the rightmost match, so only the last CR, the last LF and the last slash
        ' are each removed. For example, "Intro<br />" plus CR loses the CR, then becomes
        ' "Intro<br >", and the tag pattern leaves "Intro".
        pos = InStrRev(tstr, vbCr)
        If pos <> 0 Then tstr = Left(tstr, pos - 1) + Mid(tstr, pos + 1)
        pos = InStrRev(tstr, vbLf)
        If pos <> 0 Then tstr = Left(tstr, pos - 1) + Mid(tstr, pos + 1)
        pos = InStrRev(tstr, "/")
        If pos <> 0 Then tstr = Left(tstr, pos - 1) + Mid(tstr, pos + 1)
        ' The pattern removes any opening or closing tag, such as "<li>" or "</a>", keeping the
        ' text between tags.
        tstr = System.Text.RegularExpressions.Regex.Replace(tstr, "</?[^>]+>", "")

        Return Trim(tstr)
    End Function

End Module
End Namespace
