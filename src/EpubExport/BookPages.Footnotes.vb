' Produces small pieces of XHTML for an EPUB build from per-book settings: indent prefixes, a
' styled first letter for a chapter's opening paragraph, escaped text, and the footnote links
' between chapter files and annotation.xhtml. Most routines read the current settings row,
' BookTable.Rows(CurrentRowIndex), so that index must point at the right book before they are
' called. MarkInitialSection and BuildInitialLetter work as a pair through
' BookBuilder.ChapterStarted: the first sets the flag and the second uses and clears it.
' ApplyTextIndent and GetParagraphIndent are linked through the row's ptext-indent column.
' EscapeHtml stores the HTML style that EscapeHtmlInPlace later reuses. ProcessFootnotes expects
' the chapter files and annotation.xhtml to already exist in OutputFolder3, and it rewrites both
' on disk.
Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports BookPacker
Imports Ebook.Navigation
Imports Ebook.Text
Imports Localization

Namespace EpubExport
    Partial Module BookPages
        ''' <summary>
        ''' Set by each EscapeHtml call from the current row, or from the config file as a fallback;
        ''' EscapeHtmlInPlace reads it without refreshing it.
        ''' </summary>
        Public _htmlStyle As HtmlStyle
        ''' <summary>
        ''' ApplyTextIndent chooses its prefix from this field, not from the row's IndentStyle
        ''' column that BuildIndent reads.
        ''' </summary>
        Public _indentStyle As IndentStyle

        ''' <summary>
        ''' Chinese UI cultures get the Chinese home page; every other culture gets the English one.
        ''' </summary>
        Sub OpenHomePage()
            Select Case UiLocalizer.UiCulture.ToString()
                Case "zh-CN", "zh-TW", "zh-HK", "zh-MO", "zh-SG"
                    ShellOpen("http://www.ebookstudio.example/epubstar/epubstar_cn.html")
                Case Else
                    ShellOpen("http://www.ebookstudio.example/epubstar/epubstar_en.html")
            End Select

        End Sub
        ''' <summary>
        ''' Marks the start of a real chapter so that BuildInitialLetter decorates only the
        ''' chapter's first paragraph.
        ''' </summary>
        Sub MarkInitialSection(sTagName As String, sLineTxt As String)

            Dim sName As String

            ' A comma-separated list of front-matter headings in simplified Chinese, traditional
            ' Chinese and English. It is matched as a whole token list, so a heading from this
            ' list does not count as a chapter start.
            sName = "简介,本书简介,内容简介,作者简介,封面,扉页,目录,编书者说,制作说明,老牛读书　快乐生活,版权信息,版权页," _
                & "簡介,本書簡介,內容簡介,作者簡介,封面,扉頁, 目錄,編書者說,製作說明,老牛讀書　快樂生活,版權資訊,版權頁," _
                & "Brief,About This Book,About Author,Cover,Title Page,Contents,Editor's Notes,,NOTES,Happy Reading,Happy Living,Copyright," _
                & "BRIEF,ABOUT THIS BOOK,ABOUT AUTHOR,COVER,TITLE PAGE,CONTENTS,EDITOR'S NOTES,NOTES,HAPPY READING,HAPPY LIVING,COPYRIGHT"

            ' Only h2 headings can start a chapter. The flag is only ever set to True here, never
            ' cleared, so a following front-matter heading does not undo an earlier chapter start.
            If (sTagName = "h2") AndAlso (Not FileEncodings.ContainsToken(sLineTxt.Trim, sName)) Then
                BookBuilder.ChapterStarted = True
            End If

        End Sub
        ''' <summary>
        ''' Returns an extra span that wraps the first character of the trimmed line, or an empty
        ''' string. It returns an empty string when the line is blank, when the edition level is
        ''' jsauNone, or when no chapter start is pending.
        ''' </summary>
        Function BuildInitialLetter(sLineText As String) As String

            Dim bIsSpanMode As Boolean
            Dim sLine As String

            If sLineText.Trim = "" Then Return ""

            Select Case Edition.Level
                Case CssItem.jsauNone
                    Return ""
                Case CssItem.jsauClass
                    ' In class mode the raised-initial span is suppressed, but the sinking-initial
                    ' span is still produced.
                    bIsSpanMode = True
                Case CssItem.jsauSpan
                    bIsSpanMode = False
                Case CssItem.jsauImg
                    bIsSpanMode = False
                Case CssItem.jsauText
                    bIsSpanMode = False
            End Select

            sLine = ""
            If BookBuilder.ChapterStarted Then
                ' The style is read from the current row for each chapter, so books with different
                ' settings can each use their own initial style.
                BookBuilder.Mode = BookTable.Rows(CurrentRowIndex)("InitialStyle")
                Dim sName As String = ""
                Select Case BookBuilder.Mode
                    Case BookBuilder.BuildMode.Plain
                        sLine = ""
                    Case BookBuilder.BuildMode.InitialRaise
                        ' For example, "  Once upon" in InitialRaise mode gives <span
                        ' class="initialraise">O</span>.
                        If Not bIsSpanMode Then sLine = "<span class=""initialraise"">" & Left(sLineText.Trim, 1) & "</span>"

                    Case BookBuilder.BuildMode.InitialSinking
                        sLine = "<span class=""initialsinking"">" & Left(sLineText.Trim, 1) & "</span>"

                End Select
                ' The flag is cleared, so later paragraphs of the same chapter get no initial.
                ' This happens even in Plain mode, where nothing is emitted.
                BookBuilder.ChapterStarted = False
            Else
                sLine = ""
            End If
            Return sLine

        End Function
        ''' <summary>
        ''' Builds a leading indent for a title from the row's IndentStyle. The value is compared
        ''' late-bound as an Object, and any style not listed returns an empty string.
        ''' </summary>
        Function BuildIndent(sTitle As String) As String

            Dim sLine As String = ""
            Dim objTEMP As Object
            objTEMP = BookTable.Rows(CurrentRowIndex)("IndentStyle")

            If (objTEMP = IndentStyle.gNoIndent OrElse objTEMP = IndentStyle.gIndent2NotAlignTop) Then
                sLine = ""
            ElseIf (objTEMP = IndentStyle.gIndent2) Then
                ' Two ideographic (full-width) spaces are added, unless the title already starts
                ' with two, so an existing indent is not doubled.
                If Not (Left(sTitle, 2) = "　　") Then sLine = "　　"

            ElseIf (objTEMP = IndentStyle.gIndent2NotAlign) Then
                ' Four no-break space entities are added, unless the title already begins with
                ' four ASCII spaces.
                If Not (Left(sTitle, 4) = "    ") Then sLine = "&#160;&#160;&#160;&#160;"

            End If

            Return sLine

        End Function
        ''' <summary>
        ''' Same prefixes as BuildIndent, but driven by _indentStyle. It also zeroes the row's
        ''' ptext-indent so that GetParagraphIndent will indent later paragraphs.
        ''' </summary>
        Function ApplyTextIndent(sTitle As String) As String

            Dim sLine As String = ""

            ' A blank title gets no prefix, and the row is left untouched.
            If Trim(sTitle) = "" Then
                sLine = ""
                Return sLine
            End If
            Select Case _indentStyle
                Case IndentStyle.gNoIndent, IndentStyle.gIndent2NotAlignTop
                    sLine = ""
                Case IndentStyle.gIndent2
                    If Not (Left(sTitle, 2) = "　　") Then sLine = "　　"
                    ' Setting this column to "0" is what lets GetParagraphIndent produce a prefix
                    ' afterwards.
                    BookTable.Rows(CurrentRowIndex)("ptext-indent") = "0"
                Case IndentStyle.gIndent2NotAlign
                    If Not (Left(sTitle, 4) = "    ") Then sLine = "&#160;&#160;&#160;&#160;"
                    BookTable.Rows(CurrentRowIndex)("ptext-indent") = "0"

            End Select
            Return sLine

        End Function
        ''' <summary>
        ''' Gives two ideographic spaces only when the row's ptext-indent is zero and the line is
        ''' not blank. A line that already starts with two such spaces gets nothing, so a paragraph
        ''' never ends up with four.
        ''' </summary>
        Function GetParagraphIndent(sLineText As String) As String

            Dim sLine As String

            sLine = ""
            If BookTable.Rows(CurrentRowIndex)("ptext-indent") <> 0 Then GoTo exit_label
            If Trim(sLineText) = "" Then GoTo exit_label

            If Not (Left(sLineText, 2) = "　　") Then sLine = "　　"

exit_label:

            Return sLine
        End Function
        ''' <summary>
        ''' Moves each footnote from annotation.xhtml either into the chapter that references it
        ''' (InPage) or keeps it in annotation.xhtml with two-way links (SeparateFile). Each chapter
        ''' file and annotation.xhtml are rewritten after each chapter, so the footnotes already
        ''' handled stay removed or relinked for the next chapter.
        ''' </summary>
        Sub ProcessFootnotes(mybgworker As BackgroundWorker)

            Dim RegexPattern As String
            Dim noteRefPattern As String
            Dim annotationPattern As String
            Dim orgHtmlString As String
            Dim ftnBuf As String
            Dim sItem As NavPoint
            Dim rgxMatch As Match, rgxMatches As MatchCollection, rgxmatch2 As Match
            Dim ftnFileFullName As String
            Dim myStreamReader As StreamReader
            Dim myStreamReader2 As StreamReader
            Dim rgxMatchCount As Integer
            Dim ftnHrefID As String, ftnRefID As String, ftnRefTxt As String
            Dim strTarget As String
            Dim annotationbBody As String, annotationTitleBefore As String, annotationTitleAfter As String
            Dim annotationfilefullname As String

            ' Books flagged with footnotes always use the separate annotation file; other books
            ' take the mode number from the row's AnnotationStyle column.
            If HasFootnotes Then
                Annotations = AnnotationMode.SeparateFile
            Else
                Annotations = Val(BookTable.Rows(CurrentRowIndex)("AnnotationStyle"))
            End If
            ReportStepProgress(mybgworker, True, UiLocalizer.Resources.GetString("PromptMPreOpensource", UiLocalizer.UiCulture))
            orgHtmlString = ""
            annotationfilefullname = OutputFolder3 & "\" & "annotation.xhtml"
            ' Without annotation.xhtml there is nothing to distribute, so the chapters are left
            ' exactly as they are.
            If FileIO.FileSystem.FileExists(annotationfilefullname) Then
                myStreamReader = File.OpenText(annotationfilefullname)
                orgHtmlString = myStreamReader.ReadToEnd
                myStreamReader.Close()
            Else
                Exit Sub
            End If

            For Each sItem In ChapterItems
                ReportStepProgress(mybgworker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) + "{0}/{1}-" + UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) + "-{2}",
                                                      sItem.Order, CStr(ChapterItems.Count), sItem.Identifier))
                ftnBuf = Nothing
                ' sItem.Label is used as the chapter's file name inside OutputFolder3, and it is
                ' reused below as the target of the back-links.
                ftnFileFullName = OutputFolder3 & "\" & sItem.Label

                If FileIO.FileSystem.FileExists(ftnFileFullName) Then
                    myStreamReader2 = File.OpenText(ftnFileFullName)
                    ftnBuf = myStreamReader2.ReadToEnd()
                    myStreamReader2.Close()
                Else
                    MsgBox(UiLocalizer.Resources.GetString("PromptFileNotFound", UiLocalizer.UiCulture) + Chr(13) + ftnFileFullName)
                    ' A missing chapter file stops processing for the remaining chapters, but the
                    ' InPage cleanup after the loop still runs.
                    Exit For
                End If

                RegexPattern = ""
                strTarget = ""
                noteRefPattern = "<a\s*epub:type\s*=\s*""noteref""\s*href\s*=\s*""#(?<hrefid>[^\<\>id""]*)""\s*\bid\b\s*=\s*""(?<nrefid>[^\<\>idID""]*)"">(?<sup1>\<sup\>)*(?<nreftxt>[^\<\>id]*)(?<sup2>\</sup\>)*</a>"

                ftnRefID = ""
                ftnHrefID = ""
                ftnRefTxt = ""
                rgxMatchCount = 0
                rgxMatches = Regex.Matches(ftnBuf, noteRefPattern)
                For Each rgxMatch In rgxMatches
                    rgxMatchCount += 1
                    ' Group 1 is the href target without the '#', group 2 is the link's own id,
                    ' and group 4 is the visible marker text. For example, href="#n1" id="r1"
                    ' gives ftnRefID "n1" and ftnHrefID "r1".
                    ftnRefID = rgxMatch.Groups(1).ToString().Trim
                    ftnHrefID = rgxMatch.Groups(2).ToString().Trim
                    ftnRefTxt = rgxMatch.Groups(4).ToString().Trim

                    ' Finds the aside whose back-link points to this reference's id (for example
                    ' href="#r1") and whose own id equals the reference's target (for example
                    ' id="n1"). The lazy line repetition stops the match at the first closing
                    ' aside tag, and group 1 captures the whole aside.
                    annotationPattern = "(?<annotation>(?m)^\<aside epub:type=""footnote""\>\r?\n[\t ]*.*\<a\shref\s*=\s*""#(?<hrefid>" & ftnHrefID & ")""\s*\bid\b\s*=\s*""(?<nrefid>" & ftnRefID & ")"">(?<sup1>\<sup\>)*(?<nreftxt>[^\<\>id]*)(?<sup2>\</sup\>)*</a>.*(?:\r?\n)*(?:.*\r?\n)*?\</aside>)"
                    rgxmatch2 = Regex.Match(orgHtmlString, annotationPattern)
                    annotationbBody = ""
                    annotationTitleBefore = ""
                    annotationTitleAfter = ""
                    If rgxmatch2.Success Then

                        annotationbBody = rgxmatch2.Groups(1).ToString().Trim()
                        Select Case Annotations
                            Case AnnotationMode.InPage

                                ' For the first matched reference, the block opens a footnote div
                                ' with a title; for the last, it closes the div. When there is
                                ' only one reference, Case 1 both opens and closes the div,
                                ' because the IIf checks whether it is also the last.
                                Select Case rgxMatchCount
                                    Case 1
                                        annotationTitleBefore = vbCrLf & vbCrLf & "<div class = ""annotation"">" & vbCrLf & "<p class = ""annotationtitle"">" & BuildIndent("") & "【" & UiLocalizer.Resources.GetString("strFootnotes", UiLocalizer.UiCulture) & "】</p>" & vbCrLf
                                        annotationTitleAfter = IIf(rgxMatchCount = rgxMatches.Count, "</div>" & vbCrLf, "")
                                    Case rgxMatches.Count
                                        annotationTitleBefore = ""
                                        annotationTitleAfter = "</div>" & vbCrLf
                                    Case Else
                                        annotationTitleBefore = ""
                                        annotationTitleAfter = ""
                                End Select

                                RegexPattern = "\s*(?<body></body>)"
                                strTarget = annotationTitleBefore & vbCrLf & annotationbBody & vbCrLf & annotationTitleAfter & vbCrLf & "${body}"
                                ' The footnote is placed just before </body>, so the notes pile up
                                ' at the end of the chapter in reference order.
                                ftnBuf = Regex.Replace(ftnBuf, RegexPattern, strTarget)

                                RegexPattern = annotationPattern
                                strTarget = ""
                                ' The note is removed from annotation.xhtml so it is not
                                ' duplicated; annotation.xhtml is deleted at the end anyway.
                                orgHtmlString = Regex.Replace(orgHtmlString, RegexPattern, strTarget)

                            Case AnnotationMode.SeparateFile

                                If rgxMatchCount = 1 Then
                                    ' The first note of each chapter is preceded by a heading one
                                    ' level below CutDepth that carries the chapter identifier,
                                    ' grouping that chapter's notes in annotation.xhtml.
                                    annotationTitleBefore = vbCrLf & vbCrLf & "<h" & (CutDepth + 1).ToString.Trim & ">" & sItem.Identifier.Trim & "</h" & (CutDepth + 1).ToString.Trim & ">" & vbCrLf & vbCrLf
                                Else
                                    annotationTitleBefore = ""
                                End If

                                RegexPattern = annotationPattern
                                strTarget = annotationTitleBefore & "${annotation}"
                                If Regex.IsMatch(orgHtmlString, RegexPattern, RegexOptions.IgnoreCase) Then
                                    orgHtmlString = Regex.Replace(orgHtmlString, RegexPattern, strTarget)
                                End If

                                RegexPattern = "(?<a1><a\s*epub:type\s*=\s*""noteref""\s*href\s*=\s*"")#" & ftnRefID & "(?<a2>""\s*\bid\b\s*=\s*""(?<nrefid>[^\<\>id" & "ID""]*)"">(?<sup1>\<sup\>)*(?<nreftxt>[^\<\>id]*)(?<sup2>\</sup\>)*</a>)"
                                ' The reference now points into the annotation file. For example,
                                ' href="#n1" becomes href="annotation.xhtml#n1".
                                strTarget = "${a1}annotation.xhtml#" & ftnRefID & "${a2}"

                                ftnBuf = Regex.Replace(ftnBuf, RegexPattern, strTarget)

                                RegexPattern = "(?<a1><a\s*href\s*=\s*"")#" & ftnHrefID & "(?<a2>""\s*id\s*=\s*""" & ftnRefID & """>[^<>]*</a>)"
                                ' The back-link points to the chapter file. For example, with
                                ' Label "c1.xhtml", href="#r1" becomes href="c1.xhtml#r1".
                                strTarget = "${a1}" & sItem.Label & "#" & ftnHrefID & "${a2}"
                                If Regex.IsMatch(orgHtmlString, RegexPattern, RegexOptions.IgnoreCase) Then
                                    orgHtmlString = Regex.Replace(orgHtmlString, RegexPattern, strTarget)
                                End If

                        End Select

                    End If

                Next
                Using StreamWriter1 As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(ftnFileFullName, False)
                    StreamWriter1.Write(ftnBuf)
                End Using

                Using StreamWriter2 As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(annotationfilefullname, False)
                    StreamWriter2.Write(orgHtmlString)
                End Using

            Next

            ' In InPage mode every matched note now lives in a chapter, so the separate annotation
            ' file is removed from the output.
            If Annotations = AnnotationMode.InPage Then
                If FileIO.FileSystem.FileExists(annotationfilefullname) Then
                    FileIO.FileSystem.DeleteFile(annotationfilefullname)
                Else
                    Exit Sub
                End If
            End If
        End Sub

        Sub ShowMessage()
            MsgBox(CopyrightText)
        End Sub
        ''' <summary>
        ''' Only the zh-CN culture gets the Chinese donation page; other Chinese cultures get the
        ''' English one.
        ''' </summary>
        Sub OpenDonatePage()
            Select Case UiLocalizer.UiCulture.ToString()
                Case "zh-CN"
                    ShellOpen("http://www.ebookstudio.example/epubstar/donate.html")
                Case Else
                    ShellOpen("http://www.ebookstudio.example/epubstar/donate_en.html")
            End Select
        End Sub
        Function IsDisabled() As Boolean
            Dim bDisabled As Boolean
            Return bDisabled
        End Function
        Function EscapeHtml(sText As String, Optional bStaticString As Boolean = False) As String
            Dim ex As Exception

            Try
                ' Ampersands are escaped first; done later, it would turn the entities added below
                ' into "&amp;lt;" and the like.
                sText = Regex.Replace(sText, "&", "&amp;")

                ' IIf evaluates both branches, so ReadConfigValue is called even when the row
                ' already has a style; the config value is used only when the row's column is
                ' empty.
                _htmlStyle = IIf(BookTable.Rows(CurrentRowIndex)("HtmlStyle") = "", ReadConfigValue("Options", "HtmlStyle", Nothing), BookTable.Rows(CurrentRowIndex)("HtmlStyle"))
                ' Angle brackets are kept as markup unless the style is gNoChange or the caller
                ' marks the text as a static string.
                If _htmlStyle = HtmlStyle.gNoChange Or bStaticString Then
                    sText = Regex.Replace(sText, "<", "&lt;")
                    sText = Regex.Replace(sText, ">", "&gt;")
                End If
                sText = Regex.Replace(sText, "©", "&copy;")
                sText = Regex.Replace(sText, "®", "&reg;")
                sText = Regex.Replace(sText, "™", "&#8482;")

                ' For vertical writing, curly double quotes become 「」 and curly single quotes
                ' become 『』, the forms used in vertical text.
                PageProgression = Val(BookTable.Rows(CurrentRowIndex)("WritingMode"))
                If PageProgression = WritingDirection.Vertical Then
                    sText = Regex.Replace(sText, ChrW(&H201C), "「")
                    sText = Regex.Replace(sText, ChrW(&H201D), "」")
                    sText = Regex.Replace(sText, "‘", "『")
                    sText = Regex.Replace(sText, "’", "』")

                End If

                Return sText

            Catch ex
                MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) + vbCrLf + ex.Message)
                ' On an error, the text is returned with only the replacements made before the
                ' failure.
                Return sText
            End Try

        End Function
        ''' <summary>
        ''' Performs the same replacements as EscapeHtml, but as literal string replacements. It
        ''' uses the _htmlStyle left by the last EscapeHtml call and has no static-string option.
        ''' </summary>
        Function EscapeHtmlInPlace(sText As String) As String
            Dim ex As Exception
            Try
                sText = sText.Replace("&", "&amp;")

                If _htmlStyle = HtmlStyle.gNoChange Then
                    sText = sText.Replace("<", "&lt;")
                    sText = sText.Replace(">", "&gt;")
                End If
                sText = sText.Replace("©", "&copy;")
                sText = sText.Replace("®", "&reg;")
                sText = sText.Replace("™", "&#8482;")

                ' The writing mode is re-read from the current row on each call, so this function
                ' matches EscapeHtml for the same row.
                PageProgression = Val(BookTable.Rows(CurrentRowIndex)("WritingMode"))
                If PageProgression = WritingDirection.Vertical Then
                    sText = sText.Replace(ChrW(&H201C), "「")
                    sText = sText.Replace(ChrW(&H201D), "」")
                    sText = sText.Replace("‘", "『")
                    sText = sText.Replace("’", "』")

                End If
                Return sText

            Catch ex
                MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) + vbCrLf + ex.Message)
                Return sText
            End Try
        End Function

    End Module
End Namespace
