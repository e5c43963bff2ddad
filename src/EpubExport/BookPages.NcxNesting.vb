' Builds the NCX navigation file (toc.ncx) for every export format except EPUB 3. The method
' assembles the XML as strings: a head, the book title, fixed cover, title page and contents
' entries, one flat navPoint per TOC entry, then the back cover. Each TOC navPoint first carries a
' leading digit for its heading level. A regex pass then uses that digit, through IndentNavPoint,
' to move deeper navPoints inside the closing tag of the entry before them. A final pass removes
' the digits before the file is written.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace EpubExport
Partial Module BookPages
    'Public
    Public Indent As String

    ''' <summary>
    ''' Reads the current book row's export format, builds the whole NCX in memory and writes it to
    ''' toc.ncx in OutputFolder2.
    ''' </summary>
    Public Sub WriteNcx()
        ExportFormat = Val(BookTable.Rows(CurrentRowIndex)("ExportFormat"))
        ' EPUB 3 exits here, so it produces no NCX file.
        Select Case ExportFormat
            Case ExportFormat2.Epub3
                Return
            Case Else
        End Select

        Dim docType As String = ""
        ' Only DAISY 2.02 and DTBook get the NCX DOCTYPE; every other format gets an empty line in
        ' its place.
        If ExportFormat = ExportFormat2.DAISY_202 Or ExportFormat = ExportFormat2.DTBook Then
            docType = "<!DOCTYPE ncx PUBLIC ""-//NISO//DTD ncx 2005-1//EN""" & vbCrLf & "   ""http://www.daisy.org/z3986/2005/ncx-2005-1.dtd"">"
        Else

        End If
        Dim xmlHeader As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & docType & vbCrLf & "<ncx xmlns=""http://www.daisy.org/z3986/2005/ncx/"" version=""2005-1"">" & vbCrLf
        ' The uid is taken from BookInfo.Description and the depth from MaxDepth; both page counts
        ' are always written as zero.
        Dim headPart As String = Indent & "<head>" & vbCrLf & Indent & Indent & "<meta name=""dtb:uid"" content=""urn:uuid:" & BookInfo.Description & """/>" & vbCrLf & Indent & Indent & "<meta name=""dtb:depth"" content=""" & MaxDepth & """/>" & vbCrLf & Indent & Indent & "<meta name=""dtb:totalPageCount"" content=""0""/>" & vbCrLf & Indent & Indent & "<meta name=""dtb:maxPageNumber"" content=""0""/>" & vbCrLf & Indent & "</head>" & vbCrLf
        Dim docTitlePart As String = Indent & "<docTitle>" & vbCrLf & Indent & Indent & "<text>" & System.Security.SecurityElement.Escape(BookInfo.Title) & "</text>" & vbCrLf & Indent & "</docTitle>" & vbCrLf
        Dim navPoints As String = ""
        Dim navMapStart As String = Indent & "<navMap>" & vbCrLf
        Dim baseLevel As Integer = 2
        Dim level As Integer = baseLevel
        Dim bookmarkPoints As String = "" 'bookmarks
        Dim contentsPoint As String = ""
        Dim playOrder As Integer
        Dim coverHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingCovr", Localization.UiLocalizer.UiCulture)
        ' playOrder goes up before each navPoint, so the cover is 1, the title page 2 and the
        ' contents 3.
        playOrder += 1

        '------
        Dim coverPoint As String = navPoints & Indentation(level) & "<navPoint id=""navPoint-" & playOrder.ToString & """ playOrder=""" & playOrder.ToString & """>" & vbCrLf & Indentation(level + 1) & "<navLabel>" & vbCrLf & Indentation(level + 2) & "<text>" & coverHeading & "</text>" & vbCrLf & Indentation(level + 1) & "</navLabel>" & vbCrLf & Indentation(level + 1) & "<content src=""Text/cover.xhtml""/>" & vbCrLf & Indentation(level) & "</navPoint>" & vbCrLf
        '------
        Dim titlePageHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingTitlePage", Localization.UiLocalizer.UiCulture)
        playOrder += 1

        '------
        Dim titlePagePoint As String = navPoints & Indentation(level) & "<navPoint id=""navPoint-" & playOrder.ToString & """ playOrder=""" & playOrder.ToString & """>" & vbCrLf & Indentation(level + 1) & "<navLabel>" & vbCrLf & Indentation(level + 2) & "<text>" & titlePageHeading & "</text>" & vbCrLf & Indentation(level + 1) & "</navLabel>" & vbCrLf & Indentation(level + 1) & "<content src=""Text/titlepage.xhtml""/>" & vbCrLf & Indentation(level) & "</navPoint>" & vbCrLf
        '------

        Dim contentsHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingContents", Localization.UiLocalizer.UiCulture)
        ' When the contents entry is hidden, no number is used for it, so the first TOC entry gets
        ' 3 instead of 4.
        If HideContentsEntry = False Then
            playOrder += 1
            '------
            contentsPoint = navPoints & Indentation(level) & "<navPoint id=""navPoint-" & playOrder.ToString & """ playOrder=""" & playOrder.ToString & """>" & vbCrLf & Indentation(level + 1) & "<navLabel>" & vbCrLf & Indentation(level + 2) & "<text>" & contentsHeading & "</text>" & vbCrLf & Indentation(level + 1) & "</navLabel>" & vbCrLf & Indentation(level + 1) & "<content src=""Text/contents.xhtml""/>" & vbCrLf & Indentation(level) & "</navPoint>" & vbCrLf
            '------
        End If

        Dim subLevelStarted As Boolean
        Dim entry As Ebook.Manifest.ManifestItem = Nothing
        Dim previousEntry As Ebook.Manifest.ManifestItem = Nothing
        Dim nextEntry As Ebook.Manifest.ManifestItem = Nothing
        Dim skippedLevels As Integer = 0

        Dim backcoverHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingBackcover", Localization.UiLocalizer.UiCulture)
        Dim dalratixHeading As String = Localization.UiLocalizer.Resources.GetString("strHeadingDalratix", Localization.UiLocalizer.UiCulture)

        ' TocEntries is read from index 1 to Count. MediaType holds the heading text, Size the
        ' heading level, Href the file and Properties the anchor id.
        For i As Integer = 1 To TocEntries.Count
            entry = TocEntries.Item(i)
            ' Back cover entries are skipped because the back cover navPoint is always added after
            ' the loop.
            If entry.MediaType = backcoverHeading Or entry.MediaType = dalratixHeading Then
                Continue For
            End If

            If entry.Index <> 1 Then
                previousEntry = TocEntries.Item(i - 1)
            End If
            If entry.Index <> TocEntries.Count Then
                nextEntry = TocEntries.Item(entry.Index + 1)
            End If

            ' Headings deeper than MaxDepth are left out and use no playOrder number, so the
            ' numbering stays without gaps.
            If entry.Size <= MaxDepth Then
                playOrder += 1

                Dim anchor As String
                ' Only levels 3 and deeper link to an anchor inside the file; levels 1 and 2 point
                ' to the start of their file.
                If entry.Size > 2 And entry.Size <= MaxDepth Then
                    anchor = "#" & entry.Properties
                Else
                    anchor = ""
                End If

                If (entry.Index = 1 Or subLevelStarted) And entry.Size <> 1 Then
                    level = baseLevel + (entry.Size - 1) - 1
                    subLevelStarted = True
                ElseIf entry.Index = 1 And entry.Size = 1 Then
                    level = baseLevel + entry.Size
                Else
                    Dim levelJump As Integer = entry.Size - previousEntry.Size
                    If levelJump >= 2 Then
                        skippedLevels += (levelJump - 1)
                    End If
                    level = baseLevel + (entry.Size - 1) - skippedLevels
                End If

                ' Any inline tags in the heading are removed, so the label is plain text.
                Dim headingText As String = Regex.Replace(entry.MediaType, "<[^\<>]*>", "")

                ' Every entry is written at the same baseLevel indentation. The hierarchy comes
                ' only from the levelPrefix digit, which the nesting pass below reads.
                level = baseLevel
                ' The how-to-read page, notes pages and editor's or creator's notes get no digit.
                ' They are therefore never nested and never taken as a child, and they end any run
                ' of children before them.
                Dim levelPrefix As String = IIf(entry.Href = "howtoread.xhtml" Or entry.Href = "notes.xhtml" Or entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", Localization.UiLocalizer.UiCulture) Or entry.MediaType = Localization.UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", Localization.UiLocalizer.UiCulture) Or entry.MediaType.ToUpper = "NOTES", "", entry.Size.ToString)
                navPoints += Indentation(level) & levelPrefix & "<navPoint id=""navPoint-" & playOrder.ToString & """ playOrder=""" & playOrder.ToString & """>" & vbCrLf & Indentation(level + 1) & "<navLabel>" & vbCrLf & Indentation(level + 2) & "<text>" & headingText & "</text>" & vbCrLf & Indentation(level + 1) & "</navLabel>" & vbCrLf & Indentation(level + 1) & "<content src=""Text/" & entry.Href & anchor & """/>" & vbCrLf & Indentation(level) & "</navPoint>" & vbCrLf

            End If
        Next

        '------
        Dim backcoverPoint As String = ""
        playOrder += 1
        level = baseLevel
        ' The closing entry is labelled with the dalratix heading when IsOxenBook() is true, and
        ' with the back cover heading otherwise.
        Dim backcoverTitle As String = IIf(IsOxenBook(), dalratixHeading, backcoverHeading)

        backcoverPoint = Indentation(level) & "<navPoint id=""navPoint-" & playOrder.ToString & """ playOrder=""" & playOrder.ToString & """>" & vbCrLf & Indentation(level + 1) & "<navLabel>" & vbCrLf & Indentation(level + 2) & "<text>" & backcoverTitle & "</text>" & vbCrLf & Indentation(level + 1) & "</navLabel>" & vbCrLf & Indentation(level + 1) & "<content src=""Text/backcover.xhtml""/>" & vbCrLf & Indentation(level) & "</navPoint>" & vbCrLf

        '------
        Dim navMapEnd As String = Indent & "</navMap>" & vbCrLf
        ' The fixed order is cover, title page, bookmarks (always empty here), contents, TOC
        ' entries, back cover.
        Dim navMap As String = navMapStart + coverPoint + titlePagePoint + bookmarkPoints + contentsPoint + navPoints + backcoverPoint + navMapEnd
        Dim ncxEnd As String = "</ncx>" & vbCrLf

        Dim ncx As String


        ncx = xmlHeader + headPart + docTitlePart + navMap + ncxEnd

        ' Each row pairs a parent level digit with a character class of all deeper level digits,
        ' for levels 1 to 5.
        Dim levelPatterns(,) As String = {{"1", "[23456]"}, {"2", "[3456]"}, {"3", "[456]"}, {"4", "[56]"}, {"5", "6"}}

        Dim pattern As String
        Dim matches As MatchCollection
        Dim replacement As String
        Dim evaluator As MatchEvaluator

        ' levelPatterns.Length is 10, so patternIndex runs from 0 to 4, and outer levels are
        ' nested before inner ones.
        For patternIndex As Integer = 0 To (levelPatterns.Length / 2) - 1
            ' The pattern matches a navPoint whose line starts with the parent digit, its four
            ' inner lines and its closing tag. It then matches the run of following navPoints with
            ' deeper digits. Leading whitespace is allowed, so a parent already indented by an
            ' earlier pass still matches.
            pattern = "(?m)(?<start>^\s*" & levelPatterns(patternIndex, 0) & "<navPoint[^>]*>[\n\r]*(?<b>^\s*.*[\n\r]*){4})(?<end>^\s*<\/navPoint>[\n\r]*)(?<sub>(^\s*" & levelPatterns(patternIndex, 1) & "<navPoint[^.]*>[\n\r]*(^\s*.*[\n\r]*)+?^\s*<\/navPoint>[\n\r]*)+)"
            matches = Regex.Matches(ncx, pattern)

            ' Each matched text is run through EscapeRegex and used as the search pattern, so
            ' Replace finds that same block again and hands it to IndentNavPoint.
            For Each found As Object In matches
                pattern = EpubConverter.MarkdownFormatter.EscapeRegex(found.Value)
                evaluator = New MatchEvaluator(AddressOf IndentNavPoint)
                ncx = Regex.Replace(ncx, pattern, evaluator)
            Next
        Next

        ' After nesting, the level digit between the indentation and <navPoint is removed from
        ' every line.
        pattern = "(?m)(?<start>^\s*)\d(?<end><navPoint[^>]*>)"
        replacement = "${start}${end}"
        ncx = Regex.Replace(ncx, pattern, replacement)
        ' File.CreateText overwrites any existing toc.ncx, and WriteLine adds one final line
        ' break.
        Dim writer As IO.StreamWriter = IO.File.CreateText(OutputFolder2 & "\toc.ncx")
        writer.WriteLine(ncx)
        writer.Close()

    End Sub


    ''' <summary>
    ''' Rewrites one parent-plus-children block so that the parent's closing tag moves after its
    ''' children, which get one extra Indentation level.
    ''' </summary>
    Public Function IndentNavPoint(ByVal navMatch As Match) As String
        Dim lines() As String = System.Text.RegularExpressions.Regex.Split(navMatch.Value, "\r?\n")
        Dim result As String = ""
        ' The block ends with a line break, so Split gives one trailing empty element, and Count -
        ' 2 is the last real line. For example, a parent and one child give 13 elements, and the
        ' loop runs from 0 to 11.
        Dim count As Integer = lines.Count - 2
        For i As Integer = 0 To count
            Dim indentLevel As Integer
            Select Case i
                Case 0, 1, 2, 3, 4, 5
                    indentLevel = 0
                Case Else
                    indentLevel = 1
            End Select
            lines(i) = Indentation(indentLevel) & lines(i)
            ' The parent's closing line at index 5 is held back here and appended after all child
            ' lines, which places the children inside the parent.
            If i <> 5 Then result += lines(i) & vbCrLf
        Next
        result += lines(5) & vbCrLf
        Return result
    End Function
End Module
End Namespace
