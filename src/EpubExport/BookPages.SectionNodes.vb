Imports System.Text.RegularExpressions
Imports BookPacker
Imports Ebook.Navigation
Imports Ebook.Text
Imports Localization

Namespace EpubExport
Partial Module BookPages


    '信息页
    ''' <summary>建立信息页面并填入信息</summary>
    Public Sub LoadBookInfo()
        Dim clsid As New Guid("00020906-0000-0000-C000-000000000046")
        Dim doc As Interop.WordDocument
        doc = New Interop.WordDocument()
        Dim i As Integer
        ' BookInfo is replaced on every call, so nothing from a previous book survives into this
        ' one.
        BookInfo = Nothing
        BookInfo = New Ebook.Metadata.BookMetadata
        WordApp.Visible = False
        If FileIO.FileSystem.FileExists(TempDirectory & "/copyright.doc") = True Then
            doc = WordApp.Documents.Open(TempDirectory & "/copyright.doc")
            With doc
                .Activate()
                Dim pos As Integer
                For i = 1 To .Paragraphs.Count
                    ' VB's Trim removes only spaces, so the paragraph mark that ends Word range
                    ' text is still present after it.
                    Dim line As String = Trim(.Paragraphs(i).Range.Text)
                    ' Drops that final paragraph mark; a Word paragraph always holds at least that
                    ' mark, so the length here is at least one.
                    line = Left(line, Len(line) - 1)
                    ' The last separator splits key from value, with the full-width slash tried
                    ' first: "ISBN/123" gives pos 5, key "ISBN" and value "123". A key that itself
                    ' contains a separator never matches any Case below.
                    pos = InStrRev(line, "／")
                    If pos = 0 Then pos = InStrRev(line, "/")
                    If pos <> 0 Then
                        Dim key As String = Left(line, pos - 1)
                        ' Chinese (simplified and traditional) and English labels share a Case,
                        ' and each stores the text after the separator into the BookInfo property
                        ' that Case assigns; lines with unknown keys are ignored.
                        Select Case key
                            Case "书名", "报刊", "書名", "報刊", "Book Title"
                                BookInfo.Title = Mid(line, pos + 1)
                            Case "副书名", "副書名", "Subtitle"
                                BookInfo.Creator = Mid(line, pos + 1)
                            Case "作者", "Author"
                                BookInfo.Language = Mid(line, pos + 1)
                            Case "译者", "譯者", "Translator"
                                BookInfo.Identifier = Mid(line, pos + 1)
                            Case "刊期", "Issue"
                                BookInfo.Coverage = Mid(line, pos + 1)
                            Case "出版", "Publisher"
                                BookInfo.Subject = Mid(line, pos + 1)
                            Case "出版日期", "Publish Date"
                                BookInfo.Relation = Mid(line, pos + 1)
                            Case "开本", "開本", "Format"
                                BookInfo.Date = Mid(line, pos + 1)
                            Case "页码", "頁碼", "Pages"
                                BookInfo.Pages = Mid(line, pos + 1)
                            Case "字数", "字數", "Words"
                                BookInfo.Format = Mid(line, pos + 1)
                            Case "ISBN"
                                BookInfo.Rights = Mid(line, pos + 1)
                            Case "定价", "定價", "Price"
                                BookInfo.Contributor = Mid(line, pos + 1)
                            Case "类别", "類別", "Book Type"
                                BookInfo.SeriesName = Mid(line, pos + 1)
                            Case "制作声明", "製作聲明", "Copyright Notice"
                                BookInfo.Version = Mid(line, pos + 1)
                            Case "编校团队", "团队", "編校團隊", "團隊", "Teams"
                                BookInfo.TocPath = Mid(line, pos + 1)
                            Case "排版制作", "制作", "排版製作", "製作", "Contributor"
                                BookInfo.SeriesIndex = Mid(line, pos + 1)
                            Case "制作版本", "製作版本", "版本", "Book Ver"
                                BookInfo.FilePath = Mid(line, pos + 1)
                            Case "制作时间", "製作時間", "Create Date"
                                BookInfo.SortKey = Mid(line, pos + 1)
                        End Select
                    End If
                Next

                ' The document is closed before the With block ends, so the Word instance is not
                ' left holding the file.
                .Close()
            End With
            ' After the loop, the Notice column always overwrites whatever the document's notice
            ' line put into Version.
            BookInfo.Version = Trim(BookTable.Rows(CurrentRowIndex)("Notice").ToString)
        Else
            Call LoadMetadataFromRow(CurrentRowIndex)
        End If
        '样式名
        Dim cssName As String = Trim(BookTable.Rows(CurrentRowIndex)("cssname").ToString)
        ' A DIY style name, whether localized or literal, is prefixed with SeriesIndex, which in
        ' the document path comes from the "排版制作"/"Contributor" line.
        If cssName = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture) Or cssName = "EpubSTAR-DIY" Then
            cssName = BookInfo.SeriesIndex & cssName
        Else
            ' Branded style names written as "name(author,date)" lose the author part: "EpubSTAR
            ' Classic(Ann,v2)" becomes "EpubSTAR Classic(v2)". Greedy groups mean the last comma
            ' inside the parentheses separates author from date. Text after the closing
            ' parenthesis is kept.
            Dim pattern As String = "(?<name>^(小鹿|EpubSTAR|epubstar|EPUBSTAR|EpubStar|epubStar|Epubstar).*)\((?<author>.*),(?<date>.*)\)"
            Dim replacement As String = "${name}(${date})"
            cssName = Regex.Replace(cssName, pattern, replacement)
        End If
        BookInfo.NavPath = cssName
        ' Description and Editor each read the clock separately, so the two stamps can differ
        ' slightly.
        BookInfo.Description = "EpubSTAR-" & StripDateSeparators(Format(Now(), "s"))
        BookInfo.Editor = Now.ToString("s")
    End Sub

    ''' <summary>
    ''' 添加并获取一个章节节点
    ''' </summary>
    ''' <param name="order">原始编号</param>
    ''' <param name="title">标题</param>
    ''' <param name="level">顶层目录</param>
    ''' <returns>章节对象</returns>
    Public Function CreateSection(ByVal order As Integer, ByVal title As String, ByVal level As String) As NavPoint
        ' Removes up to nine leading "#" marks and keeps what follows: "## Preface" becomes
        ' " Preface", and Trim below removes the space.
        title = Regex.Replace(title, "^#{1,9}(.*)", "$1")
        ' Strips any HTML-like tags from the heading so only its visible text is compared and
        ' stored.
        title = Regex.Replace(title, "</?[^>]+>", "")
        CurrentItem = New NavPoint
        CurrentItem.Order = order
        CurrentItem.Identifier = Trim(title)
        ' Alternative wordings of the "how to read" heading, passed as one comma-joined string to
        ' FileEncodings.ContainsToken.
        Dim howToReadTitles As String = "如何唯美地阅读本书,如何唯美地阅读EPUB电子书,如何唯美地阅读EPUB书,如何唯美地阅读EPUB,如何唯美地阅读电子书"
        '特定目录
        Select Case True
            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingBookBrief", UiLocalizer.UiCulture) Or CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingBrief", UiLocalizer.UiCulture)
                CurrentItem.Label = "brief.xhtml"
                CurrentItem.Href = "brief"
            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingBriefContent", UiLocalizer.UiCulture)
                CurrentItem.Label = "briefcontent.xhtml"
                CurrentItem.Href = "briefcontent"
            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingBriefAuthor", UiLocalizer.UiCulture) Or CurrentItem.Identifier = "Author"
                CurrentItem.Label = "briefauthor.xhtml"
                CurrentItem.Href = "briefauthor"

            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingContents", UiLocalizer.UiCulture)
                CurrentItem.Label = "contents.xhtml"
                CurrentItem.Href = "contents"
                ' Flags such as HideContentsEntry, HasFootnotes, HasHowToRead, HasCopyrightPage
                ' and HasBackCover are only ever set to True here, never cleared.
                HideContentsEntry = True
            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strFootnotes", UiLocalizer.UiCulture)
                CurrentItem.Label = "annotation.xhtml"
                CurrentItem.Href = GetFileNameWithoutExtension("annotation.xhtml")
                HasFootnotes = True

            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingAbout", UiLocalizer.UiCulture)
                CurrentItem.Label = "about.xhtml"
                CurrentItem.Href = "about"
            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) Or FileEncodings.ContainsToken(CurrentItem.Identifier, howToReadTitles)
                CurrentItem.Label = "howtoread.xhtml"
                CurrentItem.Href = "howtoread"
                HasHowToRead = True

            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", UiLocalizer.UiCulture) Or CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", UiLocalizer.UiCulture) Or CurrentItem.Identifier = "Notes"
                CurrentItem.Label = "notes.xhtml"
                CurrentItem.Href = "notes"

            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingCopyrightPage", UiLocalizer.UiCulture)
                CurrentItem.Label = "copyright.xhtml"
                CurrentItem.Href = "copyright"
                HasCopyrightPage = True
            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture) Or CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingDalratix", UiLocalizer.UiCulture) Or CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture) Or CurrentItem.Identifier = "封底"
                CurrentItem.Label = "backcover.xhtml"
                CurrentItem.Href = "backcover"
                HasBackCover = True

            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingPreface", UiLocalizer.UiCulture) Or CurrentItem.Identifier = "Preface" Or CurrentItem.Identifier = "Foreword"
                ' Each preface gets its own number from ParagraphIndex, so a second preface
                ' becomes "preface2" rather than overwriting "preface1".
                BookBuilder.ParagraphIndex += 1
                CurrentItem.Href = "preface" & BookBuilder.ParagraphIndex
                CurrentItem.Label = CurrentItem.Href & ".xhtml"

            Case CurrentItem.Identifier = UiLocalizer.Resources.GetString("strHeadingPostScript", UiLocalizer.UiCulture)
                BookBuilder.ChapterCount += 1
                CurrentItem.Href = "postscript" & BookBuilder.ChapterCount
                CurrentItem.Label = CurrentItem.Href & ".xhtml"
            Case level = "appendix1"
                ' An appendix1 heading starts a new appendix group and resets the sub-counter: the
                ' first gives "appendix1_0", and a later appendix2 gives "appendix1_1".
                BookBuilder.ChapterNumber += 1
                BookBuilder.SectionNumber = 0
                CurrentItem.Href = "appendix" & BookBuilder.ChapterNumber & "_" & BookBuilder.SectionNumber
                CurrentItem.Label = CurrentItem.Href & ".xhtml"
            ' A title beginning "附录", "附錄" or "Appendix" is numbered as a sub-appendix even when
            ' level says otherwise. It uses the current ChapterNumber, which is 0 if no appendix1
            ' came first, assuming the counter starts at 0.
            Case level = "appendix2" Or Left(CurrentItem.Identifier, 2) = "附录" Or Left(CurrentItem.Identifier, 2) = "附錄" Or Left(CurrentItem.Identifier, 8) = "Appendix"
                BookBuilder.SectionNumber += 1
                CurrentItem.Href = "appendix" & BookBuilder.ChapterNumber & "_" & BookBuilder.SectionNumber
                CurrentItem.Label = CurrentItem.Href & ".xhtml"

            Case level = "h1"
                ' Levels h1 and h2 share PageCount/FileCounter. The sequence h1, h2, h2, h1 yields
                ' suffixes 1_0, 1_1, 1_2, 2_0 after ChapterPrefix, assuming both counters start at
                ' 0.
                BookBuilder.PageCount += 1
                BookBuilder.FileCounter = 0
                CurrentItem.Href = ChapterPrefix & BookBuilder.PageCount & "_" & BookBuilder.FileCounter
                CurrentItem.Label = CurrentItem.Href & ".xhtml"

            Case level = "h2"
                BookBuilder.FileCounter += 1
                CurrentItem.Href = ChapterPrefix & BookBuilder.PageCount & "_" & BookBuilder.FileCounter
                CurrentItem.Label = CurrentItem.Href & ".xhtml"
        End Select
        ' Entries with order 0 are returned but not recorded; the others are keyed by their order
        ' as text.
        If CurrentItem.Order <> 0 Then ChapterItems.Add(CurrentItem, CStr(order))
        Return CurrentItem
    End Function

    ''' <summary>
    ''' Holds the NavPoint from the latest CreateSection call and is overwritten on each call.
    ''' </summary>
    Public CurrentItem As NavPoint
End Module
End Namespace
