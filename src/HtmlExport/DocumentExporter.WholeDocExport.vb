' Drives the whole Word-to-EPUB export for one source document on a background worker. Working
' copies of the source are opened in a hidden Word instance, and a series of in-place passes
' rewrites the text with HTML markup. The resulting text is split into content files, book
' metadata and TOC data are gathered, and the package files are written and zipped. Every stage
' reports through BookPages.ReportStepProgress and recolours a label on ProgressForm. Each failure
' path releases Word, closes the progress form and returns False.
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Localization
Imports EpubExport
Imports Paragraphs
Imports RangeInterop

Namespace HtmlExport
Partial Module DocumentExporter
    ''' <summary>
    ''' Returns True only after the EPUB has been packed and the temp directory removed. A cancelled
    ''' copy, a missing source file, a failed split or an exception returns False.
    ''' </summary>
    Public Function RunExport(ByVal worker As BackgroundWorker) As Boolean
        Try
            BookPages.WordApp = New Microsoft.Office.Interop.Word.Application()
            If BookPages.WordApp Is Nothing Then
                MsgBox(BookPages.GeneratorName & UiLocalizer.Resources.GetString("PromptWordVer", UiLocalizer.UiCulture), MsgBoxStyle.OkOnly)
                Return False
            End If
            ' WordDocument is replaced at the Documents.Open call below, once the working copy
            ' exists.
            BookPages.WordDocument = New Interop.WordDocument()
            BookPages.ActiveDocument = New Interop.WordDocument()

            ' init  Progress
            ProgressForm.pgbSub.Minimum = 0
            ' The sub progress bar is rescaled at each phase: 5 steps here, 2 for metadata and 10
            ' for packaging.
            ProgressForm.pgbSub.Maximum = 5
            ProgressForm.pgbSub.Step = 1
            ProgressForm.pgbSub.Value = 0

            ProgressForm.lblCut.BackColor = Color.Transparent
            ProgressForm.lblData.BackColor = Color.Transparent
            ProgressForm.lblHTML.BackColor = Color.Transparent
            ProgressForm.lblCab.BackColor = Color.Transparent
            ProgressForm.lblOK.BackColor = Color.Transparent
            ProgressForm.lblInfo.BackColor = Control.DefaultBackColor
            ProgressForm.lblInfo.TextAlign = ContentAlignment.TopLeft
            ProgressForm.lblInfo.Height = 68

            ' Resets the step counter and sets per-phase weights on BookPages for this run. How
            ' the weights are applied is decided inside BookPages.
            BookPages.CompletedSteps = 0
            BookPages.CutStepWeight = 7
            BookPages.DataStepWeight = 0
            BookPages.HtmlStepWeight = 2
            BookPages.CabStepWeight = 0
            BookPages.OkStepWeight = 11

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreIni", UiLocalizer.UiCulture))
            BookPages.InitializeExportFolders()
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreReaddata", UiLocalizer.UiCulture))
            BookPages.LoadMetadataFromRow(BookPages.CurrentRowIndex)

            ' 2    Open  Document
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreOpensource", UiLocalizer.UiCulture))
            ' Word is recreated if it was released between the first creation and this point.
            If BookPages.WordApp Is Nothing Then
                BookPages.WordApp = New Microsoft.Office.Interop.Word.Application()
            Else
            End If
            ' Word stays hidden with screen updating off, so the many range edits below are not
            ' redrawn.
            BookPages.WordApp.Visible = False
            BookPages.WordApp.ScreenUpdating = False
            Dim pat2 As String = BookPages.TempDirectory & "\" & BookPages.SourceFileName
            ' Replace swaps every dot in the name, not only the extension. "book.docx" becomes
            ' "bookpic.docx", and "a.b.docx" becomes "apic.bpic.docx".
            Dim pat3 As String = BookPages.TempDirectory & "\" & BookPages.SourceFileName.Replace(".", "pic.")
            ' Both copies are made before Word opens anything. Either failure path releases Word
            ' and closes the progress form before returning.
            If (FileExists(BookPages.SourceFilePath)) Then
                Try
                    FileCopy(BookPages.SourceFilePath, pat2)
                    FileCopy(BookPages.SourceFilePath, pat3)
                Catch ex As Exception
                    MsgBox(UiLocalizer.Resources.GetString("PromptWordErrer", UiLocalizer.UiCulture))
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

            BookPages.WordDocument = BookPages.WordApp.Documents.Open(pat2, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)

            ' The second copy is opened as a separate document. Whatever ExtractDocumentFiles does
            ' to it leaves the document that the text passes edit unchanged.
            Dim pDocPic As Interop.WordDocument
            pDocPic = BookPages.WordApp.Documents.Open(pat3, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)

            ''=======================     FindPic
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMGetPicinfo", UiLocalizer.UiCulture))
            ExtractDocumentFiles(pDocPic, worker)

            ' 3    Check  Head
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreCheckheadings", UiLocalizer.UiCulture))
            ' A first paragraph holding only its paragraph mark has a text length of 1 and is
            ' filled with the default title. A first paragraph at body-text level is raised to
            ' outline level 2, and TitleRaised records that this happened.
            With BookPages.WordDocument.Paragraphs(1)
                If Len(.Range.Text) = 1 Then .Range.Text = BookPages.DefaultTitle
                'check level
                TitleRaised = .OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText
                If TitleRaised Then .OutlineLevel = 2
            End With

            ' 4    Clean  Seprators
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreCleanSeprators", UiLocalizer.UiCulture))
            ' These whole-document passes run before the paragraph loop below. That loop treats a
            ' leading "<" as markup already inserted, so the passes must finish first.
            ReplaceFormattingMarks(BookPages.WordDocument.Range(System.Reflection.Missing.Value, System.Reflection.Missing.Value))

            ' 5    Escape   Document
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreEscape", UiLocalizer.UiCulture))
            ReplaceEntities(BookPages.WordDocument.Range(System.Reflection.Missing.Value, System.Reflection.Missing.Value))

            ' 6    Change   SoftReturn
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreSoftReturn", UiLocalizer.UiCulture))
            ReplaceLineBreaks(BookPages.WordDocument.Range(System.Reflection.Missing.Value, System.Reflection.Missing.Value))

            ' 7    Change   HyperLinks
            If Left(My.Application.Info.Version.ToString, 3) = "3.0" Then
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreHyperLinks", UiLocalizer.UiCulture))
                ResetHyperlinks(worker)
                ' 3.1 增加  List的处理
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreList", UiLocalizer.UiCulture))
                WrapListMarkup(BookPages.WordDocument.Range(System.Reflection.Missing.Value, System.Reflection.Missing.Value), worker)
                BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreTextBox", UiLocalizer.UiCulture))
                WrapTextBoxesInDivs(worker)
            End If

            ' 4    Change  Table
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreTable", UiLocalizer.UiCulture))
            ' Tables are wrapped on every version, after the optional list and text-box passes.
            WrapTableMarkup(BookPages.WordDocument.Range(System.Reflection.Missing.Value, System.Reflection.Missing.Value))

            ' 9    Change   Objects
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPreObjects", UiLocalizer.UiCulture))

            Dim isSingleFile As Boolean

            BookPages.ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMPreCheckheadings", UiLocalizer.UiCulture))
            ' HasChapterHeadings decides whether the user must confirm. On False, the user sees an
            ' OK/Cancel warning, and Cancel aborts with the same cleanup as the other failure
            ' paths.
            isSingleFile = HasChapterHeadings()
            If Not isSingleFile Then
                Dim style As MsgBoxStyle ' 设置MsgBox的按钮。
                style = MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel
                Dim prompt As String = UiLocalizer.Resources.GetString("PromptSplitFileWord", UiLocalizer.UiCulture)
                Dim result As MsgBoxResult = MsgBox(prompt, style, BookPages.GeneratorName)
                If result = MsgBoxResult.Cancel Then
                    ReleaseWordObjects()
                    ProgressForm.Close()
                    Return False
                End If
            End If

            '======================== Split html --chapter,\r\n<br>
            Dim iCountP As Integer = 0
            ' Walks every paragraph and turns body text into HTML. The progress message shows the
            ' running index against the current paragraph count.
            For Each para As IParagraph In BookPages.WordDocument.Paragraphs
                iCountP += 1
                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & "{0}/{1}-" & UiLocalizer.Resources.GetString("PromptMTagPara", UiLocalizer.UiCulture), CStr(iCountP), CStr(BookPages.WordDocument.Paragraphs.Count)))
                ' Only paragraphs in the main text story are changed; paragraphs from other
                ' stories pass through untouched.
                If para.Range.StoryType = Microsoft.Office.Interop.Word.WdStoryType.wdMainTextStory Then
                    ' A length of 1 means the paragraph holds only its mark. The range is shrunk
                    ' by one character so "<br />" goes before the mark, not after it.
                    If Len(para.Range.Text) = 1 Then
                        Dim astrL, astrR As String
                        astrL = "<br />"
                        astrR = ""
                        With para.Range
                            .MoveEnd(1, -1) '取消段落标志
                            .InsertBefore(astrL)
                            .InsertAfter(astrR)
                        End With
                    Else
                        ' Trimmed text that starts with "<" is taken as markup from an earlier
                        ' pass and skipped, unless it starts with "<a". So "<h2>Intro" is skipped,
                        ' while "<a href=...>", "<abbr>" and "Plain text" all go to
                        ' FormatParagraph2.
                        If (Left(para.Range.Text.Trim, 1) <> "<") OrElse (Left(para.Range.Text.Trim, 2) = "<a") Then
                            '普通情况
                        Else
                            'Chapter处理
                            Continue For
                        End If
                        FormatParagraph2(para)
                    End If
                End If

            Next
            BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture)))
            ' Footnotes are converted after the paragraph loop, so the loop has already handled
            ' the body text around them.
            ConvertFootnotesToEpub(worker)
            ' 10

            ''================= Get Picture information

            BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagPic", UiLocalizer.UiCulture)))
            ' Images are wrapped before the split because the split reads the document text once.
            ' Markup added to WordDocument after that read does not reach the content files.
            WrapImagesInHtml(worker)

            ' The whole content text is split into files, and the returned count is kept for later
            ' stages. A value of -1 marks failure and aborts the export.
            BookPages.ContentFileCount = BookPages.SplitContentIntoFiles(BookPages.WordDocument.Content.Text, worker)
            If BookPages.ContentFileCount = -1 Then
                ReleaseWordObjects()
                ProgressForm.Close()
                Return False
            End If

            ProgressForm.lblData.BackColor = Color.Green

            ProgressForm.pgbSub.Minimum = 0
            ProgressForm.pgbSub.Maximum = 2
            ProgressForm.pgbSub.Step = 1

            ' bookInfo part I: Get rough information: title,creator,publisher
            ''================= Get Book information
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMGetBookinfo", UiLocalizer.UiCulture))
            ' Rough metadata is loaded first; ProcessFootnotes then adds detail taken from
            ' footnotes.
            BookPages.LoadBookMetadata()

            ' bookInfo part II: Get Detail information from Footnote:
            BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture)))
            BookPages.ProcessFootnotes(worker)


            '''=================　Get content & toc data ==================''
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMGetTocData", UiLocalizer.UiCulture))
            BookPages.ReportStepProgress(worker, True, "收集信息3：正在收集TOC数据……")
            ' Heading ids are added before the special navigation entries are built. Both run
            ' after the split and before the NCX is written.
            BookPages.AddHeadingIds(worker)
            BookPages.BuildSpecialNavEntries()

            '&&&&&&&& Package  Part  ++++++++++++++++++++++++
            ProgressForm.lblCab.BackColor = Color.Green
            ProgressForm.pgbSub.Minimum = 0
            ProgressForm.pgbSub.Maximum = 10
            ProgressForm.pgbSub.Step = 1
            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageCover", UiLocalizer.UiCulture))
            BookPages.WriteCoverPage()
            ' Either branch produces ImagesDirectory\cover.jpg. A cover file is copied when it
            ' exists; otherwise SaveCoverFromTable writes the image to that path.
            If FileExists(BookPages.CoverImagePath) Then
                FileCopy(BookPages.CoverImagePath, BookPages.ImagesDirectory & "\cover.jpg")
            Else
                BookPages.SaveCoverFromTable(BookPages.ImagesDirectory & "\cover.jpg")
            End If

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageTitle", UiLocalizer.UiCulture))
            BookPages.WriteTitlePageXhtml()

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageContents", UiLocalizer.UiCulture))
            BookPages.RunExport()

            ' The about page is added only when AddCopyright is set; the how-to-read page and back
            ' cover are always written.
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
            ' The mimetype and container.xml are written after the OPF step, and zipping runs
            ' last, once all package files exist.
            BookPages.WriteMimetype()

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackageContainer", UiLocalizer.UiCulture))
            BookPages.WriteContainerXml()

            BookPages.ReportStepProgress(worker, True, UiLocalizer.Resources.GetString("PromptMPackagePack", UiLocalizer.UiCulture))
            BookPages.BuildEpubZipProcess()

            ProgressForm.lblOK.BackColor = Color.Green
            ' Word is released before the temp directory is deleted, because both working copies
            ' Word opened live in that directory.
            ReleaseWordObjects()

            '======================== 回收部分资源

            BookPages.ResetState()
            BookPages.DeleteTempDirectory()

            Return True

        Catch ex As Exception
            ' When the worker has a pending cancellation, the exception is treated as part of
            ' cancelling. No message is shown, and Word objects and the progress form are not
            ' touched here. Otherwise the full exception text is shown before cleanup.
            If worker.CancellationPending Then
            Else
                MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) & vbCrLf & ex.Message & vbCrLf & ex.ToString)
                ReleaseWordObjects()
                ProgressForm.Close()
            End If

            Return False
        End Try
    End Function
End Module
End Namespace
