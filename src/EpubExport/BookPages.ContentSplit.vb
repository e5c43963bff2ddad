' Declares option enums for indenting, notes, writing direction, export formats and modes, an
' edition record and shared module state, and splits a converted book's HTML into one XHTML page
' per section. SplitContentIntoFiles marks split points with the ^c^ token, either before headings
' down to the book row's cutDepth or, if none are found, about every CutParagraphs lines, and then
' cuts the text on that token. Each kept piece gets a navigation entry from CreateSection and a
' stylesheet-linked XHTML header and footer, and is written to OutputFolder3. Some pieces also
' fill BookInfo.Publisher or leave a plain-text copy in TempDirectory. StripControlChars is a
' separate small helper.
Imports System.Text.RegularExpressions
Imports Ebook.Metadata
Imports Ebook.Text
Imports Ebook.Navigation
Imports Localization

Namespace EpubExport
Partial Module BookPages

#Region "存储路径"
#End Region

#Region "其他变量"
#Region "ccm"
    ''' <summary>
    ''' Several names share each value, so Enum.ToString or a stored name cannot tell which alias
    ''' was meant; code that checks these options has to compare values, not names.
    ''' </summary>
    Public Enum IndentStyle
        Normal = 0
        Css = 0
        gNoIndent = 0
        None = 1
        DropCap = 1
        gIndent2NotAlignTop = 1
        Space = 2
        gIndent2 = 2
        Diy = 3
        Original = 3
        gIndent2NotAlign = 3
    End Enum
    Public Enum AnnotationMode
        InPage = 0
        SeparateFile = 1
        Endnotes = 1
        inLine = 1
    End Enum
    Public Enum WritingDirection
        Horizontal = 0
        Vertical = 1
        Verticality = 1
        DoubleDefault = 2
    End Enum
    ''' <summary>
    ''' Many format names fall onto five values: Epub2 and DTBook are both 0, and Html equals Kindle
    ''' (2). A Select Case on this enum cannot tell such aliases apart.
    ''' </summary>
    Public Enum ExportFormat2
        Epub2 = 0
        Epub = 0
        SingleFile = 0
        DAISY_202 = 0
        DTBook = 0
        Epub3 = 1
        Epub32 = 2
        Epub3Fixed = 2
        EpubFixedLayout = 2
        Html = 2
        Kindle = 2
        azw3f = 2
        Mobi6 = 3
        Mobi = 3
        Mobi7 = 3
        PlainText = 3
        Mobi8 = 4
        Azw3 = 4
        Kf8 = 4
    End Enum
    ''' <summary>
    ''' The second group, Guider to Totle, reuses the values of the first (Friendly equals Docx, 1),
    ''' so two sets of names share the range 0 to 6.
    ''' </summary>
    Public Enum ExportMode
        Doc = 0
        WordToEpub = 0
        WordTwoThr = 0
        Docx = 1
        Wps = 1
        WpsOffice = 1
        WordHtmlToEpub = 1
        Txt = 2
        TxtToEpub = 2
        WpsInside = 2
        Txts = 3
        Texts = 3
        TxtsToEpub = 3
        Markdown = 4
        MarkdownToEpub = 4
        BookRTF = 4
        Html = 5
        HtmlToEpub = 5
        Chm = 6
        ChmToEpub = 6
        Left = 6
        Guider = 0
        Friendly = 1
        Netizen = 2
        Expert = 3
        Totle = 5
    End Enum
    ' Values of the edition record's fields. Each field has its own names; the lowest of each
    ' is 0. An unregistered copy has that for every field but Kind, which is Basic (2).
    Public Enum CssItem
        None = 0
        Common = 0
        bdINI = 0
        键 = 0
        Free = 0
        jsauNone = 0
        Unregistered = 0
        EasyMode = 0
        Minimal = 0
        Txt = 0
        Simple = 0
        Trial = 1
        Pocket = 1
        bdLite = 1
        文 = 1
        jsauClass = 1
        ExpertLite = 1
        Rtf = 1
        Rising = 2
        bdStandard = 2
        jsauSpan = 2
        Basic = 2
        Awe = 2
        Multi = 2
        MultiSimple = 2
        Standard = 3
        Convenient = 3
        bdPro = 3
        jsauImg = 3
        Epub = 3
        Professional = 4
        Touching = 4
        bdFull = 4
        jsauText = 4
        Extended = 4
        Mobi = 4
        Enterprise = 5
        Full = 5
        Microsoft = 5
        Advanced = 6
        Ultimate = 7
    End Enum
    ''' <summary>
    ''' Implicit values run from Trial = 0 to Enterprise = 4. They do not line up with CssItem,
    ''' where Trial is 1 and Basic is 2.
    ''' </summary>
    Public Enum EditionLevel
        Trial
        Basic
        Standard
        Professional
        Enterprise
    End Enum
    Public Enum enmMode
        Lite
        STD
        PRO
        Stuff
        Sons
    End Enum
    Public Enum enu_Clean_Outline
        H1toH5
        H1toH7
        H1toH9
        AllLevels
    End Enum
    ' The edition (licence) record: every gate in the program reads it.
    Public Structure CoverOptions
        Public Title As String
        Public FileName As String
        Public Identifier As String
        Public Level As CssItem
        Public Summary As String
        Public Source As String
        Public Notes As String
        Public Mode As CssItem
        Public Kind As CssItem
        Public CssLevel As CssItem
        Public CssMode As CssItem
        Public BookForm As CssItem
        Public OutlineMode As enu_Clean_Outline
        Public CurModifiedIniCount As Integer
        Public epubstar_versionType As String
        Public epubstar_subAppVer As String
    End Structure
    Public Enum HtmlStyle
        gNoChange = 0
        Hidden = 1
        Visible = 1
    End Enum
    Public Enum DisplayStyle
        Beside = 0
        SideBySide = 0
        Floating = 1
        Float = 1
        NoFloat = 2
    End Enum
    ' The book-list and options panes of the View menu.
    Public ToolStripModeList As Boolean
    Public ToolStripModeOptions As Boolean
    Public ImageNoteStyle As DisplayStyle
    Public ImageDivOpen As Boolean
    Public WordTemplatePath As String
    Public AboutText As String
    Public ContentFileCount As Integer
    Public LastCssRowIndex As Integer
    Public BetaNumber As String
    Public LanguageResources As System.Resources.ResourceManager
    ' The registration in use; its owner is empty while the copy is unregistered.
    Public Structure RegisteredUser
        Public Owner As String
        Public Email As String
        Public AccountNumber As String
    End Structure
    Public UserInfo As RegisteredUser
#End Region
#End Region

#Region "版本控制"

    ''' <summary>
    ''' 拆分为单个主题
    ''' </summary>
    Public Function SplitContentIntoFiles(content As String, worker As System.ComponentModel.BackgroundWorker) As Integer
        ' Holds the full page text (header, section body and footer) for the piece being written.
        Dim astrData As String

        '标题类型
        Dim cutTag As String
        ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplit", UiLocalizer.UiCulture))
        ' An empty cutDepth means depth 2. Any value other than 1 to 6 falls to Case Else and also
        ' searches h[1-2], but cutTag keeps the raw value, which is used later to build headTag.
        cutTag = IIf(BookTable.Rows(CurrentRowIndex)("cutDepth") = "", 2, BookTable.Rows(CurrentRowIndex)("cutDepth"))
        Dim findTag As String = Nothing
        Select Case cutTag
            Case "1"
                findTag = "h1"
            Case "2"
                findTag = "h[1-2]"
            Case "3"
                findTag = "h[1-3]"
            Case "4"
                findTag = "h[1-4]"
            Case "5"
                findTag = "h[1-5]"
            Case "6"
                findTag = "h[1-6]"
            Case Else
                findTag = "h[1-2]"
        End Select
        ReportStepProgress(worker, False, UiLocalizer.Resources.GetString("PromptMSplitTag", UiLocalizer.UiCulture) + "...")
        ' s is the marker inserted into the text and ss is the same token escaped for Regex.Split,
        ' so the two must be changed together.
        Dim s As String = "^c^"
        Dim ss As String = "\^c\^"
        Dim cap As String
        Dim rep As String
        Dim brfind As Boolean = False
        Dim brCount As Integer = 0

        '寻找同行的 标题

        rep = "(?<n>\n)(?<main><" + findTag + "[^<>]*>)"
        cap = "${n}" + s + "${main}"
        If System.Text.RegularExpressions.Regex.IsMatch(content, rep) Then
            content = System.Text.RegularExpressions.Regex.Replace(content, rep, cap)
            brfind = True
        End If

        '没有找到同行的，做段落的处理
        If Not brfind Then
            Dim zd As Integer
            Dim lines() As String
            Dim Count As Integer
            Dim Minline As Integer
            Dim i As Integer
            Dim m As Integer
            lines = Regex.Split(content, "\r?\n")
            Count = lines.Count
            Minline = BookTable.Rows(CurrentRowIndex)("CutParagraphs")
            zd = Int(Count / Minline)
            For m = 1 To zd - 1
                i = Minline * m + 1
                If i = 1 Then Continue For
                If i = lines.Count - 1 Then Continue For
                ' Moves forward to the next line that starts with a block tag (<h, <p, <t, <d, <s,
                ' <u or <o, in any case), so a cut never lands on a continuation line. If no such
                ' line remains, no further markers are placed.
                While i < lines.Count AndAlso Not (Left(lines(i), 2).ToLower = "<h".ToLower Or
                    Left(lines(i), 2).ToLower = "<p".ToLower Or
                    Left(lines(i), 2).ToLower = "<t".ToLower Or
                    Left(lines(i), 2).ToLower = "<d".ToLower Or
                    Left(lines(i), 2).ToLower = "<s".ToLower Or
                    Left(lines(i), 2).ToLower = "<u".ToLower Or
                    Left(lines(i), 2).ToLower = "<o".ToLower)
                    i = i + 1
                End While
                If i >= lines.Count Then Exit For
                lines(i) = s + lines(i)
                brCount = brCount + 1

            Next
            ' Rejoins with CRLF, so in this mode every line ending becomes CRLF whatever it was
            ' before.
            content = Join(lines, vbCrLf)
        End If
        Dim k As Integer = 0
        Dim f As String = "((.*\r?\n)*?)" + "\^c\^"
        Dim parts() As String
        Dim header As String
        Dim sections() As String
        ' The first piece is the text before the first marker. It can be empty, in which case it
        ' is skipped below.
        parts = System.Text.RegularExpressions.Regex.Split(content, ss)
        For Each fragment As String In parts
            '自动命名
            ReportStepProgress(worker, True, String.Format(UiLocalizer.Resources.GetString("PromptMSplitFile", UiLocalizer.UiCulture) + "{0}/{1}", CStr(k + 1), parts.Count))
            ' Drops leading lines made only of empty paragraph tags and spacing characters, then
            ' any leading <br /> lines, so the title is read from the first line with content.
            fragment = System.Text.RegularExpressions.Regex.Replace(fragment, "^((<p>)*[\s| 　|\b&nbsp;\b|\b&#160;\b]*(</p>)*)*\r?\n", "")
            fragment = System.Text.RegularExpressions.Regex.Replace(fragment, "^(<br />\r?\n)*", "")
            ' Skipped pieces do not advance k, so numbering and the sections array stay
            ' contiguous.
            If fragment = "" Then Continue For
            If fragment = "&nbsp;" Then Continue For
            ' The array grows by one slot for each piece that is kept.
            ReDim Preserve sections(k)
            sections(k) = fragment
            Dim sectionLines() As String = Regex.Split(sections(k), "\r?\n")
            Dim title As String = sectionLines(0).Trim
            Dim headTag As String = ""
            ' A first line such as <h2 class="x">Preface</h2> gives headTag h2 and title Preface.
            ' A heading with nested tags or a slash in its opening tag does not match, and the
            ' whole line is left as the title.
            Dim r As Match = Regex.Match(title, "<(h\d)[^<>\/]*>([^<>\/]*)</(h[^<>\/]*)>")
            If r.Success Then '断开的标题
                headTag = r.Groups(1).Value
                title = r.Groups(2).Value
            End If
            If title = "封面" AndAlso IsOxenBook() Then Continue For        '不拆分封面
            ' The first piece, and any piece without a recognised heading, takes the configured
            ' depth as its headTag. Its title is the untrimmed first line with <br /> turned into
            ' spaces and all tags removed. For piece 0 this replaces even a heading that matched.
            If k = 0 Or headTag = "" Then
                headTag = "h" + cutTag.ToString
                title = Regex.Replace(sectionLines(0), "<br />", " ")
                title = Regex.Replace(title, "</?[^>]+>", "")
            End If
            Dim Tag As New NavPoint
            ' Section numbers start at 1 for the first kept piece.
            Tag = CreateSection(k + 1, title, headTag)
            ' A briefs heading always wins: its HTML overwrites Publisher. A notes heading only
            ' fills Publisher if nothing has set it yet.
            If FileEncodings.ContainsToken(Tag.Identifier, UiLocalizer.Resources.GetString("strHeadingBriefs", UiLocalizer.UiCulture)) Then
                BookInfo.Publisher = sections(k)
            End If
            If BookInfo.Publisher = "" And FileEncodings.ContainsToken(Tag.Identifier, UiLocalizer.Resources.GetString("strHeadingNotes", UiLocalizer.UiCulture)) Then
                BookInfo.Publisher = sections(k)
            End If
            ' These checks read CurrentItem rather than Tag. They write a tag-stripped plain-text
            ' copy named after Tag.Href into TempDirectory.
            If CurrentItem.Href = "copyright" Then
                Dim t As String = Regex.Replace(sections(k), "</?[^>]+>", "")
                WriteTextFile(Tag.Href + ".txt", TempDirectory, t)
            End If
            If CurrentItem.Href = "backcover" Then
                Debug.Print(sections(k))
                Dim t As String = Regex.Replace(sections(k), "</?[^>]+>", "")
                Debug.Print(t)
                WriteTextFile(Tag.Href + ".txt", TempDirectory, t)
            End If
            ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) + "{0}/{1}-" + UiLocalizer.Resources.GetString("PromptMTagSave", UiLocalizer.UiCulture) + "-{2}", Tag.Order, CStr(ChapterItems.Count), Tag.Identifier))
            ' Each page gets its own head, titled with the section's identifier and linking the
            ' stylesheet by the relative path StylesheetFolder/StylesheetName.
            header = GetXhtmlHeader() + vbCrLf + "<head>" + vbCrLf + "  <title>" & Tag.Identifier & "</title>" + vbCrLf +
                "  <link href=" + """" + StylesheetFolder + "/" + StylesheetName + """ rel=" + """stylesheet""" + " type=" + """text/css" + """ />" + vbCrLf +
                "</head>" + vbCrLf + vbCrLf +
                "<body>" + vbCrLf

            astrData = header & sections(k) & GetXhtmlFooter()
            ' A piece is still counted when CurrentItem's label is annotation.xhtml, but no page
            ' is written for it.
            If CurrentItem.Label <> "annotation.xhtml" Then WriteTextFile(Tag.Label, OutputFolder3, astrData)
            k = k + 1
        Next
        ' Returns the index of the last kept piece: three kept pieces give 2, and none gives -1.
        Return k - 1

    End Function

    ''' <summary>
    ''' 去字符
    ''' </summary>

    Public Function StripControlChars(ByVal text As String) As String

        ' Removes only U+0001 to U+0003. Every other control character passes through unchanged.
        text = text.Replace(ChrW(1), "")
        text = text.Replace(ChrW(2), "")
        text = text.Replace(ChrW(3), "")
        Return text
    End Function


#End Region

End Module
End Namespace
