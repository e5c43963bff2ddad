Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports System.ComponentModel
Imports EpubExport
Imports Localization
Imports Paragraphs
Imports RangeInterop
Imports Interop

Namespace HtmlExport
Partial Module DocumentExporter
    Public ProcessedCount As Integer
    Public DataStore As New DataSet
    Public StyleTable As New DataTable
    ''' <summary>
    ''' PACKING DOC
    ''' </summary>
    Function ConvertDocument(ByVal by As ComponentModel.BackgroundWorker) As Boolean
        ' Every stage runs inside this Try, so an exception from any COM call or BookPages step
        ' lands in the single Catch at the end.
        Try
            'Start applicaiton
            Dim WordGUID As New Guid("000209FF-0000-0000-C000-000000000046")
            BookPages.WordApp = CreateObject("Word.Application")
            ' If automation yields no Word object, the user sees the version prompt and the method
            ' returns before the progress form or the temp folders are touched.
            If BookPages.WordApp Is Nothing Then
                MsgBox(BookPages.GeneratorName & UiLocalizer.Resources.GetString("PromptWordVer", UiLocalizer.UiCulture))
                Return False
            End If
            WordGUID = New Guid("00020906-0000-0000-C000-000000000046")
            BookPages.WordDocument = New WordDocument()
            WordGUID = New Guid("00020906-0000-0000-C000-000000000046")
            BookPages.ActiveDocument = New WordDocument()

            '初始化
            ProgressForm.pgbSub.Minimum = 0
            ' The sub progress bar is sized for the preparation steps here, then resized to 2 and
            ' to 10 for the later phases.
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

            BookPages.CompletedSteps = 0
            ' These per-phase weights and the zeroed step counter must be set before the first
            ' ReportStepProgress call below.
            BookPages.CutStepWeight = 7
            BookPages.DataStepWeight = 0
            BookPages.HtmlStepWeight = 2
            BookPages.CabStepWeight = 0
            BookPages.OkStepWeight = 11

            'Setp 0 Preparation
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreIni", UiLocalizer.UiCulture))
            BookPages.InitializeExportFolders()

            'Setp 1 Prepare data
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreReaddata", UiLocalizer.UiCulture))
            BookPages.LoadMetadataFromRow(BookPages.CurrentRowIndex)

            'Setp 2 Open source file
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreOpensource", UiLocalizer.UiCulture))
            If BookPages.WordApp Is Nothing Then
                WordGUID = New Guid("000209FF-0000-0000-C000-000000000046")
                BookPages.WordApp = CType(CreateObject("Word.Application"), Microsoft.Office.Interop.Word.Application)
            End If

            '禁止显示
            BookPages.WordApp.Visible = False
            BookPages.WordApp.ScreenUpdating = False

            ' All editing happens on copies in TempDirectory, so the file at SourceFilePath is
            ' only read.
            Dim clipfile As String = BookPages.TempDirectory & "\" & BookPages.SourceFileName
            ' Every dot in the name gets "pic" in front of it, so "book.docx" becomes
            ' "bookpic.docx" and "my.book.docx" becomes "mypic.bookpic.docx".
            Dim clippicfile As String = BookPages.TempDirectory & "\" & BookPages.SourceFileName.Replace(".", "pic.")

            If FileIO.FileSystem.FileExists(BookPages.SourceFilePath) Then
                ' A failed copy and a missing source take the same exit: show a message, release
                ' Word, close the progress form and return False.
                Try
                    FileCopy(BookPages.SourceFilePath, clipfile)
                    FileCopy(BookPages.SourceFilePath, clippicfile)
                Catch er As Exception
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

            BookPages.WordDocument = BookPages.WordApp.Documents.Open(clipfile)
            ' Picture data is read from this second copy, leaving WordDocument for the text passes
            ' that follow.
            Dim picDoc As WordDocument = BookPages.WordApp.Documents.Open(clippicfile)

            '获取图片信息
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMGetPicinfo", UiLocalizer.UiCulture))
            ExtractDocumentFiles(picDoc, by)

            'Setp 3 First Check the headings
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreCheckheadings", UiLocalizer.UiCulture))

            Dim eerr As IParagraph = BookPages.WordDocument.Paragraphs(1)
            ' A length of 1 means the first paragraph holds only its paragraph mark, so the
            ' default title is written in and the document always opens with text.
            If Len(eerr.Range.Text) = 1 Then
                eerr.Range.Text = BookPages.DefaultTitle & vbCr
            End If
            ' TitleRaised records whether the first paragraph was body text; only in that case is
            ' it promoted to outline level 2, so it can act as a heading.
            TitleRaised = eerr.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText
            If TitleRaised Then
                eerr.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2
            End If
            eerr = Nothing

            'Setp 4 Cleaning the line's spacing and tab char
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreCleanSeprators", UiLocalizer.UiCulture))
            ReplaceFormattingMarks(BookPages.WordDocument.Range())

            'Setp 5 Escape xml char 1
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreEscape", UiLocalizer.UiCulture))
            ' Escaping runs before the list, table, text-box and image passes insert their tags,
            ' so those tags are not escaped in turn.
            ReplaceEntities(BookPages.WordDocument.Range())

            'Setp 6 Soft Return
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreSoftReturn", UiLocalizer.UiCulture))
            ReplaceLineBreaks(BookPages.WordDocument.Range())

            'Setp 7 Reset the hyperlink
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreHyperLinks", UiLocalizer.UiCulture))
            ResetHyperlinks(by)

            'Setp 8 Reset List
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreList", UiLocalizer.UiCulture))
            WrapListMarkup(BookPages.WordDocument.Range(), by)

            'Setp 9 Reset Textbox
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreTextBox", UiLocalizer.UiCulture))
            WrapTextBoxesInDivs(by)

            'Setp 11 Reset Table
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreTable", UiLocalizer.UiCulture))
            WrapTableMarkup(BookPages.WordDocument.Range())

            'Setp 12 Reset Objects
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPreObjects", UiLocalizer.UiCulture))

            'Step 13 Split Word Chapter
            BookPages.ReportStepProgress(by, False, UiLocalizer.Resources.GetString("PromptMPreCheckheadings", UiLocalizer.UiCulture))
            ' With no chapter headings, the user chooses OK to continue anyway or Cancel to abort
            ' with a False result.
            If HasChapterHeadings() = False Then
                Dim msgb As MsgBoxStyle = MsgBoxStyle.OkCancel Or MsgBoxStyle.Question
                Dim cam As String = UiLocalizer.Resources.GetString("PromptSplitFileWord", UiLocalizer.UiCulture)
                Dim ret As MsgBoxResult = MsgBox(cam, msgb, BookPages.GeneratorName)
                If ret = MsgBoxResult.Cancel Then
                    ReleaseWordObjects()
                    ProgressForm.Close()
                    Return False
                End If
            End If
            '14 Prepare Footnotes
            BookPages.ReportStepProgress(by, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture)))
            ' Footnotes and images are converted while the content is still a Word document,
            ' before ExtractHtml flattens it to text.
            ConvertFootnotesToEpub(by)

            '15 Handle with the pic and bookmark
            BookPages.ReportStepProgress(by, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagPic", UiLocalizer.UiCulture)))
            WrapImagesInHtml(by)

            'Setp 10 Save into File, Or will take too many Ram
            Dim clipData As String = ExtractHtml(BookPages.WordDocument.Range(), by)

            ' The image style and reference rewrites work on the extracted HTML string, not on the
            ' Word document.
            clipData = ApplyImageNoteStyle(clipData)
            clipData = RenameImageReferences(clipData)

            '删除不允许的字符
            clipData = BookPages.StripControlChars(clipData)

            ' SplitContentIntoFiles returns the number of content files, or -1 to signal failure,
            ' which ends the export.
            BookPages.ContentFileCount = BookPages.SplitContentIntoFiles(clipData, by)
            If BookPages.ContentFileCount = -1 Then
                ReleaseWordObjects()
                ProgressForm.Close()
                Return False
            End If
            ProgressForm.lblData.BackColor = Color.Green

            ProgressForm.pgbSub.Minimum = 0
            ProgressForm.pgbSub.Maximum = 2
            ProgressForm.pgbSub.Step = 1
            'Setp 14 获取书籍信息，大纲信息
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMGetBookinfo", UiLocalizer.UiCulture))
            BookPages.LoadBookMetadata()

            BookPages.ReportStepProgress(by, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture)))
            ' Footnotes get a second pass here, through BookPages, after the content has been
            ' split into files.
            BookPages.ProcessFootnotes(by)

            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMGetTocData", UiLocalizer.UiCulture))
            BookPages.ReportStepProgress(by, True, "收集信息3：正在收集TOC数据……")

            BookPages.AddHeadingIds(by)

            BookPages.BuildSpecialNavEntries()

            ProgressForm.lblCab.BackColor = Color.Green

            ProgressForm.pgbSub.Minimum = 0
            ProgressForm.pgbSub.Maximum = 10
            ProgressForm.pgbSub.Step = 1

            'Setp 11 Package Cover
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageCover", UiLocalizer.UiCulture))
            BookPages.WriteCoverPage()
            ' An existing cover image is copied to images\cover.jpg; without one, a cover is saved
            ' to that same path from table data.
            If FileIO.FileSystem.FileExists(BookPages.CoverImagePath) = True Then
                FileCopy(BookPages.CoverImagePath, BookPages.ImagesDirectory & "\cover.jpg")
            Else
                BookPages.SaveCoverFromTable(BookPages.ImagesDirectory & "\cover.jpg")
            End If

            'Setp 12 Package Title
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageTitle", UiLocalizer.UiCulture))
            BookPages.WriteTitlePageXhtml()

            'Setp 13 Package Copyright
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageCopyright", UiLocalizer.UiCulture))
            BookPages.ApplyCopyrightClasses()

            'Setp 14 Package Contents
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageContents", UiLocalizer.UiCulture))
            BookPages.RunExport()
            If BookPages.AddCopyright = True Then
                BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageAbout", UiLocalizer.UiCulture))
                BookPages.CopyAboutPage()
            End If
            'Setp 15 Package HowToRead
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageHowtoread", UiLocalizer.UiCulture))
            BookPages.CopyHowToReadPage()
            'Setp 16 Package Backintro
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageBackcover", UiLocalizer.UiCulture))
            BookPages.WriteBackcover()

            'Setp 17 Package Toc
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageToc", UiLocalizer.UiCulture))
            BookPages.WriteNcx()

            'Setp 18 Package Opf
            BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageOpf", UiLocalizer.UiCulture))
            BookPages.ExportByFormat()


            'Setp 19 Package ZIP
            Select Case BookPages.ExportFormat
                Case BookPages.ExportFormat2.Epub2, BookPages.ExportFormat2.Epub3, BookPages.ExportFormat2.Epub32
                    BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageMimetype", UiLocalizer.UiCulture))
                    BookPages.WriteMimetype()
                    BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackageContainer", UiLocalizer.UiCulture))
                    BookPages.WriteContainerXml()
                    BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackagePack", UiLocalizer.UiCulture) & BookPages.BookFileName)
                    BookPages.BuildEpubZipProcess()
                Case BookPages.ExportFormat2.Mobi6, BookPages.ExportFormat2.Mobi8
                    BookPages.ReportStepProgress(by, True, UiLocalizer.Resources.GetString("PromptMPackagePack", UiLocalizer.UiCulture) & BookPages.BookFileName)
                    BookPages.BuildKindleBook()
            End Select
            ProgressForm.lblOK.BackColor = Color.Green

            'ENSURE NO ANY PROCESS BACK
            ReleaseWordObjects()
            BookPages.ResetState()
            BookPages.DeleteTempDirectory()
            Return True
        Catch ex As Exception
            ' An exception raised while cancellation is pending returns False with no message; any
            ' other exception shows its message and full text, releases Word and closes the
            ' progress form.
            If by.CancellationPending Then
            Else

                MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) & vbCrLf & ex.Message & vbCrLf & ex.ToString)
                ReleaseWordObjects()
                ProgressForm.Close()

            End If
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds one HTML string from the paragraphs of docSaveAs, one output line per paragraph in
    ''' document order, and reports progress for each. A paragraph whose trimmed text starts with
    ''' "&lt;", but not with "&lt;a", is already markup from the earlier passes and is copied
    ''' unchanged, paragraph mark included. Empty paragraphs become a spacer, and every other
    ''' paragraph goes through FormatParagraph2.
    ''' </summary>
    Function ExtractHtml(ByVal docSaveAs As IRange, ByVal wrk As ComponentModel.BackgroundWorker) As String
        Dim rngtext As String = ""

        Dim p As IParagraph

        Dim onlyline As String = Nothing
        Dim clipHTMlText As String = Nothing
        Dim i As Integer = 0
        ' Each iteration appends one line ending in vbCrLf, so a three-paragraph range yields
        ' three lines.
        For Each p In docSaveAs.Paragraphs


            i += 1
            ' The progress text shows position over total, for example 3/120, with the count read
            ' again from the range on every iteration.
            BookPages.ReportStepProgress(wrk, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & "{0}/{1}-" & UiLocalizer.Resources.GetString("PromptMTagPara", UiLocalizer.UiCulture), CStr(i), CStr(docSaveAs.Paragraphs.Count)))

            ' A paragraph holding only its mark becomes a paragraph with a numeric non-breaking
            ' space, so the blank line keeps its height. XHTML does not define &nbsp;.
            If Len(p.Range.Text) = 1 Then
                onlyline = "<p>&#160;</p>"
            Else
                '偿试修复某些乱码的XML标签
                If Left(p.Range.Text.Trim, 1) = "<" AndAlso Left(p.Range.Text.Trim, 2) <> "<a" Then
                    onlyline = p.Range.Text
                Else
                    onlyline = FormatParagraph2(p)
                End If
            End If
            clipHTMlText = onlyline & vbCrLf
            rngtext = rngtext & clipHTMlText
        Next
        Return rngtext
    End Function

End Module
End Namespace
