' Builds the EPUB navigation page contents.xhtml and writes it to OutputFolder3, in one of two
' ways. WriteContentsFile writes each TocEntries item as a flat three-line list item. It then runs
' five regex passes in which ReformatNestedItems folds each run of deeper items under the item
' before it into a nested <ol>. WriteNestedContentsFile instead nests while it walks the entries,
' tracking open levels in depth and asking BuildNavClose for closing tags. Both write hidden
' front-matter links, a one-time separator before back-matter headings, and a hidden landmarks
' nav. Both write the same path, so whichever runs later replaces the earlier file.
Imports System.Text.RegularExpressions
Imports Ebook.Manifest

Namespace EpubExport
Partial Module BookPages

#Region "Contents.xhtml"

    ''' <summary>
    ''' contents.xhtmlを作成
    ''' </summary>
    Public Sub WriteContentsFile()

        Dim hiddenAttr As String = ""
        ' The localized contents heading serves three purposes: it is the page title and the nav
        ' heading, and it is the value compared against entry.MediaType to drop the contents page
        ' from the entry loop.
        Dim contentsHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingContents", Localization.UiLocalizer.UiCulture)

        Dim headSection = "<head>" & vbCrLf & _
      "  <title>" & contentsHeading & "</title>" & vbCrLf & _
      "  <link href=""" & StylesheetFolder & "/" & StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf & _
      "</head>" & vbCrLf + vbCrLf & "<body>" & vbCrLf

        Dim aboutItem As String = ""
        Dim hasPart As Boolean = False
        Dim separatorLine As String = ""
        Dim separatorAdded As Boolean = False

        Dim aboutHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingAbout", Localization.UiLocalizer.UiCulture)
        If AddCopyright Then
            aboutItem = "<li><a class = ""c1"" href = ""about.xhtml"">" + aboutHeading + "</a></li>" & vbCrLf
        Else
            aboutItem = "<li class = ""c1""><span>" + aboutHeading + "</span></li>" & vbCrLf
        End If
        '== checked
        Dim tocOpen As String = "<nav epub:type=""toc"">" & _
                            vbCrLf & vbCrLf & Indentation(1) & "<h2>" & contentsHeading & "</h2>" & vbCrLf & _
            Indentation(1) & "<ol class = ""contents"">" & vbCrLf
        Dim tocItems As String = ""
        Dim landmarkIndent As Integer = 2
        Dim itemIndent As Integer = landmarkIndent

        hiddenAttr = " hidden=""hidden"""
        '== checked
        Dim coverHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingCovr", Localization.UiLocalizer.UiCulture)
        ' Each front-matter item is a single-line <li><a ...></a></li>. The nesting regex needs
        ' <li> alone on its line, so these items never take part in nesting.
        tocItems += Indentation(itemIndent) + "<li" + hiddenAttr + "><a class = ""c2"" " + "href = ""cover.xhtml"">" + coverHeading + "</a></li>" + vbCrLf

        Dim titlePageHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingTitlePage", Localization.UiLocalizer.UiCulture)
        tocItems += Indentation(itemIndent) + "<li" + hiddenAttr + "><a class = ""c2"" " + "href = ""titlepage.xhtml"">" + titlePageHeading + "</a></li>" + vbCrLf

        Dim copyrightPageHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingCopyrightPage", Localization.UiLocalizer.UiCulture)
        Dim copyrightHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingCopyright", Localization.UiLocalizer.UiCulture)
        If HasCopyrightPage Then
            tocItems += Indentation(itemIndent) + "<li" + hiddenAttr + "><a class = ""c2"" " + "href = ""copyright.xhtml"">" + copyrightPageHeading + "</a></li>" + vbCrLf
        End If
        If Not HideContentsEntry Then
            '== checked
            tocItems += Indentation(itemIndent) + "<li" + hiddenAttr + "><a class = ""c2"" " + "href = ""contents.xhtml"">" + contentsHeading + "</a></li>" + vbCrLf
        End If

        Dim depthOffset As Integer = 0
        Dim entry, previousEntry, nextEntry As ManifestItem
        Dim levelShift As Integer = 0
        Dim nestedOpen As Boolean = False
        For i As Integer = 1 To TocEntries.Count
            entry = CType(TocEntries(i), ManifestItem)
            If entry.MediaType = contentsHeading Then Continue For
            If entry.MediaType = copyrightPageHeading Or entry.MediaType = copyrightHeading Then Continue For

            ' Entries deeper than MaxDepth are dropped entirely and produce no list item.
            If entry.Size <= MaxDepth Then
                Dim anchor As String
                ' Levels 1 and 2 link to the top of their file. Deeper levels add a fragment taken
                ' from Properties. For example, Size 3 with Href "ch1.xhtml" and Properties "s1"
                ' gives href "ch1.xhtml#s1".
                If entry.Size > 2 And entry.Size <= MaxDepth Then
                    anchor = "#" & entry.Properties
                Else
                    anchor = ""
                End If

                Dim classAttr As String
                ' Levels 1 to 9 get class "c1" to "c9". Any other level gets no class, and the
                ' nesting regex, which requires class = "c...", then treats that item as ending a
                ' run of children.
                Select Case entry.Size
                    Case 1
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 2
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 3
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 4
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 5
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 6
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 7
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 8
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case 9
                        classAttr = " class = ""c" & entry.Size.ToString() & """"
                    Case Else
                        classAttr = ""
                End Select

                If entry.Size = 1 Then
                    hasPart = True
                End If

                separatorLine = ""
                ' The separator line is inserted at most once: before the first entry whose title
                ' matches one of the five localized back-matter headings.
                If Not separatorAdded Then

                    If entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingHowtoread", Localization.UiLocalizer.UiCulture) Or
                   entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", Localization.UiLocalizer.UiCulture) Or
                   entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", Localization.UiLocalizer.UiCulture) Or
                   entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingOxenread", Localization.UiLocalizer.UiCulture) Or
                   entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingBackcover", Localization.UiLocalizer.UiCulture) Then

                        '== checked
                        separatorLine = Indentation(itemIndent) + "<li class = ""cline""></li>" & vbCrLf
                        separatorAdded = True
                    End If
                End If

                ' An entry is hidden when FileEncodings.ContainsToken finds its title within the
                ' localized strHiddenContentsItems string. Otherwise hiddenAttr is cleared so the
                ' front-matter setting does not carry over. A hidden item begins with <li
                ' hidden=...> rather than a bare <li>, so the nesting regex cannot match it.
                If Ebook.Text.FileEncodings.ContainsToken(entry.MediaType, Localization.UiLocalizer.Resources.GetString("strHiddenContentsItems", Localization.UiLocalizer.UiCulture)) Then
                    hiddenAttr = " hidden=""hidden"""
                Else
                    hiddenAttr = ""
                End If
                '== checked
                tocItems += separatorLine + Indentation(itemIndent) + "<li" + hiddenAttr + ">" & vbCrLf
                '== checked
                tocItems += Indentation(itemIndent + 1) + "<a" + classAttr + " href = """ & entry.Href & anchor & """>" & _
                    entry.MediaType & "</a>" & vbCrLf
                '== checked
                tocItems += Indentation(itemIndent) + "</li>" & vbCrLf
            End If
        Next

        Dim tocNav As String = tocOpen & tocItems & _
            Indentation(1) & "</ol>" & vbCrLf & "</nav>" & vbCrLf & vbCrLf

        '== checked
        Dim landmarksOpen As String = _
            "<nav epub:type=""landmarks"" hidden=""hidden"">" & vbCrLf & _
            Indentation(1) & "<h2>Landmarks</h2>" & vbCrLf & _
            Indentation(1) & "<ol class = ""contents"">" & vbCrLf

        ' The landmarks nav is hidden and always lists the title page, the contents page and the
        ' start of content, in that order.
        Dim landmarkItems As String = Indentation(landmarkIndent) & _
            "<li><a epub:type=""titlepage"" href=""titlepage.xhtml"">" & titlePageHeading & "</a></li>" & vbCrLf
        If HasCopyrightPage Then
            landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
            "<li><a epub:type=""copyright-page"" href=""copyright.xhtml"">" & copyrightPageHeading & "</a></li>" & vbCrLf
        End If

        landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
            "<li><a epub:type=""toc"" href=""contents.xhtml"">" & contentsHeading & "</a></li>" & vbCrLf
        landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
            "<li><a epub:type=""bodymatter"" href=""" & GetStartHref() & """>Start of Content</a></li>" & vbCrLf

        ' Every level-1 entry is listed as a part landmark, whether or not it was hidden in the
        ' toc list.
        For Each item As ManifestItem In TocEntries
            If item.Size = 1 Then
                landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
                    "<li><a epub:type=""part"" href=""" & item.Href & """>" & item.MediaType & "</a></li>" & vbCrLf
            End If
        Next

        If HasFootnotes Then
            landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
         "<li><a epub:type=""annotation"" href=""annotation.xhtml"">" & Localization.UiLocalizer.Resources.GetString("strFootnotes", Localization.UiLocalizer.UiCulture) & "</a></li>" & vbCrLf
        End If

        If HasHowToRead Then
            landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
         "<li><a epub:type=""help"" href=""howtoread.xhtml"">" & Localization.UiLocalizer.Resources.GetString("strHeadingHowtoread", Localization.UiLocalizer.UiCulture) & "</a></li>" & vbCrLf
        End If
        ' The colophon landmark pointing at backcover.xhtml is added unconditionally.
        landmarkItems = landmarkItems + Indentation(landmarkIndent) & _
         "<li><a epub:type=""colophon"" href=""backcover.xhtml"">" & Localization.UiLocalizer.Resources.GetString("strHeadingBackcover", Localization.UiLocalizer.UiCulture) & "</a></li>" & vbCrLf

        Dim landmarksNav As String = landmarksOpen & landmarkItems & _
            Indentation(1) & "</ol>" & vbCrLf & "</nav>"

        Dim body As String = tocNav & landmarksNav

        Dim pattern As String = ""
        Dim level As Integer

        ' Each pass handles one parent level, so levels above 5 never become parents. A parent
        ' match is a c<level> item followed by one or more items whose class digit differs from
        ' level. Leading whitespace is allowed, so items already indented by an earlier pass can
        ' match again. A parent handled in one pass has its </li> turned into <ol>, so it cannot
        ' match as a parent later.
        For level = 1 To 5
            pattern = "(?m)^(?<cfathermain>[\s\t]*<li>(\r?\n)*^[\s\t]*<a\s*class\s*=\s*""c" &
                level.ToString() &
                ".*</a>(\r?\n)*)(?<cfatherend>[\s\t]*</li>(\r?\n)*)(?<cchild>([\s\t]*<li>(\r?\n)*^[\s\t]*<a\s*class\s*=\s*""c[^" & level.ToString() & "].*</a>(\r?\n)*[\s\t]*</li>(\r?\n)*){1,})"
            Dim evaluator As New MatchEvaluator(AddressOf ReformatNestedItems)

            body = Regex.Replace(body, pattern, evaluator)
        Next

        ' The page is the shared XHTML header, the head section with title and stylesheet link,
        ' the two nav blocks, and the shared footer.
        Dim page As String = GetXhtmlHeader() + headSection + body + GetXhtmlFooter()
        ' File.CreateText overwrites any existing contents.xhtml.
        Dim writer As System.IO.StreamWriter = System.IO.File.CreateText(OutputFolder3 & "\contents.xhtml")
        writer.WriteLine(page)
        writer.Close()
    End Sub
    ''' <summary>
    ''' Turns one regex match (a parent item followed by its child items) into a nested list. The
    ''' parent's closing &lt;/li&gt; becomes &lt;ol&gt;, the children are indented, and a closing
    ''' &lt;/ol&gt; is added. The original &lt;/li&gt; is then appended so it closes the parent
    ''' after the child list.
    ''' </summary>
    Public Function ReformatNestedItems(itemMatch As Match) As String
        Dim result As String = "", closingLine As String = "", originalLine As String = "", indentLevel As Integer = 0, lastIndex As Integer = 0
        Dim lines As String() = Regex.Split(itemMatch.Value, "\r?\n")
        ' The match ends with a newline, so the split leaves an empty final element. lastIndex
        ' therefore points at the last child's </li>. For a parent plus two children, that is 9
        ' lines, 10 elements, and lastIndex = 8.
        lastIndex = lines.Count - 2

        '== checked
        For index As Integer = 0 To lastIndex

            Select Case index
                Case 0, 1
                    indentLevel = 0
                Case 2
                    originalLine = lines(index)
                    ' The parent's </li> is saved first so it can be appended after the child list
                    ' to close the parent.
                    lines(index) = lines(index).Replace("</li>", "<ol>")
                    indentLevel = 1
                Case lastIndex
                    ' The last child's </li> stays in place. A copy with </li> replaced by </ol>,
                    ' indented one step, becomes the extra line that closes the child list.
                    closingLine = Indentation(1) + lines(index).Replace("</li>", "</ol>")
                    indentLevel = 2
                Case Else
                    indentLevel = 2
            End Select
            lines(index) = Indentation(indentLevel) + lines(index)
        Next

        ' The joined lines end with the empty element's line break, so closingLine starts on its
        ' own line and is followed by the saved parent </li>. The parent <li> now encloses <ol>,
        ' the children and </ol>.
        result = Join(lines, vbCrLf) + closingLine + vbCrLf + originalLine + vbCrLf

        Return New String(CType(result, Char()))
    End Function
    ''' <summary>
    ''' Builds the same page as WriteContentsFile but nests while it walks the entries. Each
    ''' &lt;li&gt; is left open and later closed by BuildNavClose with a count derived from the
    ''' level change to the next entry.
    ''' </summary>
    Public Sub WriteNestedContentsFile()
        Dim contentsHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingContents", Localization.UiLocalizer.UiCulture)

        '== checked
        Dim headSection As String = "<head>" & vbCrLf & _
                            "  <title>" & contentsHeading & "</title>" & vbCrLf & _
                "  <link href=""" & StylesheetFolder & "/" & StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf & _
                "</head>" & vbCrLf + vbCrLf & "<body>" & vbCrLf
        Dim aboutItem As String = ""
        Dim hasPart As Boolean = False
        Dim separatorLine As String = "", separatorAdded As Boolean = False

        Dim aboutHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingAbout", Localization.UiLocalizer.UiCulture)
        ' This about entry is a link only when AddCopyright is set, and a plain span otherwise. It
        ' is used as the separator before the first back-matter entry when a level-1 part has
        ' already appeared.
        If AddCopyright Then
            aboutItem = "<li><a class = ""c1"" href = ""about.xhtml"">" + aboutHeading + "</a></li>" & vbCrLf
        Else
            aboutItem = "<li class = ""c1""><span>" + aboutHeading + "</span></li>" & vbCrLf
        End If

        Dim tocOpen As String = "<nav epub:type=""toc"">" & vbCrLf & vbCrLf & Indentation(1) & _
            "<h2>" & contentsHeading & "</h2>" & vbCrLf & Indentation(1) & "<ol class = ""contents"">" & vbCrLf

        Dim tocItems As String = ""
        Dim baseIndent As Integer = 2
        Dim indent As Integer = baseIndent

        '== checked
        Dim coverHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingCovr", Localization.UiLocalizer.UiCulture)
        tocItems += Indentation(indent) + "<li hidden=""hidden""><a class = ""c2"" href = ""cover.xhtml"">" + coverHeading + "</a></li>" & vbCrLf

        Dim titlePageHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingTitlePage", Localization.UiLocalizer.UiCulture)
        tocItems = tocItems + Indentation(indent) + _
            "<li hidden=""hidden""><a class = ""c2"" href = ""titlepage.xhtml"">" + titlePageHeading + "</a></li>" & vbCrLf

        If Not HideContentsEntry Then
            tocItems += Indentation(indent) + "<li hidden=""hidden""><a class = ""c2"" href = ""contents.xhtml"">" + contentsHeading + "</a></li>" & vbCrLf
        End If

        ' depth counts the ancestor <li> elements left open for child lists. It drives how many
        ' closings are emitted when the level goes back up.
        Dim depth As Integer = 0
        Dim entry, previousEntry, nextEntry As ManifestItem
        ' skipped accumulates level jumps of two or more and is never reset, so it pulls all later
        ' indents back. listOpened records that a nested <ol> is open.
        Dim skipped As Integer = 0, listOpened As Boolean = False
        ' inAppendix is set once back-matter or a non-part first entry is seen, and cleared when a
        ' drop back to level 1 closes it out.
        Dim inAppendix As Boolean = False
        For i = 1 To TocEntries.Count
            entry = CType(TocEntries(i), ManifestItem)
            If entry.MediaType <> contentsHeading Then
                ' entry.Index is treated as the 1-based position in TocEntries. The first entry
                ' never reads previousEntry: both the indent branch and the <ol> test avoid it
                ' when Index is 1.
                If entry.Index <> 1 Then
                    previousEntry = CType(TocEntries(i - 1), ManifestItem)
                End If
                ' The last entry uses itself as next. The deeper-level test then fails, and the
                ' closing branch always runs for it.
                If entry.Index <> TocEntries.Count Then
                    nextEntry = CType(TocEntries(entry.Index + 1), ManifestItem)
                Else
                    nextEntry = entry
                End If
                If entry.Size <= MaxDepth Then
                    Dim anchor As String
                    If entry.Size > 2 And entry.Size <= MaxDepth Then
                        anchor = "#" & entry.Properties
                    Else
                        anchor = ""
                    End If

                    Dim appendixStart As Integer
                    ' Appendix-style indenting applies when the first entry is not a part, or
                    ' while inAppendix is set, unless the entry is level 1.
                    If (entry.Index <> 1 And Not inAppendix) OrElse entry.Size = 1 Then
                        appendixStart = 0
                    Else
                        appendixStart = 1
                    End If
                    If appendixStart <> 0 Then
                        ' Appendix indent is one step shallower than normal. For example, Size 2
                        ' gives 2 + 1 - 1 = 2.
                        indent = baseIndent + (entry.Size - 1) - 1
                        inAppendix = True
                    Else
                        Dim firstPart As Integer
                        If entry.Index = 1 AndAlso entry.Size = 1 Then
                            firstPart = 1
                        Else
                            firstPart = 0
                        End If
                        If firstPart <> 0 Then
                            ' A first entry at level 1 gets indent 2 + 1 = 3.
                            indent = baseIndent + entry.Size
                        Else
                            Dim levelGap As Integer
                            ' Jumping levels adds the surplus to skipped. For example, previous
                            ' Size 1 and entry Size 3 gives a gap of 2, so skipped becomes 1 and
                            ' indent = 2 + 2 - 1 = 3.
                            levelGap = entry.Size - previousEntry.Size
                            If levelGap >= 2 Then
                                skipped = skipped + (levelGap - 1)
                            End If
                            indent = baseIndent + (entry.Size - 1) - skipped
                        End If
                    End If
                    If entry.Index > 1 Then
                        Dim listIndent As Integer
                        listIndent = indent
                        ' Going deeper than the previous entry opens a nested <ol> one step inside
                        ' the current indent. The entry itself then sits one further step in.
                        If entry.Size > previousEntry.Size Then
                            listIndent = indent + 1
                            '== checked
                            tocItems += Indentation(listIndent) & "<ol>" & vbCrLf
                            listOpened = True
                        End If
                        ' While a nested list remains open, every entry's indent is pushed one
                        ' step past listIndent.
                        If listOpened Then
                            indent = listIndent + 1
                        End If
                    End If
                    ' Markup tags are stripped from the title before it is written into the link
                    ' text and compared with the back-matter headings.
                    Dim title As String = Regex.Replace(entry.MediaType, "<[^\<>]*>", "")
                    Dim classAttr As String
                    Select Case entry.Size - 1
                        Case 0
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 1
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 2
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 3
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 4
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 5
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 6
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 7
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case 8
                            classAttr = " class = ""c" & entry.Size.ToString() & """"
                        Case Else
                            classAttr = ""
                    End Select

                    If entry.Size = 1 Then
                        hasPart = True
                    End If

                    separatorLine = ""
                    If Not separatorAdded Then
                        '== checked
                        If entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingHowtoread", Localization.UiLocalizer.UiCulture) Or
                       entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", Localization.UiLocalizer.UiCulture) Or
                       entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", Localization.UiLocalizer.UiCulture) Or
                       entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingOxenread", Localization.UiLocalizer.UiCulture) Or
                       entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingCopyright", Localization.UiLocalizer.UiCulture) Then

                            '== checked
                            If hasPart Then
                                separatorLine = Indentation(indent) + aboutItem
                            Else
                                separatorLine = Indentation(indent) + "<li class = ""cline""><span>........</span></li>" & vbCrLf
                            End If
                            separatorAdded = True
                        End If
                    End If

                    ' The <li> is deliberately left open here. Its closing comes from
                    ' BuildNavClose after the next entry's level is known, or later once its
                    ' children are written.
                    tocItems += separatorLine & Indentation(indent) & "<li>" & vbCrLf
                    '== checked
                    tocItems += Indentation(indent + 1) & "<a" & classAttr & " href = """ & entry.Href & anchor & """>" & title & "</a>" & vbCrLf

                    ' When the next entry is deeper, this <li> stays open for the child list and
                    ' depth grows by one.
                    If nextEntry.Size > entry.Size Then
                        depth += 1
                    Else
                        Dim closeCount As Integer = 0
                        Dim nextIsAppendix As Integer
                        Dim nextTitle As String = Regex.Replace(nextEntry.MediaType, "<[^\<>]*>", "")
                        ' The next entry counts as the start of back matter only when not already
                        ' in appendix mode and its stripped title is one of the five headings.
                        ' Everything open is then closed (depth + 1) and appendix mode starts.
                        If inAppendix OrElse
                       Not (nextTitle = Localization.UiLocalizer.Resources.GetString("strHeadingHowtoread", Localization.UiLocalizer.UiCulture) Or
                       nextTitle = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", Localization.UiLocalizer.UiCulture) Or
                       nextTitle = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", Localization.UiLocalizer.UiCulture) Or
                       nextTitle = Localization.UiLocalizer.Resources.GetString("strHeadingOxenread", Localization.UiLocalizer.UiCulture) Or
                       nextTitle = Localization.UiLocalizer.Resources.GetString("strHeadingCopyright", Localization.UiLocalizer.UiCulture)) Then

                            nextIsAppendix = 0
                        Else
                            nextIsAppendix = 1
                        End If
                        If nextIsAppendix <> 0 Then
                            closeCount = depth + 1
                            inAppendix = True
                        Else
                            ' The last entry closes everything open. In appendix mode without
                            ' AddCopyright, it closes only its own item.
                            If entry.Index = TocEntries.Count Then
                                closeCount = depth + 1
                                If (inAppendix And Not AddCopyright) Then
                                    closeCount = 1
                                End If
                            ElseIf nextEntry.Size = entry.Size Then
                                ' A sibling at the same level needs only this item's </li>.
                                closeCount = 1
                            ElseIf nextEntry.Size < entry.Size Then
                                ' Dropping to level 1 closes one level per step of the current
                                ' Size (one fewer in appendix mode) and resets depth. For example,
                                ' Size 3 gives 3 closings.
                                If nextEntry.Size = 1 Then
                                    If inAppendix Then

                                        closeCount = entry.Size - 1
                                        inAppendix = False
                                    Else
                                        closeCount = entry.Size
                                    End If
                                    depth = 0
                                Else
                                    ' A partial drop closes this item plus one level per step. For
                                    ' example, from Size 4 to Size 2 with depth 3, closeCount is 3
                                    ' and depth becomes 1.
                                    Dim levelDrop As Integer = entry.Size - nextEntry.Size
                                    closeCount = (levelDrop + 1)
                                    depth -= levelDrop
                                End If
                            End If
                        End If

                        ' BuildNavClose produces the closing markup for closeCount levels at the
                        ' current indent, with </li> as the item closer.
                        Dim closing As String = BuildNavClose(closeCount, indent, "</li>")
                        tocItems += closing

                        If listOpened Then
                            ' The nested list is considered closed once the closing text ends with
                            ' </ol> followed by </li>.
                            listOpened = Not Regex.IsMatch(closing, "(m?)</ol>(\r?\n)*\t*\s*</li>(\r?\n)*$")
                        End If
                    End If
                End If
            End If
        Next

        ' The open-ended items are wrapped in the outer list and the toc nav, followed by a blank
        ' line before the landmarks nav.
        Dim tocNav As String = tocOpen + tocItems + _
            Indentation(1) & "</ol>" & vbCrLf & "</nav>" + vbCrLf & vbCrLf

        '== checked
        Dim landmarksOpen As String = "<nav epub:type=""landmarks"" hidden=""hidden"">" & vbCrLf & _
            Indentation(1) & "<h2>Landmarks</h2>" & vbCrLf & _
            Indentation(1) & "<ol class = ""contents"">" & vbCrLf

        Dim landmarkItems As String = Indentation(baseIndent) + _
            "<li><a epub:type=""titlepage"" href=""titlepage.xhtml"">" + titlePageHeading + "</a></li>" + vbCrLf
        landmarkItems = landmarkItems + Indentation(baseIndent) + "<li><a epub:type=""toc"" href=""" + "contents.xhtml" + """>" + contentsHeading + "</a></li>" + vbCrLf
        landmarkItems = landmarkItems + Indentation(baseIndent) + "<li><a epub:type=""bodymatter"" href=""" + GetStartHref() + """>Start of Content</a></li>" + vbCrLf

        ' Each level-1 entry in TocEntries becomes a partmatter landmark, even if it was past
        ' MaxDepth or skipped in the toc.
        For Each landmarkEntry As ManifestItem In TocEntries
            If landmarkEntry.Size = 1 Then
                landmarkItems = landmarkItems + Indentation(baseIndent) _
                    + "<li><a epub:type=""partmatter"" href=""" + landmarkEntry.Href + """>" + landmarkEntry.MediaType + "</a></li>" + vbCrLf
            End If
        Next

        If HasHowToRead Then
            landmarkItems = landmarkItems + Indentation(baseIndent) _
            + "<li><a epub:type=""howtoread"" href=""howtoread.xhtml"">" + Localization.UiLocalizer.Resources.GetString("strHeadingHowtoread", Localization.UiLocalizer.UiCulture) + "</a></li>" + vbCrLf
        End If

        If HasCopyrightPage Then
            landmarkItems = landmarkItems + Indentation(baseIndent) _
            + "<li><a epub:type=""copyright-page"" href=""copyright.xhtml"">" + Localization.UiLocalizer.Resources.GetString("strHeadingCopyright", Localization.UiLocalizer.UiCulture) + "</a></li>" + vbCrLf
        End If

        Dim landmarksNav As String = landmarksOpen + landmarkItems + Indentation(1) + "</ol>" & vbCrLf & "</nav>"
        Dim body As String = tocNav + landmarksNav

        Dim page As String = GetXhtmlHeader() + headSection + body + GetXhtmlFooter()

        ' This overwrites any contents.xhtml already written by WriteContentsFile.
        Dim writer As System.IO.StreamWriter = System.IO.File.CreateText(OutputFolder3 & "\contents.xhtml")
        writer.WriteLine(page)

        writer.Close()


    End Sub
#End Region

End Module
End Namespace
