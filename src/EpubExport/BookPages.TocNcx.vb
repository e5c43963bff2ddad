' Builds the NCX navigation document toc.ncx for the current book from module-level state
' (BookTable row, BookInfo, TocEntries, MaxDepth, HideContentsEntry) and writes it under
' OutputFolder2. WriteToc and WriteTocFlat emit the same header, docTitle and fixed cover, title
' page, contents and back-cover entries around the body entries, and neither writes anything for
' Epub3. WriteToc writes each body navPoint already closed with a depth digit in front, then regex
' passes move parent closing tags below their deeper children and strip the digits. WriteTocFlat
' leaves navPoints open and closes them by comparing each entry with the next, through
' BuildNavClose.
Option Explicit On

Imports EpubConverter
Imports Ebook.Manifest
Imports Ebook.Metadata
Imports Localization

Namespace EpubExport
Partial Module BookPages

    '--------------------------------------------------------------------
    ' 機能：TOCファイル作成
    '引数：なし
    '戻値：なし
    '--------------------------------------------------------------------
    Public Sub WriteToc()
        ' toc.ncxファイルに書き込む内容を格納する変数
        Dim strToc As String
        Dim strTocTmp As String
        Dim arrToc(,) As String
        Dim strDTDHeader As String

        ' The format code is read from the current BookTable row with Val, so a non-numeric cell
        ' becomes 0. The result is stored in the module-level ExportFormat and stays set after
        ' this call returns.
        ExportFormat = CType(Val(BookTable.Rows(CurrentRowIndex)("ExportFormat")), ExportFormat2)
        Select Case ExportFormat
            ' Epub3 gets no toc.ncx at all; every other format goes through Case Else.
            Case ExportFormat2.Epub3
                ' toc.ncxは作成しない
            Case Else
                strDTDHeader = ""
                ' The NCX DOCTYPE is added only for Epub2 and Kindle. The string ends without a
                ' line break, so <ncx follows it directly on the same line.
                If ExportFormat = ExportFormat2.Epub2 Or ExportFormat = ExportFormat2.Kindle Then
                    strDTDHeader = "<!DOCTYPE ncx PUBLIC ""-//NISO//DTD ncx 2005-1//EN""" & ControlChars.NewLine & "   ""http://www.daisy.org/z3986/2005/ncx-2005-1.dtd"">"
                End If
                strTocTmp = "<?xml version=""1.0"" encoding=""UTF-8""?>" & ControlChars.NewLine _
                         & strDTDHeader _
                         & "<ncx xmlns=""http://www.daisy.org/z3986/2005/ncx/"" version=""2005-1"">" & ControlChars.NewLine
                ' dtb:depth comes from MaxDepth, the same limit that later decides which body
                ' entries get a navPoint. The page counts are fixed at 0.
                Dim strHead As String = Indent _
                                  & "<head>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:uid"" content=""" & BookInfo.Description & """/>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:depth"" content=""" & MaxDepth & """/>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:totalPageCount"" content=""0""/>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:maxPageNumber"" content=""0""/>" & ControlChars.NewLine _
                                  & Indent _
                                  & "</head>" & ControlChars.NewLine
                Dim strDocTitle As String = Indent _
                                          & "<docTitle>" & ControlChars.NewLine _
                                          & Indent _
                                          & Indent _
                                          & "<text>" & BookInfo.Title & "</text>" & ControlChars.NewLine _
                                          & Indent _
                                          & "</docTitle>" & ControlChars.NewLine
                Dim strNavMap As String
                Dim strNavMap_Point As String = ""
                Dim strNavMapCol As String = Indent & "<navMap>" & ControlChars.NewLine
                ' cntLevel is the indent depth of top-level navPoints inside navMap. lvl is
                ' recomputed for each body entry and reset to cntLevel for the back cover.
                Dim cntLevel As Int32 = 2  ' NavPoint要素のlevel
                Dim lvl As Int32 = cntLevel
                Dim strNavMapForeword As String = ""
                Dim strNavMapToc As String = ""
                ' cntPlayOrder is raised once per written navPoint and used both as playOrder and
                ' in the id. Numbers therefore run 1, 2, 3… in document order and every navPoint
                ' text is distinct, which the regex passes below depend on.
                Dim cntPlayOrder As Int32 = 0
                Dim flgFstChap As Boolean = False
                Dim strTocTitle As String

                ' カバー
                Dim strHeadingCovr As String = UiLocalizer.Resources.GetString("strHeadingCovr", UiLocalizer.UiCulture)
                ' The cover is always playOrder 1 and the title page 2. strNavMap_Point is still
                ' empty here, so prefixing it adds nothing.
                cntPlayOrder = cntPlayOrder + 1
                Dim strNavMapCover As String = strNavMap_Point _
                                         & Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strHeadingCovr & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/cover.xhtml""/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine

                ' タイトル
                Dim strHeadingTitlePage As String = UiLocalizer.Resources.GetString("strHeadingTitlePage", UiLocalizer.UiCulture)
                cntPlayOrder = cntPlayOrder + 1
                Dim strNavMapTitlePage As String = strNavMap_Point _
                                         & Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strHeadingTitlePage & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/titlepage.xhtml""/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine

                ' 目次
                Dim strHeadingContents As String = UiLocalizer.Resources.GetString("strHeadingContents", UiLocalizer.UiCulture)
                ' With HideContentsEntry set, the contents entry is left out and the body entries
                ' start at playOrder 3 instead of 4.
                If Not HideContentsEntry Then
                    cntPlayOrder = cntPlayOrder + 1
                    strNavMapToc = strNavMap_Point _
                                             & Indentation(lvl) _
                                             & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                             & Indentation(lvl + 1) _
                                             & "<navLabel>" & ControlChars.NewLine _
                                             & Indentation(lvl + 2) _
                                             & "<text>" & strHeadingContents & "</text>" & ControlChars.NewLine _
                                             & Indentation(lvl + 1) _
                                             & "</navLabel>" & ControlChars.NewLine _
                                             & Indentation(lvl + 1) _
                                             & "<content src=""Text/contents.xhtml""/>" & ControlChars.NewLine _
                                             & Indentation(lvl) _
                                             & "</navPoint>" & ControlChars.NewLine
                End If

                Dim add As Int32 = 0
                Dim now As ManifestItem = Nothing
                Dim prev As ManifestItem = Nothing
                Dim nxt As ManifestItem = Nothing
                Dim offseted As Int32 = 0
                Dim strHeadingBackcover As String = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture)
                Dim strHeadingOxenread As String = UiLocalizer.Resources.GetString("strHeadingOxenread", UiLocalizer.UiCulture)

                ' TocEntries is walked 1-based. prev is read by position i-1 while nxt is read by
                ' now.Index+1, so both assume an entry's Index equals its position in the
                ' collection.
                For i As Int32 = 1 To TocEntries.Count
                    now = CType(TocEntries(i), ManifestItem)

                    ' Entries whose heading text (held in MediaType) equals the back-cover or
                    ' oxenread heading are skipped, because a single back-cover navPoint is
                    ' appended after the loop.
                    If now.MediaType = strHeadingBackcover _
                        Or now.MediaType = strHeadingOxenread Then
                        Continue For
                    End If
                    ' prev stays Nothing for the first entry. Index 1 is always handled by the
                    ' first two level branches below, so the branch that reads prev.Size only runs
                    ' once prev is set. prev is the raw preceding entry, even when that entry was
                    ' skipped or exceeded MaxDepth.
                    If now.Index <> 1 Then
                        prev = CType(TocEntries(i - 1), ManifestItem)
                    End If
                    If now.Index <> TocEntries.Count Then
                        nxt = CType(TocEntries(now.Index + 1), ManifestItem)
                    End If
                    ' Entries deeper than MaxDepth get no navPoint and use up no playOrder number.
                    If now.Size <= MaxDepth Then
                        cntPlayOrder += 1

                        Dim strFragmentID As String
                        ' Only depth 3 and deeper link to an anchor inside the file, with
                        ' Properties used as the fragment id. Depth 1 and 2 entries link to the
                        ' file itself.
                        If now.Size > 2 And now.Size <= MaxDepth Then
                            strFragmentID = "#" & now.Properties
                        Else
                            strFragmentID = ""
                        End If

                        ' Once the first entry has a depth other than 1, flgFstChap stays True for
                        ' the rest of this loop. Every later entry of depth 2 or more then gets
                        ' cntLevel+Size-2: depth 2 gives 2, and depth 3 gives 3.
                        If (now.Index = 1 Or flgFstChap) AndAlso now.Size <> 1 Then
                            lvl = cntLevel + (now.Size - 1) - 1
                            flgFstChap = True
                        ElseIf now.Index = 1 AndAlso now.Size = 1 Then
                            lvl = cntLevel + now.Size
                        Else
                            ' Jumps of two or more levels over prev add up in offseted. For
                            ' example, prev depth 1 followed by depth 3 gives cntSub 2, offseted 1
                            ' and lvl 2+2-1 = 3. offseted never decreases, so the shift carries
                            ' over to all later entries that reach this branch.
                            Dim cntSub As Int32 = now.Size - prev.Size
                            If cntSub >= 2 Then
                                offseted += cntSub - 1
                            End If

                            lvl = cntLevel + (now.Size - 1) - offseted
                        End If

                        ' Markup tags are removed from the heading for the label, so "A<b>B</b>"
                        ' becomes "AB".
                        strTocTitle = System.Text.RegularExpressions.Regex.Replace(now.MediaType, "<[^\<>]*>", "")

                        ' Each body navPoint is written fully closed, with its depth digit
                        ' (now.Size) placed just before <navPoint. The nesting passes below match
                        ' on that digit, and the final pass removes it. The fixed entries carry no
                        ' digit, so they never take part in nesting.
                        strNavMap_Point = strNavMap_Point _
                                         & Indentation(lvl) _
                                         & now.Size.ToString() _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strTocTitle & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/" & now.Href & strFragmentID & """/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine
                    End If
                Next

                ' 奥付
                Dim strNavMapBackcover As String = ""
                ' The back cover takes the next playOrder after the body and sits at top level.
                ' Its label is the oxenread heading when IsOxenBook() returns True, otherwise the
                ' back-cover heading.
                cntPlayOrder = cntPlayOrder + 1
                lvl = cntLevel
                Dim strNavMapBackcoverTitle As String = CStr(IIf(IsOxenBook(), strHeadingOxenread, strHeadingBackcover))
                strNavMapBackcover = Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strNavMapBackcoverTitle & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/backcover.xhtml""/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine

                Dim strNavMapEnd As String = Indent & "</navMap>" & ControlChars.NewLine

                ' NavMap部の結合
                strNavMap = strNavMapCol _
                            & strNavMapCover _
                            & strNavMapTitlePage _
                            & strNavMapForeword _
                            & strNavMapToc _
                            & strNavMap_Point _
                            & strNavMapBackcover _
                            & strNavMapEnd

                ' The whole document is assembled into one string before nesting, because the
                ' regex passes work on the full text.
                strToc = strTocTmp _
                         & strHead _
                         & strDocTitle _
                         & strNavMap _
                         & "</ncx>" & ControlChars.NewLine

                Dim sw As IO.StreamWriter
                Dim reStr As String
                Dim strTmp As String

                ' Each row pairs a parent depth digit with the class of deeper digits that count
                ' as its children. The rows run from parent depth 1 to 5, so depths up to 6 take
                ' part in nesting.
                arrToc = New String(,) { _
                    {"1", "[23456]"}, _
                    {"2", "[3456]"}, _
                    {"3", "[456]"}, _
                    {"4", "[56]"}, _
                    {"5", "6"} _
                }

                ' arrToc.Length is 10 (5 rows × 2 columns), so j runs from 0 to 4 and depth-1
                ' parents are handled first. After a depth-1 parent has taken in its children, the
                ' depth-2 pass nests within that already moved block.
                For j As Int32 = 0 To arrToc.Length() / 2 - 1

                    ' The start group is the parent's digit-prefixed opening line plus its four
                    ' following lines (navLabel, text, /navLabel, content), and end is its own
                    ' </navPoint> line. The sub group is one or more navPoints that follow at once
                    ' and whose digit is in the child class. The run stops at a navPoint of the
                    ' parent's depth or shallower, or at a line with no digit, such as the back
                    ' cover.
                    reStr = _
                     "(?m)" & _
                     "(?<start>" & _
                    "^\s*" & _
                    arrToc(j, 0) & "<navPoint[^>]*>[\n\r]*" & _
                    "(?<b>" & _
                        "^\s*.*[\n\r]*" & _
                    "){4}" & _
                    ")" & _
                "(?<end>" & _
                    "^\s*<\/navPoint>[\n\r]*" & _
                ")" & _
                "(?<sub>" & _
                "(" & _
                "^\s*" & arrToc(j, 1) & "<navPoint[^.]*>[\n\r]*" & _
                "(" & _
                    "^\s*.*[\n\r]*" & _
                ")+?" & _
                "^\s*<\/navPoint>[\n\r]*" & _
                ")+" & _
                ")"

                    ' Matches is taken on the strToc value at this point, so the replacements made
                    ' inside this loop do not change which matches are visited.
                    For Each r As Object In System.Text.RegularExpressions.Regex.Matches(strToc, reStr)
                        ' Each match's exact text, passed through EscapeRegex, becomes the pattern
                        ' to replace. Because every navPoint carries a unique id, that text occurs
                        ' only once in the document.
                        reStr = MarkdownFormatter.EscapeRegex(CStr(r.Value))

                        Dim m As System.Text.RegularExpressions.Match = CType(r, System.Text.RegularExpressions.Match)
                        ' Reordering to start + sub + end moves the parent's closing tag after its
                        ' children. For example, "1<navPoint A>…</navPoint>" followed by
                        ' "2<navPoint B>…</navPoint>" turns into A containing B. Doubling $ keeps
                        ' dollar signs in titles from being read as substitution tokens by
                        ' Regex.Replace.
                        strTmp = m.Groups("start").Value & m.Groups("sub").Value & m.Groups("end").Value
                        strToc = System.Text.RegularExpressions.Regex.Replace(strToc, reStr, strTmp.Replace("$", "$$"))

                    Next
                Next

                '最終的にインデント加工
                reStr = "(?m)(?<start>" & _
                "^\s*" & _
                ")\d" & _
                "(?<end>" & _
                "<navPoint[^>]*>" & _
                ")"
                strTmp = "${start}${end}"
                strToc = System.Text.RegularExpressions.Regex.Replace(strToc, reStr, strTmp)

                ' File.CreateText overwrites any existing toc.ncx and writes UTF-8, the encoding
                ' the XML declaration states. WriteLine adds one more line break after the closing
                ' </ncx> line.
                sw = IO.File.CreateText(OutputFolder2 & "\toc.ncx")
                sw.WriteLine(strToc)
                sw.Close()
        End Select

    End Sub

    ''' <summary>
    ''' Produces the same document as WriteToc but builds the nesting during the walk. Each body
    ''' navPoint is left open, and a comparison with the next entry decides how many
    ''' &lt;/navPoint&gt; tags BuildNavClose appends after it. No depth digit or regex pass is
    ''' needed.
    ''' </summary>
    Public Sub WriteTocFlat()
        ' toc.ncxファイルに書き込む内容を格納する変数
        Dim strToc As String
        Dim strTocTmp As String
        Dim strDTDHeader As String

        ' The format lookup, the Epub3 skip, the header, the docTitle and the fixed entries are
        ' built the same way as in WriteToc.
        ExportFormat = CType(Val(BookTable.Rows(CurrentRowIndex)("ExportFormat")), ExportFormat2)
        Select Case ExportFormat
            Case ExportFormat2.Epub3
                ' toc.ncxは作成しない
            Case Else
                strDTDHeader = ""
                If ExportFormat = ExportFormat2.Epub2 Or ExportFormat = ExportFormat2.Kindle Then
                    strDTDHeader = "<!DOCTYPE ncx PUBLIC ""-//NISO//DTD ncx 2005-1//EN""" & ControlChars.NewLine & "   ""http://www.daisy.org/z3986/2005/ncx-2005-1.dtd"">"
                End If
                strTocTmp = "<?xml version=""1.0"" encoding=""UTF-8""?>" & ControlChars.NewLine _
                         & strDTDHeader _
                         & "<ncx xmlns=""http://www.daisy.org/z3986/2005/ncx/"" version=""2005-1"">" & ControlChars.NewLine
                Dim strHead As String = Indent _
                                  & "<head>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:uid"" content=""" & BookInfo.Description & """/>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:depth"" content=""" & MaxDepth & """/>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:totalPageCount"" content=""0""/>" & ControlChars.NewLine _
                                  & Indent _
                                  & Indent _
                                  & "<meta name=""dtb:maxPageNumber"" content=""0""/>" & ControlChars.NewLine _
                                  & Indent _
                                  & "</head>" & ControlChars.NewLine
                Dim strDocTitle As String = Indent _
                                          & "<docTitle>" & ControlChars.NewLine _
                                          & Indent _
                                          & Indent _
                                          & "<text>" & BookInfo.Title & "</text>" & ControlChars.NewLine _
                                          & Indent _
                                          & "</docTitle>" & ControlChars.NewLine
                Dim strNavMap As String
                Dim strNavMap_Point As String = ""
                Dim strNavMapCol As String = Indent & "<navMap>" & ControlChars.NewLine
                Dim cntLevel As Int32 = 2  ' NavPoint要素のlevel
                Dim lvl As Int32 = cntLevel
                Dim strNavMapForeword As String = ""
                Dim strNavMapToc As String = ""
                Dim cntPlayOrder As Int32 = 0
                Dim flgFstChap As Boolean = False
                Dim strTocTitle As String

                ' カバー
                Dim strHeadingCovr As String = UiLocalizer.Resources.GetString("strHeadingCovr", UiLocalizer.UiCulture)
                cntPlayOrder = cntPlayOrder + 1
                Dim strNavMapCover As String = strNavMap_Point _
                                         & Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strHeadingCovr & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/cover.xhtml""/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine

                ' タイトル
                Dim strHeadingTitlePage As String = UiLocalizer.Resources.GetString("strHeadingTitlePage", UiLocalizer.UiCulture)
                cntPlayOrder = cntPlayOrder + 1
                Dim strNavMapTitlePage As String = strNavMap_Point _
                                         & Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strHeadingTitlePage & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/titlepage.xhtml""/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine

                ' 目次
                Dim strHeadingContents As String = UiLocalizer.Resources.GetString("strHeadingContents", UiLocalizer.UiCulture)
                If Not HideContentsEntry Then
                    cntPlayOrder = cntPlayOrder + 1
                    strNavMapToc = strNavMap_Point _
                                             & Indentation(lvl) _
                                             & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                             & Indentation(lvl + 1) _
                                             & "<navLabel>" & ControlChars.NewLine _
                                             & Indentation(lvl + 2) _
                                             & "<text>" & strHeadingContents & "</text>" & ControlChars.NewLine _
                                             & Indentation(lvl + 1) _
                                             & "</navLabel>" & ControlChars.NewLine _
                                             & Indentation(lvl + 1) _
                                             & "<content src=""Text/contents.xhtml""/>" & ControlChars.NewLine _
                                             & Indentation(lvl) _
                                             & "</navPoint>" & ControlChars.NewLine
                End If

                ' ========== NavMap以下 ==========
                Dim add As Int32 = 0
                ' add tracks how many levels the walk has gone down since the last reset. It rises
                ' by one when the next entry is deeper, and it falls or resets to 0 when levels
                ' are closed.
                Dim now As ManifestItem = Nothing
                Dim prev As ManifestItem = Nothing
                Dim nxt As ManifestItem = Nothing
                Dim offseted As Int32 = 0
                Dim strHeadingBackcover As String = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture)
                Dim strHeadingOxenread As String = UiLocalizer.Resources.GetString("strHeadingOxenread", UiLocalizer.UiCulture)

                ' Skipping, the prev/nxt lookup and the level calculation follow WriteToc. Only
                ' the closing of navPoints differs.
                For i As Int32 = 1 To TocEntries.Count
                    now = CType(TocEntries(i), ManifestItem)

                    If now.MediaType = strHeadingBackcover _
                        Or now.MediaType = strHeadingOxenread Then
                        Continue For
                    End If
                    If now.Index <> 1 Then
                        prev = CType(TocEntries(i - 1), ManifestItem)
                    End If
                    ' nxt is reassigned only when now is not the last entry. On the last entry it
                    ' still holds an item fetched on an earlier pass (normally now itself), so the
                    ' closing branch below still runs for that entry.
                    If now.Index <> TocEntries.Count Then
                        nxt = CType(TocEntries(now.Index + 1), ManifestItem)
                    End If
                    If now.Size <= MaxDepth Then
                        cntPlayOrder += 1

                        Dim strFragmentID As String
                        If now.Size > 2 And now.Size <= MaxDepth Then
                            strFragmentID = "#" & now.Properties
                        Else
                            strFragmentID = ""
                        End If

                        ' flgFstChap is shared with the closing logic below. It is set here, or by
                        ' the front-matter case, and cleared when the walk returns to a depth-1
                        ' entry, so the level rule used here changes across chapters.
                        If (now.Index = 1 Or flgFstChap) AndAlso now.Size <> 1 Then
                            lvl = cntLevel + (now.Size - 1) - 1
                            flgFstChap = True
                        ElseIf now.Index = 1 AndAlso now.Size = 1 Then
                            lvl = cntLevel + now.Size
                        Else
                            Dim cntSub As Int32 = now.Size - prev.Size
                            If cntSub >= 2 Then
                                offseted += cntSub - 1
                            End If

                            lvl = cntLevel + (now.Size - 1) - offseted
                        End If

                        strTocTitle = System.Text.RegularExpressions.Regex.Replace(now.MediaType, "<[^\<>]*>", "")
                        ' Unlike WriteToc, no depth digit is prefixed and the navPoint is left
                        ' open after its content line; its closing tags are added below.
                        strNavMap_Point = strNavMap_Point _
                                         & Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strTocTitle & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/" & now.Href & strFragmentID & """/>" & ControlChars.NewLine
                        ' A deeper next entry keeps this navPoint open as its parent and raises
                        ' add. Otherwise now_lvl (the number of </navPoint> tags to append: this
                        ' one plus any ancestors ending here) is worked out below.
                        If Not IsNothing(nxt) Then
                            If nxt.Size > now.Size Then
                                add += 1
                            Else
                                Dim now_lvl As Integer = 0 '制御文字生成用
                                '表題が本文中にない文言であればbody末として出力
                                Dim now_Title As String = System.Text.RegularExpressions.Regex.Replace(nxt.MediaType, "<[^\<>]*>", "")
                                ' Before flgFstChap is set, the next entry's title (tags removed)
                                ' is checked against the front and back matter headings. On a
                                ' match, all add+1 open levels close and flgFstChap is set, so
                                ' later entries are treated as past the first chapter.
                                If Not flgFstChap AndAlso _
                                   (now_Title = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) _
                                   Or now_Title = UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", UiLocalizer.UiCulture) _
                                   Or now_Title = UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", UiLocalizer.UiCulture) _
                                   Or now_Title = UiLocalizer.Resources.GetString("strHeadingOxenread", UiLocalizer.UiCulture) _
                                   Or now_Title = UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture) _
                                   Or now_Title = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture) _
                                   ) Then
                                    now_lvl = add + 1
                                    flgFstChap = True '本文に突入していないが、ファイル終端と想定したい
                                ElseIf now.Index = TocEntries.Count Then
                                    now_lvl = add + 1
                                    If flgFstChap And Not AddCopyright Then now_lvl = 1 '終章本文がない場合の救済(救済でない場合は引き算の考慮が必要だが当面確認不要)
                                ElseIf nxt.Size = now.Size Then
                                    now_lvl = 1
                                ElseIf nxt.Size < now.Size Then 'nxtはnowより隣の章である。nxtが0はありえない。
                                    ' A drop back to depth 1 resets add to 0 and closes now.Size
                                    ' tags, or one fewer when flgFstChap was set, which is then
                                    ' cleared. For example, now depth 3, nxt depth 1 and
                                    ' flgFstChap False give 3 closes.
                                    If nxt.Size = 1 Then
                                        If flgFstChap Then
                                            now_lvl = now.Size - 1
                                            flgFstChap = False
                                        Else
                                            now_lvl = now.Size
                                        End If
                                        add = 0
                                    Else 'nxtはnowより2章以上先(前)の章である
                                        ' Any other drop of cntSub levels closes cntSub+1 tags.
                                        ' For example, now depth 4 and nxt depth 2 give cntSub 2,
                                        ' close 3 tags and lower add by 2.
                                        Dim cntSub As Int32 = now.Size - nxt.Size
                                        now_lvl = cntSub + 1
                                        add = add - cntSub
                                    End If
                                End If
                                ' The closing tags start at this entry's indent lvl and step one
                                ' level out per tag.
                                strNavMap_Point = strNavMap_Point & BuildNavClose(now_lvl, lvl, "</navPoint>")
                            End If
                        End If
                    End If
                Next

                ' 奥付
                Dim strNavMapBackcover As String = ""
                ' The back cover sits at top level, so every body navPoint must already have been
                ' closed by the last-entry branch above. The result is then written without any
                ' regex pass.
                cntPlayOrder = cntPlayOrder + 1
                lvl = cntLevel
                Dim strNavMapBackcoverTitle As String = CStr(IIf(IsOxenBook(), strHeadingOxenread, strHeadingBackcover))
                strNavMapBackcover = Indentation(lvl) _
                                         & "<navPoint id=""navPoint-" & cntPlayOrder & """ playOrder=""" & cntPlayOrder & """>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 2) _
                                         & "<text>" & strNavMapBackcoverTitle & "</text>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "</navLabel>" & ControlChars.NewLine _
                                         & Indentation(lvl + 1) _
                                         & "<content src=""Text/backcover.xhtml""/>" & ControlChars.NewLine _
                                         & Indentation(lvl) _
                                         & "</navPoint>" & ControlChars.NewLine

                Dim strNavMapEnd As String = Indent & "</navMap>" & ControlChars.NewLine

                ' NavMap部の結合
                strNavMap = strNavMapCol _
                            & strNavMapCover _
                            & strNavMapTitlePage _
                            & strNavMapForeword _
                            & strNavMapToc _
                            & strNavMap_Point _
                            & strNavMapBackcover _
                            & strNavMapEnd

                strToc = strTocTmp _
                         & strHead _
                         & strDocTitle _
                         & strNavMap _
                         & "</ncx>" & ControlChars.NewLine

                Dim sw As IO.StreamWriter
                ' Overwrites any existing toc.ncx in OutputFolder2 with UTF-8 text.
                sw = IO.File.CreateText(OutputFolder2 & "\toc.ncx")
                sw.WriteLine(strToc)
                sw.Close()
        End Select

    End Sub

    'lvlレベルなら疑似改行のなかに改行区切りで指定文字列を連結した文字列を返す
    Private Function BuildNavClose(lvl As Int32, basic As Int32, mojis As String) As String
        ' Returns lvl copies of mojis, one per line, with the indent starting at basic and
        ' dropping one step per copy; lvl of 0 or less gives an empty string. For "</navPoint>",
        ' lvl 2 and basic 4 give indents 4 and 3. For "</li>" with lvl above 1, an "</ol>" line is
        ' placed between copies and cnt lowers the next indent one step more: lvl 2 and basic 4
        ' give </li> at 4, </ol> at 3 and </li> at 2.
        Dim ret As String = ""
        Dim cnt As Integer = 0
        Dim i As Integer
        For i = 1 To lvl
            ret = ret & Indentation(basic + (1 - i) - cnt) & mojis & vbNewLine
            If mojis = "</li>" And lvl > 1 Then 'xhtmlならば疑似的に親要素終了
                If i <> lvl Then
                    ret = ret & Indentation(basic + (1 - i - 1)) & "</ol>" & vbNewLine
                    cnt = cnt + 1
                End If
            End If
        Next
        ' Debug.Print only writes to the debug listeners, and calls to it are dropped from builds
        ' compiled without the DEBUG symbol.
        Debug.Print("allLine：[" & ret & "]")
        BuildNavClose = ret
    End Function
    'スペース数生成
    Private Function Indentation(lvl As Int32) As String
        ' Repeats the module's Indent string lvl times. Zero or a negative lvl gives an empty
        ' string, which BuildNavClose can request when its closes step out past the outermost
        ' level.
        Dim ret As String = ""
        Dim i As Integer
        For i = 1 To lvl
            ret = ret & Indent
        Next
        Indentation = ret
    End Function

End Module
End Namespace
