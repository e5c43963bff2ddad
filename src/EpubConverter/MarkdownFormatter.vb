' Turns a Markdown book into HTML markup with regular expressions, and runs the whole build around
' that conversion. BuildEpub copies the source to a temp folder, loads it into
' BookPages.CurrentBookTitle and runs ConvertMarkdown or a converter passed in by the caller. It
' then hands the text to BookPages for splitting, footnotes, heading ids and packaging as EPUB or
' Kindle output, reporting progress on ProgressForm. ConvertMarkdown handles footnotes, links and
' images first, then headings, blockquotes, lists, code blocks, rules and paragraphs, applying
' inline code, emphasis and unescaping inside each block. Most stages collect their matches first
' and then replace the escaped literal text of each match across the whole working string, so
' identical passages are converted together; BookPages.CurrentBookTitle is shared state that the
' reference lookups search and that boverRide keeps updated.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports EpubExport
Imports Localization
Imports Ebook.Text
Imports HtmlExport
Imports BookPacker

Namespace EpubConverter
Module MarkdownFormatter
    ''' <summary>
    ''' Running totals of converted images and links. Each is incremented before a conversion and
    ''' compared with the edition caps in ConvertImages and ConvertLinks. They are module-wide, so a
    ''' later call continues from the earlier count rather than from zero.
    ''' </summary>
    Public ImageCount As Integer
    Public LinkCount As Integer

    ''' <summary>
    ''' Returns True only after the package is built and the temp folder is removed. It returns
    ''' False when the source file is missing, when SplitContentIntoFiles reports -1, when
    ''' AddHeadingIds fails, or when any exception reaches the Catch. ordWork is passed to every
    ''' progress report, and its CancellationPending decides how an exception is handled.
    ''' </summary>
    Public Function BuildEpub(ByVal ordWork As BackgroundWorker, Optional ByVal convertSource As Func(Of String, String) = Nothing) As Boolean

        Try
            ' The sub-progress bar runs from 0 to 5 in steps of one for the preparation phase; it
            ' is given a new range further down for packaging.
            My.Forms.ProgressForm.pgbSub.Minimum = 0
            My.Forms.ProgressForm.pgbSub.Maximum = 5
            My.Forms.ProgressForm.pgbSub.Step = 1
            My.Forms.ProgressForm.pgbSub.Value = 0

            ' Stage labels start transparent, and lblData, lblCab and lblOK are turned green below
            ' as their stages finish. lblInfo gets the default back colour, top-left alignment and
            ' a fixed height of 68.
            My.Forms.ProgressForm.lblCut.BackColor = Color.Transparent
            My.Forms.ProgressForm.lblData.BackColor = Color.Transparent
            My.Forms.ProgressForm.lblHTML.BackColor = Color.Transparent
            My.Forms.ProgressForm.lblCab.BackColor = Color.Transparent
            My.Forms.ProgressForm.lblOK.BackColor = Color.Transparent
            My.Forms.ProgressForm.lblInfo.BackColor = Control.DefaultBackColor
            My.Forms.ProgressForm.lblInfo.TextAlign = ContentAlignment.TopLeft
            My.Forms.ProgressForm.lblInfo.Height = 68

            ' The shared step counter is reset and each stage gets its weight before this run
            ' reports any progress.
            BookPages.CompletedSteps = 0
            BookPages.CutStepWeight = 5
            BookPages.DataStepWeight = 1
            BookPages.HtmlStepWeight = 2

            BookPages.CabStepWeight = 0
            BookPages.OkStepWeight = 11

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPreIni", UiLocalizer.UiCulture))
            BookPages.InitializeExportFolders()

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPreReaddata", UiLocalizer.UiCulture))
            BookPages.LoadMetadataFromRow(BookPages.CurrentRowIndex)

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPreOpensource", UiLocalizer.UiCulture))

            ' Work happens on a copy in the temp folder, and AddUtf8Bom is applied to that copy,
            ' not to the user's source file.
            Dim myNewFile As String = BookPages.TempDirectory & "\" & BookPages.SourceFileName

            ' A missing source stops the build with a message naming the path, before anything is
            ' converted.
            If My.Computer.FileSystem.FileExists(BookPages.SourceFilePath) Then

                FileSystem.FileCopy(BookPages.SourceFilePath, myNewFile)
                FileEncodings.AddUtf8Bom(myNewFile)

            Else

                MsgBox(UiLocalizer.Resources.GetString("PromptFileNotFound") & vbCr & BookPages.SourceFilePath)

                Return False
            End If

            ' Another route (the plain-text one) hands in its own reading and conversion of the
            ' copy; the steps before and after it are the same.
            If convertSource IsNot Nothing Then
                ' The callback gets the path of the temp copy, and its result becomes the book
                ' text. ConvertMarkdown is skipped for this route further down, so whatever the
                ' callback returns goes straight to splitting.
                BookPages.CurrentBookTitle = convertSource(myNewFile)
            Else
                Using reader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(myNewFile, System.Text.Encoding.Default)
                    ' CurrentBookTitle holds the whole book text here, not a title.
                    ' ResolveReferenceLink, ExtractFootnoteText and ConvertFootnotes read it, so
                    ' it must hold the source before ConvertMarkdown runs.
                    BookPages.CurrentBookTitle = reader.ReadToEnd()
                End Using
            End If

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPreRegModel", UiLocalizer.UiCulture))
            Dim modelArr As String(,) = BookBuilder.BuildReplacementPatterns()

            Dim pattern As String = "^(.*)$"
            Dim codepattern As String = "<p>(<h[0-9]>[^<>]*</h[0-9]>)</p>"
            Dim pRep As String() = Nothing

            Dim codepRep As String = "<p>$1</p>"
            Dim hRep As String = "$1"
            Dim hArr As String() = Nothing
            For i As Integer = 0 To BookBuilder.BuildReplacementPatterns().Length / 2 - 1
                ReDim Preserve hArr(i)
                hArr(i) = modelArr(0, i)
                ReDim Preserve pRep(i)
                pRep(i) = modelArr(1, i)
            Next

            ' Passing boverRide True makes ConvertMarkdown copy each stage's result back into
            ' CurrentBookTitle. This keeps the text that the lookups search in step with the text
            ' being converted.
            If convertSource Is Nothing Then BookPages.CurrentBookTitle = ConvertMarkdown(BookPages.CurrentBookTitle, ordWork, True)
            Dim strNewTxt As String = BookPages.CurrentBookTitle

            BookPages.WriteTextFile("myTxt.txt", BookPages.TempDirectory, BookPages.CurrentBookTitle)
            BookPages.WriteTextFile("myTxtNew.txt", BookPages.TempDirectory, strNewTxt)

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMSplit", UiLocalizer.UiCulture))

            ' A result of -1 from the splitter means it failed; the build stops here and returns
            ' False.
            Dim intBef As Integer = BookPages.SplitContentIntoFiles(strNewTxt, ordWork)
            If intBef = -1 Then
                Return False
            End If

            My.Forms.ProgressForm.lblData.BackColor = Color.Green

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMGetBookinfo", UiLocalizer.UiCulture))

            BookPages.LoadBookMetadata()

            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + ": " + UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture)))
            BookPages.ProcessFootnotes(ordWork)

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMGetPicinfo", UiLocalizer.UiCulture))

            'Acquire catalog data
            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMGetTocData", UiLocalizer.UiCulture))

            ' A False result from AddHeadingIds ends the build before the cover and package files
            ' are written.
            If Not BookPages.AddHeadingIds(ordWork) Then
                Return False
            End If

            BookPages.BuildSpecialNavEntries()

            My.Forms.ProgressForm.lblCab.BackColor = Color.Green

            'Output epub to expand folder
            My.Forms.ProgressForm.pgbSub.Minimum = 0
            ' Packaging phase: the sub-progress bar gets a range of 9 for the steps from the cover
            ' to the package.
            My.Forms.ProgressForm.pgbSub.Maximum = 9
            My.Forms.ProgressForm.pgbSub.Step = 1

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageCover", UiLocalizer.UiCulture))
            BookPages.WriteCoverPage()

            ' A cover file on disk is copied; otherwise SaveCoverFromTable writes one. Either way
            ' it is named cover.jpg in the images folder.
            If My.Computer.FileSystem.FileExists(BookPages.CoverImagePath) Then
                FileSystem.FileCopy(BookPages.CoverImagePath, BookPages.ImagesDirectory & "\cover.jpg")
            Else
                BookPages.SaveCoverFromTable(BookPages.ImagesDirectory & "\cover.jpg")
            End If

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageTitle", UiLocalizer.UiCulture))
            BookPages.WriteTitlePageXhtml()

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageCopyright", UiLocalizer.UiCulture))
            BookPages.ApplyCopyrightClasses()

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageContents", UiLocalizer.UiCulture))
            BookPages.RunExport()

            ' The about page is added only when AddCopyright is set.
            If BookPages.AddCopyright Then

                BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageAbout", UiLocalizer.UiCulture))
                BookPages.CopyAboutPage()
            End If

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageHowtoread", UiLocalizer.UiCulture))
            BookPages.CopyHowToReadPage()

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageBackcover", UiLocalizer.UiCulture))
            BookPages.WriteBackcover()

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageToc", UiLocalizer.UiCulture))
            BookPages.WriteNcx()

            BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageOpf", UiLocalizer.UiCulture))

            BookPages.ExportByFormat()

            ' The three EPUB formats get a mimetype file and container.xml before zipping, while
            ' Mobi and Azw3 go to BuildKindleBook. Any other format value gets neither branch,
            ' only what ExportByFormat did.
            Select Case BookPages.ExportFormat
                Case BookPages.ExportFormat2.Epub2, BookPages.ExportFormat2.Epub3, BookPages.ExportFormat2.Epub3Fixed

                    BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageMimetype", UiLocalizer.UiCulture))
                    BookPages.WriteMimetype()

                    BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackageContainer", UiLocalizer.UiCulture))
                    BookPages.WriteContainerXml()

                    BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackagePack", UiLocalizer.UiCulture))
                    BookPages.BuildEpubZipProcess()

                Case BookPages.ExportFormat2.Mobi, BookPages.ExportFormat2.Azw3
                    BookPages.ReportStepProgress(ordWork, True, UiLocalizer.Resources.GetString("PromptMPackagePack", UiLocalizer.UiCulture) + BookPages.BookFileName)
                    BookPages.BuildKindleBook()
            End Select

            My.Forms.ProgressForm.lblOK.BackColor = Color.Green

            ' State reset and temp removal happen only on this success path; the Catch returns
            ' without them.
            BookPages.ResetState()
            BookPages.DeleteTempDirectory()

            Return True

        Catch ex As Exception

            ' When the worker was cancelled, the exception is dropped without a message and the
            ' progress form stays open. Any other failure shows the message with its stack trace,
            ' calls DocumentExporter.ReleaseWordObjects and closes the form. The caller gets False
            ' in both cases.
            If ordWork.CancellationPending Then
            Else
                MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) & vbCrLf & ex.Message & vbCrLf & ex.ToString)
                DocumentExporter.ReleaseWordObjects()
                My.Forms.ProgressForm.Close()
            End If
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Converts reference and block syntax for the whole text. References go first:
    ''' ConvertFootnotes removes footnote definitions from CurrentBookTitle, and ConvertLinks and
    ''' ConvertImages delete the reference definitions they use, so the block stages no longer see
    ''' them.
    ''' </summary>
    Public Function ConvertMarkdown(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        'Convert appropriate source chapter structure to html 

        sorMWork = ProcessReferences(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        sorMWork = ConvertBlockElements(sorMWork, ordWork, True)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        Return sorMWork
    End Function

    ''' <summary>
    ''' ConvertFootnotes rewrites BookPages.CurrentBookTitle and returns it whenever a reference
    ''' line is found, so the input here must equal CurrentBookTitle. Links run before images, and
    ''' the link pattern refuses a '[' preceded by '!', which leaves image syntax for ConvertImages.
    ''' </summary>
    Public Function ProcessReferences(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        sorMWork = ConvertFootnotes(sorMWork, ordWork)

        sorMWork = ConvertLinks(sorMWork, ordWork)

        sorMWork = ConvertImages(sorMWork, ordWork)

        Return sorMWork
    End Function

    ''' <summary>
    ''' The block stages run in a fixed order. Headings go first, so their lines start with '&lt;'
    ''' and ConvertParagraphs does not wrap them, and so Setext underlines are taken before
    ''' ConvertHorizontalRules sees '---'. Lists run before code blocks because list handling
    ''' removes the four-space indent from item continuations, which would otherwise read as code.
    ''' Paragraphs come last and wrap what is left.
    ''' </summary>
    Public Function ConvertBlockElements(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        'block || paragraphs

        sorMWork = ConvertHeadings(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        sorMWork = ConvertBlockquotes(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        sorMWork = ConvertLists(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        sorMWork = ConvertCodeBlocks(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        sorMWork = ConvertHorizontalRules(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        sorMWork = ConvertParagraphs(sorMWork, ordWork)
        If boverRide Then BookPages.CurrentBookTitle = sorMWork

        Return sorMWork
    End Function


    ''' <summary>
    ''' Runs code spans, then emphasis, then unescaping. Emphasis skips a delimiter that follows a
    ''' backslash, so unescaping has to come after it; boverRide is passed only to UnescapeMarkdown.
    ''' </summary>
    Public Function ConvertInline(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        'Text-level semantics ||paragraphs

        sorMWork = ConvertInlineCode(sorMWork, ordWork)

        sorMWork = ConvertEmphasis(sorMWork, ordWork)
        sorMWork = UnescapeMarkdown(sorMWork, ordWork, boverRide)

        Return sorMWork
    End Function


    ''' <summary>
    ''' Wraps the remaining plain text in &lt;p&gt; elements in two passes. Each paragraph gets
    ''' BookPages.BuildIndent's prefix after the opening tag and a CRLF after the closing tag.
    ''' </summary>
    Public Function ConvertParagraphs(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        Dim patIni As String = ""
        Dim pat As String
        Dim rep As String
        Dim mcs As MatchCollection
        Dim mc As Match

        Dim intCount As Integer
        Dim i As Integer

        intCount = 0

        ' First pass: every line that starts with two full-width spaces (U+3000) becomes its own
        ' paragraph, and those spaces stay in the text.
        patIni = "(?m)(?<text>^　　.*)$"
        mcs = Regex.Matches(sorMWork, patIni)
        intCount = mcs.Count
        i = 0
        For Each mc In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Paragraphs(Full-width Space)...", (i).ToString(), (intCount).ToString()))

            ' The match becomes an escaped literal pattern, so every line with the same text is
            ' replaced at once; a later iteration over an identical line then finds nothing left
            ' to replace.
            pat = EscapeRegex(mc.Value)

            patIni = mc.Groups("text").Value

            If boverRide Then BookPages.CurrentBookTitle = sorMWork
            patIni = ConvertInline(patIni, ordWork)
            If boverRide Then sorMWork = BookPages.CurrentBookTitle

            patIni = TrimTrailingNewlines(patIni)

            rep = "<p>" + BookPages.BuildIndent(patIni) + patIni + "</p>" + vbCrLf
            sorMWork = Regex.Replace(sorMWork, pat, rep)
        Next

        ' Second pass: a run of consecutive lines that ends at a blank line, at the end of the
        ' text, or at a line starting with an excluded character. Lines starting with '<' are
        ' excluded, so headings, lists, quotes and code converted earlier are not wrapped again.
        ' Markdown markers, whitespace and the full-width space of the first pass are excluded as
        ' well.
        patIni = "(?m)(?<text>(^[^#\<>* 　{\[=\-_\t<\r\n].+\r?\n?)+?)\r?\n"
        mcs = Regex.Matches(sorMWork, patIni)
        intCount = mcs.Count
        i = 0
        For Each mc In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Paragraphs(Carriage Return)...", (i).ToString(), (intCount).ToString()))

            If mc.Value <> "" Then
                patIni = mc.Groups("text").Value
                ' Nearly all of these characters are already excluded by the match pattern. This
                ' check adds '+', so a run that contains a line starting with '+' is left
                ' unwrapped.
                If Regex.IsMatch(patIni, "(?m)^[ \t\{\+\*#=\-\<\>].*$") = False Then

                    If patIni <> "" Then

                        ' Line breaks inside the run become single spaces: 'first\r\nsecond' turns
                        ' into 'first second'.
                        patIni = Regex.Replace(patIni, "(.)\r?\n(.)", "$1 $2")
                        If boverRide Then BookPages.CurrentBookTitle = sorMWork
                        patIni = ConvertInline(patIni, ordWork)
                        If boverRide Then sorMWork = BookPages.CurrentBookTitle

                        pat = EscapeRegex(mc.Value)

                        patIni = TrimTrailingNewlines(patIni)

                        rep = "<p>" + BookPages.BuildIndent(patIni) + patIni + "</p>" + vbCrLf
                        sorMWork = Regex.Replace(sorMWork, pat, rep)
                    End If
                End If
            End If
        Next

        Return sorMWork
    End Function


    ''' <summary>
    ''' Converts ATX ('#') headings first and Setext (underlined) headings second. Heading text goes
    ''' through ConvertInline, and an optional attribute block goes through BuildAttributes.
    ''' </summary>
    Public Function ConvertHeadings(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        Dim colStrAlist As String = ""
        Dim colStrTag As String = ""
        Dim colStrText As String = ""

        Dim pat As String
        Dim rep As String
        Dim repAll As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer


        'heading(1) ## 
        pat = "(?m)^(?<tag>#{1,6})(?<text>(?:#*[^#\r\n])*)#*(?<other>\r?\n?{:?(?<alist>[^{:}]*)}?)?"

        ' The number of leading '#' gives the level: '## Intro ##' yields h2 with the text ' Intro
        ' ', since the trailing '#' are dropped but the spaces are not trimmed. A '{...}' block
        ' right after the heading, on the same line or the next, is captured as the attribute
        ' list.
        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        i = 0

        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Heading(#)...", (i).ToString(), (intCount).ToString()))
            colStrTag = "h" & mc.Groups("tag").Value.Length.ToString
            colStrText = mc.Groups("text").Value

            If boverRide Then BookPages.CurrentBookTitle = sorMWork
            colStrText = ConvertInline(colStrText, ordWork)
            If boverRide Then sorMWork = BookPages.CurrentBookTitle

            colStrAlist = BuildAttributes(mc.Groups("alist").Value)

            ' The pattern is anchored to a line start, with a lookahead requiring '#', a line
            ' break or the end next. Replacing '# A' therefore cannot touch the start of a longer
            ' heading such as '# AB'.
            pat = "(?m)^" + EscapeRegex(mc.Value) + "(?![^#\r\n])"

            repAll = "<" + colStrTag + colStrAlist + ">" + colStrText + "</" + colStrTag + ">"
            sorMWork = Regex.Replace(sorMWork, pat, repAll)
        Next

        'heading(2) =- 
        pat = "(?m)^(?<text>[^#=\-\r\n].+)#*\r?\n(?<level>[=-]{2,})\r?\n?(?<alists>{:?(?<alist>[^{:}\r\n]*)})?"
        ' Setext form: a text line over a run of at least two '=' (h1) or '-' (h2), so 'Title'
        ' over '===' becomes <h1>Title</h1>. The text line needs two or more characters and may
        ' not start with '#', '=' or '-'. The line break after the underline is consumed with it.
        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        i = 0

        For Each mc As Match In Regex.Matches(sorMWork, pat)

            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Heading(=-)...", (i).ToString(), (intCount).ToString()))

            colStrTag = "h" + If(Left(mc.Groups("level").Value.ToString, 1) = "=", "1", "2")
            colStrText = mc.Groups("text").Value

            If boverRide Then BookPages.CurrentBookTitle = sorMWork
            colStrText = ConvertInline(colStrText, ordWork)
            If boverRide Then sorMWork = BookPages.CurrentBookTitle

            colStrAlist = BuildAttributes(mc.Groups("alist").Value)

            ' This escaped pattern has no line anchor, so the same text and underline occurring
            ' anywhere else are replaced too.
            pat = EscapeRegex(mc.Value)

            repAll = "<" + colStrTag + colStrAlist + ">" + colStrText + "</" + colStrTag + ">"
            sorMWork = Regex.Replace(sorMWork, pat, repAll)
        Next

        Return sorMWork

    End Function


    ''' <summary>
    ''' Turns an attribute list into HTML attributes with a leading space; empty input returns an
    ''' empty string, so the tag gets no stray space. For example, '#intro .wide lang=en' becomes '
    ''' id = "intro" class = "wide" lang = "en"'.
    ''' </summary>
    Public Function BuildAttributes(sorMWork As String) As String

        If sorMWork = "" Then Return ""
        Dim attrPattern As String = ""
        Dim attrReplacement As String = ""

        'id  
        attrPattern = "#(\w+)"
        attrReplacement = "id = ""$1"""

        sorMWork = Regex.Replace(sorMWork, attrPattern, attrReplacement)

        'class 
        attrPattern = "\.(\w+)"
        attrReplacement = "class = ""$1"""
        sorMWork = Regex.Replace(sorMWork, attrPattern, attrReplacement)

        'key-value
        attrPattern = "(\w+)\s*=\s*(\w+)"
        ' This runs after the id and class steps. Their output has a quote after '=', which \w
        ' cannot match, so those attributes are not rewritten a second time.
        attrReplacement = "$1 = ""$2"""
        sorMWork = Regex.Replace(sorMWork, attrPattern, attrReplacement)

        Return " " + sorMWork
    End Function

    '{:#id .class name1=value1 name2=value2}

    Public Function ParseAttributeList(sorMWork As String) As String

        Dim colStrMarkup As String = ""
        Dim separator As String = ""

        separator = "\s+"


        ' Splits on whitespace and maps each token by its first character, so '#a .b k=v' gives '
        ' id = "a" class = "b" k = "v"'. Empty tokens from leading whitespace are skipped.
        For Each litTemp As String In Regex.Split(sorMWork, separator)

            If Not String.IsNullOrEmpty(litTemp) Then

                Select Case Left(litTemp, 1)
                    Case "#"

                        'id 
                        colStrMarkup += " id = """ + Mid(litTemp, 2) + """"

                    Case "."
                        'class 
                        colStrMarkup += " class = """ + Mid(litTemp, 2) + """"
                    Case Else
                        'key-value
                        colStrMarkup += " " + Regex.Replace(litTemp, "=", " = """) + """"

                End Select

            End If
        Next

        Return colStrMarkup
    End Function


    ''' <summary>
    ''' Wraps each run of '&gt;' quoted text in &lt;blockquote&gt;. One level of '&gt;' prefix is
    ''' stripped first, and the content is converted as block elements.
    ''' </summary>
    Public Function ConvertBlockquotes(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String


        Dim colStrTag As String = "blockquote"
        Dim colStrAlist As String = ""

        Dim pat As String
        Dim patIni As String
        Dim patMatch As String

        Dim rep As String
        Dim repAll As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        ' A run starts at a line beginning with '>' and extends lazily over the following lines
        ' until the next position is a line break, so a quote ends just before a blank line. Lines
        ' inside the run need not repeat the '>'.
        patIni = "(?m)(?<text>(?:^>(?: *.+)*?(?:\r?\n)(?:.*\r?\n)*?(?:\r?\n)?)+)(?=\r?\n)"
        pat = patIni

        mcs = Regex.Matches(sorMWork, patIni)
        intCount = mcs.Count
        i = 0
        For Each mc As Match In Regex.Matches(sorMWork, patIni)

            i += 1

            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Blockquotes...", (i).ToString(), (intCount).ToString()))
            patIni = mc.Groups("text").Value

            Debug.Print(String.Format("text[{0}]", patIni))
            ' Removes '>' plus one whitespace character at the start of each line; a '>' with no
            ' whitespace after it keeps its marker.
            patIni = Regex.Replace(patIni, "(?m)^>\s", "")
            Debug.Print(String.Format("text[{0}]", patIni))

            Dim mc1 = patIni
            ' Nested quotes still match after stripping: '> > deep' becomes '> deep' and is
            ' wrapped by the recursive call, giving a blockquote inside a blockquote.
            If System.Text.RegularExpressions.Regex.IsMatch(mc1, pat) Then
                patIni = ConvertBlockquotes(mc1, ordWork)
            End If

            ' ConvertBlockElements is called without boverRide, so converting the quote content
            ' does not write to CurrentBookTitle.
            patIni = ConvertBlockElements(patIni, ordWork)

            patMatch = EscapeRegex(mc.Value)

            repAll = "<" + colStrTag + colStrAlist + ">" + patIni + "</" + colStrTag + ">" + vbCrLf
            sorMWork = Regex.Replace(sorMWork, patMatch, repAll)
        Next


        Return sorMWork

    End Function


    ''' <summary>
    ''' Converts runs of list items into &lt;ul&gt; or &lt;ol&gt;. Items with a second paragraph
    ''' after a blank line are converted as block content, and the others as inline text.
    ''' </summary>
    Public Function ConvertLists(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        Dim colStrMarker As String = ""

        Dim colStrTag As String = ""
        Dim colStrTemp As String = ""
        Dim colStrAlist As String = ""

        Dim pat As String
        Dim rep As String
        Dim repAll As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        ' One run of items. Each item starts with '*', '+', '-' or digits and '.', then up to
        ' three whitespace characters, with no marker right after, so '**bold**' and '---' do not
        ' start items. A blank line is allowed only when the next line is indented or starts
        ' another item. The run ends at one or two line breaks or at the end of the text.
        pat = "(?m)(?<text>^(?:^(?<marker>[\*+-]|\d+\.)(?:\s){0,3}(?![\*+-])(?<1>.+\r?\n(?<lf>\r?\n(?=[ \t\*+-]|\d+\.))?)(?<2>(?: *[^\r\n]+\r?\n(?<lf>\r?\n(?=[ \t\*+-]|\d+\.))?)*))+)((\r?\n){1,2}|\z)"

        Dim patIni As String = pat

        mcs = Regex.Matches(sorMWork, patIni)
        intCount = mcs.Count
        i = 0
        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Lists...", (i).ToString(), (intCount).ToString()))

            Dim patTemp As String = mc.Groups("text").Value
            Debug.Print(String.Format("listtemp[{0}]", patTemp))

            ' Removes one level of indentation (four spaces or a tab) from every line after the
            ' first, so nested content lines up for the item pattern below.
            patTemp = Regex.Replace(patTemp, "(?m)(?<=[\r\n])( {4}|\t)", "")

            Debug.Print(String.Format("listtemp[{0}]", patTemp))

            Dim sorM As String = patTemp
            repAll = ""
            colStrTemp = ""

            ' Per item: the marker line, continuation lines that do not start with a digit or a
            ' marker, an optional blank line, then more such lines in group 3.
            patIni = "(?m)^(?<marker>[\*+-]|\d+\.)(?:\s){0,3}(?![\*+-])(?<text>(?<1>.+\r?\n)(?<2>(?:[^\r\n\d\*+-] *.+\r?\n)*)(?<lf>\r?\n)?(?<3>(?:[^\r\n\d\*+-] *.+\r?\n)*))"

            For Each mc1 As Match In Regex.Matches(patTemp, patIni)
                colStrTemp = mc1.Groups("text").Value

                ' A non-empty group 3 means the item had a blank line inside. The text is then
                ' converted as blocks, so each part becomes its own paragraph, and the full-width
                ' or four-space indent right after each <p> opening tag is removed.
                If mc1.Groups("3").Value <> "" Then

                    colStrTemp += vbCrLf
                    colStrTemp = ConvertBlockElements(colStrTemp, ordWork)

                    colStrTemp = Regex.Replace(colStrTemp, "(?<text>\<p\s*[^\<>]*>)(　　|    )", "${text}")

                Else

                    ' Otherwise the item is a single paragraph: leftover indentation is stripped
                    ' and only inline syntax is converted.
                    colStrTemp = Regex.Replace(colStrTemp, "(?<=[\r\n])( {4}|\t)", "")

                    colStrTemp = ConvertInline(colStrTemp, ordWork)
                End If

                colStrTag = "li"
                ' Line breaks that are not next to a tag become spaces, so 'one\r\ntwo' gives 'one
                ' two' while '</p>\r\n<p>' keeps its break.
                colStrTemp = Regex.Replace(colStrTemp, "([^>])\r?\n([^<])", "$1 $2")
                colStrTemp = TrimTrailingNewlines(colStrTemp)
                repAll += "<" + colStrTag + colStrAlist + ">" + colStrTemp + "</" + colStrTag + ">" + vbCrLf
            Next

            ' The marker captured for the run decides the list type: '*', '+' or '-' gives ul and
            ' digits give ol. The inner loop never looks at the markers of individual items.
            colStrMarker = mc.Groups("marker").Value
            If colStrMarker = "*" OrElse colStrMarker = "+" Then
                colStrTag = "ul"
            ElseIf colStrMarker = "-" Then
                colStrTag = "ul"
            Else
                colStrTag = "ol"
            End If

            pat = EscapeRegex(mc.Value)

            repAll = "<" + colStrTag + colStrAlist + ">" + vbCrLf + repAll + "</" + colStrTag + ">" + vbCrLf
            ' The whole run, matched by its escaped literal text, is replaced by the list element
            ' with one <li> per item.
            sorMWork = Regex.Replace(sorMWork, pat, repAll)
        Next

        Return sorMWork

    End Function


    ''' <summary>
    ''' Turns indented code into &lt;pre&gt;&lt;code&gt; blocks.
    ''' </summary>
    Public Function ConvertCodeBlocks(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        Dim sorM As String = ""

        Dim colStrTag As String = ""
        Dim colStrTemp As String = ""

        Dim colStrClass As String = ""

        Dim pat As String
        Dim rep As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        ' A block needs a blank line before it and lines indented by four or more spaces or by a
        ' tab. The blank line is part of the match, so it is replaced too.
        pat = "(?m)^\r?\n(?<text>(?:^(?: {4,}|\t).+\r?\n*(?:\r?\n)?)+)"

        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        i = 0
        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Code Blocks...", (i).ToString(), (intCount).ToString()))

            pat = EscapeRegex(mc.Value)

            colStrTemp = mc.Groups("text").Value
            ' Indentation stays inside the element. The text is escaped with EscapeHtml, trailing
            ' line breaks are trimmed and one CRLF is added.
            colStrTemp = BookPages.EscapeHtml(colStrTemp, True)

            colStrTemp = TrimTrailingNewlines(colStrTemp) + vbCrLf
            rep = "<pre><code>" + colStrTemp + "</code></pre>" + vbCrLf

            sorMWork = Regex.Replace(sorMWork, pat, rep)
        Next

        Return sorMWork
    End Function

    ''' <summary>
    ''' Strips trailing CR and LF characters and nothing else: 'abc\r\n\r\n' gives 'abc', and inner
    ''' line breaks stay.
    ''' </summary>
    Public Function TrimTrailingNewlines(sorMWork As String) As String
        'last return
        Return Regex.Replace(sorMWork, "(?s)^(?<text>.*?)[\r\n]*$", "${text}")
    End Function


    ''' <summary>
    ''' A line of three or more '*' or '-', each optionally followed by whitespace, becomes &lt;hr
    ''' /&gt;. '***', '---' and '* * *' all qualify, but underscores do not. It runs after headings,
    ''' so '---' under a text line has already become an h2.
    ''' </summary>
    Public Function ConvertHorizontalRules(sorMWork As String, ordWork As BackgroundWorker) As String

        BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "-Horizontal Rules..."))

        Dim sorM As String = "(?m)^([\*-]\s*){3,}$"
        Dim rep As String = "<hr />"
        sorMWork = Regex.Replace(sorMWork, sorM, rep)

        Return sorMWork
    End Function


    ''' <summary>
    ''' Converts inline '[text](url "title")' links and reference '[text][id]' links into &lt;a&gt;
    ''' elements. Reference definitions it uses are removed from the working text.
    ''' </summary>
    Public Function ConvertLinks(sorMWork As String, ordWork As BackgroundWorker) As String

        Dim colStrTag As String = ""

        Dim colStrText As String = ""
        Dim colStrFeet As String = ""

        Dim colStrTitle As String = ""
        Dim colStrCh1 As String = ""

        Dim colStrOther As String = ""
        Dim colStrUrl As String = ""
        Dim colStrBracket As String = ""
        Dim booPayAtt As Boolean = False

        Dim pat As String
        Dim rep As String

        Dim repAll As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        'link
        pat = "(?m)(?<!^((( ){4}|\t)([^\*]).*))(?<!^((( ){4}|\t)))(?<![\!\]])\[(?<text>[^\^\[\]\r\n]+)]\s*(?<bracket>[\(\[])(?<url>[^\(\[\r\n\s""']+)(?:\s+[""'\(](?<title>.+)[""'\)])*[\)\]]"


        ' Lookbehinds skip a '[' preceded by '!' or ']', and skip links on lines indented by four
        ' spaces or a tab unless the indent is followed by '*'. The link text may not contain '^',
        ' so footnote references like '[^1]' are never taken as links.
        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        i = 0
        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Links...", (i).ToString(), (intCount).ToString()))

            ' Edition caps: Basic stops at the 21st link and Standard at the 201st, and the
            ' remaining links stay as Markdown. Professional and Enterprise have no cap.
            LinkCount += 1
            Select Case BookPages.Edition.Level
                Case EditionLevel.Trial
                    If LinkCount > 0 Then
                        Exit For
                    End If
                Case EditionLevel.Basic
                    If LinkCount > 20 Then
                        Exit For
                    End If
                Case EditionLevel.Standard
                    If LinkCount > 200 Then
                        Exit For
                    End If
                Case EditionLevel.Professional
                    Exit Select
                Case EditionLevel.Enterprise
                    Exit Select
            End Select

            pat = EscapeRegex(mc.Value)

            colStrBracket = mc.Groups("bracket").Value
            Select Case colStrBracket
                ' Inline form: the url and title come from this match and are escaped and quoted.
                ' An empty title adds no attribute.
                Case "("
                    colStrUrl = BookPages.EscapeHtml(mc.Groups("url").Value, True)
                    colStrUrl = If(colStrUrl = "", "", """" + colStrUrl + """")

                    colStrTitle = BookPages.EscapeHtml(mc.Groups("title").Value, True)
                    colStrTitle = If(colStrTitle = "", "", " title=""" + colStrTitle + """")

                ' Reference form: the id is looked up in CurrentBookTitle, and booPayAtt marks its
                ' definition for removal after the link is written.
                Case "["
                    colStrCh1 = mc.Groups("url").Value
                    If colStrCh1 = "" Then
                        colStrCh1 = mc.Groups("text").Value
                    End If

                    Dim colStrTemp As String = ResolveReferenceLink(colStrCh1, ordWork)
                    ' Splits 'url|title' at the bar, so 'a.htm|Home' gives url 'a.htm' and title
                    ' 'Home'. The '|' returned for a missing definition gives two empty groups.
                    Dim maTemp As Match = Regex.Match(colStrTemp, "(?<url>[^\|\r\n]+)*\|(?<title>[^\|\r\n]+)*")
                    colStrUrl = BookPages.EscapeHtml(maTemp.Groups("url").Value, True)
                    colStrUrl = If(colStrUrl = "", "", """" + colStrUrl + """")

                    colStrTitle = BookPages.EscapeHtml(maTemp.Groups("title").Value, True)
                    colStrTitle = If(colStrTitle = "", "", " title=""" + colStrTitle + """")

                    booPayAtt = True
            End Select

            ' The link text is escaped first and only then gets code and emphasis markup, so the
            ' tags added there are not escaped.
            colStrText = BookPages.EscapeHtml(mc.Groups("text").Value, True)
            colStrText = ConvertInlineCode(colStrText, ordWork)

            colStrText = ConvertEmphasis(colStrText, ordWork)

            rep = "<a href=" + colStrUrl + colStrTitle + ">" + colStrText + "</a>"

            sorMWork = Regex.Replace(sorMWork, pat, rep)

            If booPayAtt Then
                ' Removes the definition line, any indented continuation after a blank line, and
                ' the line break that follows. A definition with no line break after it is left in
                ' place.
                pat = "(?m)^ *\[" & EscapeRegex(colStrCh1) & "]:\s*(?:\r?\n)?(?<text>(?<l1>(?: {4}|\t))?.*\r?\n?(?<l2>\r?\n(?: {4}|\t).*\r?\n)*)\r?\n"
                sorMWork = Regex.Replace(sorMWork, pat, "")
                booPayAtt = False
            End If
        Next

        Return sorMWork

    End Function


    ''' <summary>
    ''' Looks up "[id]: url "title"" in BookPages.CurrentBookTitle and returns "url|title" as
    ''' written; the caller escapes them. With no definition it returns "|". The definition stays
    ''' in CurrentBookTitle, so every link with the same id finds it.
    ''' </summary>
    Public Function ResolveReferenceLink(sorMWork As String, ordWork As BackgroundWorker) As String

        Dim colStrUrl As String = ""
        Dim colStrTitle As String = ""

        Dim pat As String
        Dim mc As Match

        ' Regex.Match returns the first definition, so with duplicate ids the earliest one wins.
        ' The pattern is not tied to the start of a line.
        pat = "\[" & EscapeRegex(sorMWork) & "]:\s*(?<url>[^\(\[\r\n\s""']+)(?:\s+[""'\(](?<title>.+)[""'\)])*"
        mc = Regex.Match(BookPages.CurrentBookTitle, pat)
        If mc.Success Then
            colStrUrl = mc.Groups("url").Value
            colStrTitle = mc.Groups("title").Value
        End If

        Return colStrUrl + "|" + colStrTitle
    End Function


    ''' <summary>
    ''' Converts '*' or '_' spans to em and '**' or '__' spans to strong within one line. The
    ''' closing delimiter must equal the opening one.
    ''' </summary>
    Public Function ConvertEmphasis(sorMWork As String, ordWork As BackgroundWorker) As String

        Dim colStrTag As String = ""

        Dim colStrFeet As String = ""
        Dim colStrClass As String = ""
        Dim colStrText As String = ""

        Dim colStrTemp As String = ""

        Dim pat As String
        Dim rep As String


        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        ' The lookbehind rejects a delimiter right after a letter, '|' or a backslash, so
        ' 'snake_case_name' and an escaped '\*' stay as they are. For example, '**bold**' gives
        ' <strong>bold</strong> and '_it_' gives <em>it</em>.
        pat = "(?<![a-z|A-Z|\\])(?<emphasis>[\*_]{1,2})\s*(?<text>[^_\*\r\n]+)\s*\k<emphasis>"

        mcs = Regex.Matches(sorMWork, pat)

        intCount = mcs.Count
        i = 0
        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Emphasis...", (i).ToString(), (intCount).ToString()))

            pat = EscapeRegex(mc.Value)


            Select Case mc.Groups("emphasis").Value
                Case "*", "_"
                    colStrTag = "em"
                Case "**", "__"
                    colStrTag = "strong"
            End Select

            colStrTemp = mc.Groups("text").Value.Trim()

            ' Text that is only whitespace trims to empty and is left unconverted, so '*   *'
            ' stays as written.
            If colStrTemp <> "" Then
                rep = "<" + colStrTag + colStrFeet + ">" + colStrTemp + "</" + colStrTag + ">"
                sorMWork = Regex.Replace(sorMWork, pat, rep)
            End If
        Next

        Return sorMWork
    End Function


    ''' <summary>
    ''' A variant that works directly on BookPages.CurrentBookTitle instead of a passed string.
    ''' Groups(1) is the delimiter and Groups(2) is the named 'emphasis' group, because .NET numbers
    ''' named groups after the unnamed ones.
    ''' </summary>
    Public Sub ConvertEmphasisInSource(ordWork As BackgroundWorker)

        Dim colStrTag As String = ""

        Dim colStrFeet As String = ""
        Dim colStrClass As String = ""
        Dim colStrText As String = ""

        Dim pat As String
        Dim rep As String

        pat = "[^ \*\\]([\*_]{1,2})(?<emphasis>[^\*_\r\n]*)[^\s\*\\]\1"

        For Each mc As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(BookPages.CurrentBookTitle, pat)

            Select Case mc.Groups(1).Value
                Case "*", "_"
                    colStrTag = "em"
                Case "**", "__"
                    colStrTag = "strong"
            End Select

            colStrText = mc.Groups(2).Value

            pat = EscapeRegex(mc.Groups(0).Value)

            rep = "<" + colStrTag + colStrFeet + ">" + colStrText + "</" + colStrTag + ">"
            BookPages.CurrentBookTitle = System.Text.RegularExpressions.Regex.Replace(BookPages.CurrentBookTitle, pat, rep)
        Next

    End Sub

    ''' <summary>
    ''' Backslashes are doubled first so that the backslashes added by the later steps are not
    ''' doubled again; 'a.b(c)' becomes 'a\.b\(c\)'. '&lt;' and '&gt;' are escaped too, which .NET
    ''' reads as the literal characters.
    ''' </summary>
    Public Function EscapeRegex(sorMWork As String) As String
        sorMWork = sorMWork.Replace("\", "\\")
        sorMWork = sorMWork.Replace("^", "\^")
        sorMWork = sorMWork.Replace("$", "\$")
        sorMWork = sorMWork.Replace("(", "\(")
        sorMWork = sorMWork.Replace(")", "\)")
        sorMWork = sorMWork.Replace("[", "\[")
        sorMWork = sorMWork.Replace("]", "\]")
        sorMWork = sorMWork.Replace("{", "\{")
        sorMWork = sorMWork.Replace("}", "\}")
        sorMWork = sorMWork.Replace(".", "\.")
        sorMWork = sorMWork.Replace("?", "\?")
        sorMWork = sorMWork.Replace("+", "\+")
        sorMWork = sorMWork.Replace("*", "\*")
        sorMWork = sorMWork.Replace("|", "\|")

        sorMWork = sorMWork.Replace("<", "\<")
        sorMWork = sorMWork.Replace(">", "\>")

        Return sorMWork
    End Function


    ''' <summary>
    ''' Converts code spans delimited by one or two backticks into &lt;code&gt;, HTML-escaping the
    ''' content and dropping the whitespace around it, so '` x = 1 `' gives &lt;code&gt;x =
    ''' 1&lt;/code&gt;. The content may not contain a backtick or span more than one line.
    ''' </summary>
    Public Function ConvertInlineCode(sorMWork As String, ordWork As BackgroundWorker) As String

        Dim colStrTag As String = "code"

        Dim colStrFeet As String = ""

        Dim colStrText As String = ""

        Dim pat As String
        Dim rep As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        pat = "(?<backquote>`{1,2})\s*(?<text>[^`\r\n]+?)\s*\k<backquote>"

        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        i = 0
        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Code...", (i).ToString(), (intCount).ToString()))

            pat = EscapeRegex(mc.Value)


            colStrText = BookPages.EscapeHtml(mc.Groups("text").Value, True)

            rep = "<" + colStrTag + colStrFeet + ">" + colStrText + "</" + colStrTag + ">"
            sorMWork = Regex.Replace(sorMWork, pat, rep)
        Next

        Return sorMWork

    End Function


    ''' <summary>
    ''' Converts code spans in CurrentBookTitle one line at a time. NextMatch continues over the
    ''' string the first match was taken from, so later lines are found in the text as it was before
    ''' this loop rewrote it.
    ''' </summary>
    Public Sub ConvertCodeSpans(ordWork As BackgroundWorker)

        Dim colStrTag As String = ""

        Dim colStrFeet As String = ""
        Dim colStrClass As String = ""
        Dim colStrTemp As String = ""
        Dim colStrText As String = ""

        Dim pat As String
        Dim rep As String
        Dim patIni As String

        ' A line qualifies when no character before the span follows a tab or four whitespace
        ' characters, which excludes indented code lines. Any number of backticks may delimit a
        ' span.
        pat = "(?m)^((?<!\t)(?<!\s{4}).)*(?<backquote>`+)\s*(?<text>.+?)\s*\k<backquote>.*$"

        Dim mc As Match = Regex.Match(BookPages.CurrentBookTitle, pat)
        While mc.Success
            colStrTag = "code"

            Dim sorM As String = mc.Value

            patIni = "(?<backquote>`+)\s*(?<text>.+?)\s*\k<backquote>"

            For Each mc1 As Match In Regex.Matches(mc.Value, patIni)

                pat = EscapeRegex(mc1.Value)

                colStrText = BookPages.EscapeHtml(mc1.Groups("text").Value, True)

                rep = "<" + colStrTag + colStrFeet + ">" + colStrText + "</" + colStrTag + ">"
                sorM = Regex.Replace(sorM, pat, rep)
            Next

            pat = EscapeRegex(mc.Value)
            rep = sorM
            BookPages.CurrentBookTitle = Regex.Replace(BookPages.CurrentBookTitle, pat, rep)
            ' A snapshot of the whole text is written to 1.txt in the temp folder after every
            ' converted line.
            BookPages.WriteTextFile("1.txt", BookPages.TempDirectory, BookPages.CurrentBookTitle)

            mc = mc.NextMatch()
        End While

    End Sub

    ''' <summary>
    ''' The same conversion as ConvertCodeSpans, but Regex.Matches collects the matches up front;
    ''' they also refer to the text before any rewrite.
    ''' </summary>
    Public Sub ConvertCodeSpansPerLine(ordWork As BackgroundWorker)

        Dim colStrTag As String = ""

        Dim colStrFeet As String = ""
        Dim colStrClass As String = ""
        Dim colStrTemp As String = ""
        Dim colStrText As String = ""

        Dim pat As String
        Dim rep As String
        Dim patIni As String

        pat = "(?m)^((?<!\t)(?<!\s{4}).)*(?<backquote>`+)\s*(?<text>.+?)\s*\k<backquote>.*$"

        For Each mc As Match In Regex.Matches(BookPages.CurrentBookTitle, pat)
            colStrTag = "code"

            Dim sorM As String = mc.Value

            patIni = "(?<backquote>`+)\s*(?<text>.+?)\s*\k<backquote>"

            For Each mc1 As Match In Regex.Matches(mc.Value, patIni)

                pat = EscapeRegex(mc1.Value)

                colStrText = BookPages.EscapeHtml(mc1.Groups("text").Value, True)

                rep = "<" + colStrTag + colStrFeet + ">" + colStrText + "</" + colStrTag + ">"
                sorM = Regex.Replace(sorM, pat, rep)
            Next

            pat = EscapeRegex(mc.Value)
            rep = sorM
            BookPages.CurrentBookTitle = Regex.Replace(BookPages.CurrentBookTitle, pat, rep)
            BookPages.WriteTextFile("1.txt", BookPages.TempDirectory, BookPages.CurrentBookTitle)
        Next

    End Sub

    ''' <summary>
    ''' Converts '![alt](path "title")' and reference images into &lt;img&gt; tags that point into
    ''' the package's images folder, and copies each image file there.
    ''' </summary>
    Public Function ConvertImages(sorMWork As String, ordWork As BackgroundWorker) As String

        Dim colStrTag As String = ""

        Dim colStrText As String = ""
        Dim colStrFeet As String = ""

        Dim colStrTitle As String = ""
        Dim colStrCh1 As String = ""

        Dim colStrOther As String = ""
        Dim colStrUrl As String = ""
        Dim colStrBracket As String = ""
        Dim booPayAtt As Boolean = False

        Dim pat As String
        Dim rep As String

        Dim repAll As String


        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        ' Image syntax on lines indented by four spaces or a tab is skipped. Otherwise the shape
        ' is the same as the link pattern in ConvertLinks, with '!' in front.
        pat = "(?m)(?<!^((( ){4}|\t).*))!\[(?<text>[^\[\]\r\n]+)]\s*(?<bracket>[\(\[])(?<url>[^\(\[\r\n\s""']+)(?:\s+[""'\(](?<title>.+)[""'\)])*[\)\]]"

        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        i = 0
        For Each mc As Match In mcs
            i += 1
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-Images...", (i).ToString(), (intCount).ToString()))

            ' The same edition caps as for links, counted in ImageCount: Basic stops at the 21st
            ' image and Standard at the 201st.
            ImageCount += 1
            Select Case BookPages.Edition.Level
                Case EditionLevel.Trial
                    If ImageCount > 0 Then
                        Exit For
                    End If
                Case EditionLevel.Basic
                    If ImageCount > 20 Then
                        Exit For
                    End If
                Case EditionLevel.Standard
                    If ImageCount > 200 Then
                        Exit For
                    End If
                Case EditionLevel.Professional
                    Exit Select
                Case EditionLevel.Enterprise
                    Exit Select
            End Select

            pat = EscapeRegex(mc.Value)


            colStrBracket = mc.Groups("bracket").Value
            Select Case colStrBracket
                Case "("
                    colStrUrl = mc.Groups("url").Value
                    colStrTitle = mc.Groups("title").Value

                Case "["
                    colStrCh1 = mc.Groups("url").Value
                    If colStrCh1 = "" Then
                        colStrCh1 = mc.Groups("text").Value
                    End If

                    ' The lookup uses the url group, so '![alt][logo]' resolves 'logo' from
                    ' CurrentBookTitle.
                    Dim colStrTemp As String = ResolveReferenceLink(mc.Groups("url").Value, ordWork)
                    Dim maTemp As Match = Regex.Match(colStrTemp, "(?<url>[^\|\r\n]+)*\|(?<title>[^\|\r\n]+)*")
                    colStrUrl = maTemp.Groups("url").Value
                    colStrTitle = maTemp.Groups("title").Value

                    booPayAtt = True
            End Select

            ' Forward slashes become backslashes, so 'img/a.png' turns into 'img\a.png'; it then
            ' gets a leading '\' and is appended to BookPages.InitialDirectory.
            colStrUrl = Regex.Replace(colStrUrl, "/", "\")

            Dim colStrFileUrl As String = ""

            ' Only a drive-letter path whose folder and file names are word characters counts as
            ' absolute, such as 'C:\pics\a.png'. A path with a space or a hyphen fails this test
            ' and is treated as relative.
            If Regex.IsMatch(colStrUrl, "(?m)^[a-zA-Z]:(?:\\\w+)+\.\w+$") Then
                colStrFileUrl = colStrUrl
            Else
                colStrUrl = If(Left(colStrUrl, 1) <> "\", "\" & colStrUrl, colStrUrl)

                colStrFileUrl = BookPages.InitialDirectory + colStrUrl
            End If

            ' An empty file name leaves the image syntax unconverted, and nothing is copied.
            Dim colStrImg As String = BookPages.GetFileNameWithExtension(colStrFileUrl)
            If colStrImg <> "" Then

                ' src always points to ImagesRelativePath plus the file name, whatever folder the
                ' image came from. The title and alt go through SecurityElement.Escape and are
                ' left out when empty.
                colStrUrl = " src = """ + BookPages.ImagesRelativePath + "/" + colStrImg + """"
                colStrTitle = If(colStrTitle = "", "", " title=""" + System.Security.SecurityElement.Escape(colStrTitle) + """")

                colStrText = mc.Groups("text").Value
                colStrText = If(colStrText = "", "", " alt = """ + System.Security.SecurityElement.Escape(colStrText) + """")

                rep = "<img class = ""width100""" & colStrUrl + colStrText + colStrTitle & " />"
                sorMWork = Regex.Replace(sorMWork, pat, rep)

                If booPayAtt Then
                    ' For reference images only the text of the definition line is removed; its
                    ' line break stays behind as an empty line.
                    pat = "(?m)^( ){0,4}\[" & EscapeRegex(colStrCh1) & "]:.*$"
                    sorMWork = Regex.Replace(sorMWork, pat, "")
                    booPayAtt = False
                End If

                BookPages.ReportStepProgress(ordWork, True, String.Format(UiLocalizer.Resources.GetString("PromptMGetPicinfo", UiLocalizer.UiCulture) + "{0}", colStrFileUrl))

                ' A failed copy shows a not-found message and the loop goes on; the <img> tag is
                ' already in the text by then.
                Try
                    FileCopy(colStrFileUrl, BookPages.ImagesDirectory & "\" & colStrImg)
                Catch ex As Exception
                    MsgBox(UiLocalizer.Resources.GetString("PromptFileNotFound", UiLocalizer.UiCulture))
                End Try
            End If

        Next

        Return sorMWork

    End Function


    ''' <summary>
    ''' Replaces '[^id]' references with noteref links, collects the matching definitions as
    ''' &lt;aside&gt; elements and writes them to annotation.xhtml. It edits
    ''' BookPages.CurrentBookTitle line by line and returns it, so the input must be that same text.
    ''' With no reference lines, the input comes back unchanged.
    ''' </summary>
    Public Function ConvertFootnotes(sorMWork As String, ordWork As BackgroundWorker) As String

        'footnote


        BookPages.ReportStepProgress(ordWork, False, UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture))

        Dim colStrTag As String = ""
        Dim colStrFeet As String = ""
        Dim colStrClass As String = ""

        Dim colStrTemp As String = ""

        Dim colStrText As String = ""
        Dim colStrBody As String = ""

        Dim pat As String
        Dim rep As String

        Dim repAll As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer

        repAll = ""

        Dim strSource As String = sorMWork

        ' A reference line must start with a non-whitespace character and have at least two
        ' characters before '[^'. This leaves out indented code and the '[^1]: ...' definition
        ' lines themselves. Ids must end in digits, as in '[^1]' or '[^note2]'.
        pat = "(?m)^(?:[^ \t].+)\[\^(?<text>\w*\d+)](?:.*)"

        mcs = Regex.Matches(sorMWork, pat)
        intCount = mcs.Count
        For Each mc As Match In mcs
            BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture)))

            sorMWork = mc.Value

            pat = "\[\^(?<id>\w*\d+)]"

            For Each mc1 As Match In Regex.Matches(sorMWork, pat)
                BookPages.AddFootnotes = True

                ' DocumentExporter.ProcessedCount counts footnotes across calls: Basic stops at
                ' the 21st and Standard at the 501st.
                DocumentExporter.ProcessedCount += 1
                Select Case BookPages.Edition.Level
                    Case EditionLevel.Trial
                        If DocumentExporter.ProcessedCount > 0 Then
                            Exit For
                        End If
                    Case EditionLevel.Basic
                        If DocumentExporter.ProcessedCount > 20 Then
                            Exit For
                        End If
                    Case EditionLevel.Standard
                        If DocumentExporter.ProcessedCount > 500 Then
                            Exit For
                        End If
                    Case EditionLevel.Professional
                        Exit Select
                    Case EditionLevel.Enterprise
                        Exit Select
                End Select

                BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) + ": {0}/{1} {2}%", DocumentExporter.ProcessedCount, intCount, (DocumentExporter.ProcessedCount / intCount) * 100))

                colStrFeet = mc1.Groups("id").Value
                ' ExtractFootnoteText also deletes the definition from CurrentBookTitle. strSource
                ' is therefore re-read after the call, and the line is written back into that
                ' updated text.
                colStrTemp = ExtractFootnoteText(colStrFeet, ordWork)

                strSource = BookPages.CurrentBookTitle

                pat = EscapeRegex(mc1.Value)
                ' For id 1 this gives <a epub:type="noteref" href = "#ftn_1" id =
                ' "ftnref_1"><sup>[1]</sup></a>. BuildFootnoteAside writes the matching ftn_1
                ' target and a link back to ftnref_1.
                rep = "<a epub:type=""noteref"" href = ""#ftn_" + colStrFeet + """ id = ""ftnref_" + colStrFeet + """><sup>[" + colStrFeet + "]</sup></a>"

                sorMWork = Regex.Replace(sorMWork, pat, rep)

                repAll += BuildFootnoteAside(colStrTemp, colStrFeet, ordWork)

            Next

            ' The original line, as an escaped literal, is replaced by its rewritten form
            ' throughout the updated text.
            pat = EscapeRegex(mc.Value)
            rep = sorMWork
            sorMWork = Regex.Replace(strSource, pat, rep)

            BookPages.CurrentBookTitle = sorMWork
        Next

        ' The annotation page is written on every call, with an empty div when no footnote was
        ' found.
        WriteAnnotationPage(repAll, ordWork)

        Return sorMWork
    End Function


    ''' <summary>
    ''' Returns the converted text of the '[^id]:' definition and deletes that definition from
    ''' CurrentBookTitle.
    ''' </summary>
    Public Function ExtractFootnoteText(sorMWork As String, ordWork As BackgroundWorker) As String

        Dim colStrTemp As String = ""

        ' The id is inserted unescaped, and ConvertFootnotes only passes ids made of word
        ' characters ending in digits. The definition runs from the marker over its first line and
        ' any indented lines after a blank line, and it must end with a line break.
        Dim patIni As String = "(?m)^\[\^" & sorMWork & "]:\s*(?:\r?\n)?(?<text>(?<l1>(?: {4}|\t))?.*\r?\n?(?<l2>\r?\n(?: {4}|\t).*\r?\n)*)\r?\n"

        Dim mc As Match = Regex.Match(BookPages.CurrentBookTitle, patIni)
        If mc.Success Then

            colStrTemp = mc.Groups("text").Value

            ' One indent level is removed so that continuation paragraphs are not read as code by
            ' ConvertBlockElements.
            colStrTemp = Regex.Replace(colStrTemp, "(?<=\r?\n)( {4}|\t)", "")

            colStrTemp = ConvertBlockElements(colStrTemp, ordWork)
        End If
        ' With no definition, mc.Value is empty. An empty pattern replaced by an empty string
        ' leaves the text unchanged, and an empty note text is returned.
        patIni = EscapeRegex(mc.Value)
        BookPages.CurrentBookTitle = Regex.Replace(BookPages.CurrentBookTitle, patIni, "")
        Return colStrTemp
    End Function


    ''' <summary>
    ''' Wraps one converted footnote in &lt;aside epub:type="footnote"&gt;. Its first paragraph
    ''' becomes an annotation paragraph that starts with a link back to the reference.
    ''' </summary>
    Public Function BuildFootnoteAside(sorMWork As String, footnoteId As String, ordWork As BackgroundWorker) As String
        sorMWork = sorMWork.Replace(ChrW(2), "")
        sorMWork = sorMWork.Replace(ChrW(3), "")


        Dim colStrText As String


        Dim colStrOther As String
        Dim colStrClass As String = ""
        Dim colStrMet As String = ""
        Dim colStrTemp As String = ""
        Dim colStrTitle As String = ""

        Dim pat As String
        Dim rep As String
        Dim repAll As String

        Dim mcs As MatchCollection

        Dim intCount As Integer
        Dim i As Integer


        pat = "^(?<p>\<p\>(?:　)*)"
        rep = vbTab + "<p class = ""annotation"">" + BookPages.BuildIndent("") + "<a href = ""#ftnref_" + footnoteId + """ id = ""ftn_" + footnoteId + """>[" + footnoteId + "]</a> "
        sorMWork = Regex.Replace(sorMWork, pat, rep)


        System.Diagnostics.Debug.Print(String.Format("[{0}]", sorMWork))

        colStrTemp += "<aside epub:type=""footnote"">" + vbCrLf
        colStrTemp += sorMWork + vbCrLf
        colStrTemp += "</aside>" + vbCrLf

        Return colStrTemp
    End Function

    ''' <summary>
    ''' Builds annotation.xhtml from the XHTML header, a head with the localized title and the
    ''' stylesheet link, a heading, the asides inside div.annotation, and the footer.
    ''' </summary>
    Public Sub WriteAnnotationPage(sorMWork As String, ordWork As BackgroundWorker)

        Dim colStrTitle As String
        Dim colStrCh1 As String

        Dim colStrPath As String


        ' The heading level follows BookPages.CutDepth, so with CutDepth 2 the page gets an <h2>
        ' heading.
        colStrCh1 = "<h" + BookPages.CutDepth.ToString.Trim + ">" + UiLocalizer.Resources.GetString("strAnnotation", UiLocalizer.UiCulture) + "</h" + BookPages.CutDepth.ToString.Trim + ">" + vbCrLf
        colStrCh1 += "<div class = " + """" + "annotation" + """" + ">" + vbCrLf
        colStrCh1 += sorMWork
        colStrCh1 += "</div>"

        colStrTitle = BookPages.GetXhtmlHeader() + vbCrLf +
            "<head>" + vbCrLf +
            "  <title>" + UiLocalizer.Resources.GetString("strAnnotation", UiLocalizer.UiCulture) + "</title>" + vbCrLf +
            "  <link href=""" + BookPages.StylesheetFolder + "/" + BookPages.StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf +
            "</head>" + vbCrLf +
            vbCrLf +
            "<body>" + vbCrLf

        colStrPath = colStrTitle + colStrCh1 + BookPages.GetXhtmlFooter()

        ' The page goes to BookPages.OutputFolder3 and replaces any annotation.xhtml written by an
        ' earlier call.
        BookPages.WriteTextFile("annotation.xhtml", BookPages.OutputFolder3, colStrPath)
    End Sub

    ''' <summary>
    ''' Turns backslash escapes such as '\*' or '\#' into the plain characters. It runs after
    ''' emphasis, so escaped delimiters are not read as markup.
    ''' </summary>
    Public Function UnescapeMarkdown(sorMWork As String, ordWork As BackgroundWorker, Optional boverRide As Boolean = False) As String

        BookPages.ReportStepProgress(ordWork, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & "Blackslashes..."))

        ' With boverRide True, the text is returned as it is, after the progress report.
        If boverRide Then Return sorMWork

        ' Each pattern is EscapeRegex of a backslash pair: EscapeRegex("\*") gives \\\*, which
        ' matches a literal backslash followed by '*'. The backslash-backslash pair is handled
        ' first.
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\\"), "\")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\`"), "`")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\*"), "*")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\_"), "_")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\{"), "{")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\}"), "}")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\["), "[")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\]"), "]")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\("), "(")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\)"), ")")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\#"), "#")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\+"), "+")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\-"), "-")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\."), ".")
        sorMWork = Regex.Replace(sorMWork, EscapeRegex("\!"), "!")

        Return sorMWork
    End Function

    Private Sub PrintSampleRules()

        Dim list As System.Collections.Generic.List(Of ReplacementRule)

        Dim listMx As New System.Collections.Generic.List(Of ReplacementRule)
        listMx.Add(New ReplacementRule With {
            .Pattern = "(\r?\n){2}(?<para>(\S.*(\r?\n)?)*?)(\r?\n){1}",
            .Replacement = "<p>${para}</p>"
            })
        listMx.Add(New ReplacementRule With {
            .Pattern = "(\r?\n){2}(?<para>(\S.*(\r?\n)?)*?)(\r?\n){1}",
            .Replacement = "<p>${para}</p>"
            })
        listMx.Add(New ReplacementRule With {
            .Pattern = "Tadpole",
            .Replacement = 400
            })
        listMx.Add(New ReplacementRule With {
            .Pattern = "Pinwheel",
            .Replacement = 25
            })
        listMx.Add(New ReplacementRule With {
            .Pattern = "Milky Way",
            .Replacement = 0
            })
        listMx.Add(New ReplacementRule With {
            .Pattern = "Andromeda",
            .Replacement = 3
            })

        list = listMx

        For Each js As ReplacementRule In list
            Console.WriteLine(js.Pattern & "  " & js.Replacement)
        Next js
    End Sub


    ''' <summary>
    ''' Pairs a regular-expression pattern with the text that replaces it.
    ''' </summary>
    Public Class ReplacementRule

        Public Property Pattern As String

        Public Property Replacement As String

    End Class

End Module
End Namespace
