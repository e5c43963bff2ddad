' Builds the table of contents for a book export and tags chapter headings with matching ids.
' AddHeadingIds reads each chapter file named by ChapterItems and scans its h1–h6 headings. For
' each qualifying heading it adds a ManifestItem to TocEntries, numbered by the shared NavCounter,
' and rewrites headings deeper than CutDepth to carry an id built from the level counters.
' BuildSpecialNavEntries continues the same NavCounter and TocEntries, so it belongs after
' AddHeadingIds; it appends footnote, about, how-to-read and back-cover entries when the options
' ask for them. ExportChaptersToWord and RunExport prepare chapter files and dispatch to the
' contents writer for the chosen format.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.IO
Imports Localization

Namespace EpubExport
Partial Module BookPages

#Region "Toc"

    ''' <summary>
    ''' Read by BuildSpecialNavEntries, which adds a footnotes entry only when this is
    ''' AnnotationMode.Endnotes.
    ''' </summary>
    Public Annotations As AnnotationMode

    ''' <summary>
    ''' Shared with BuildSpecialNavEntries; each new entry replaces it, so afterwards it refers to
    ''' the last entry built.
    ''' </summary>
    Public CurrentEntry As Ebook.Manifest.ManifestItem

    ''' <summary>
    ''' Returns False as soon as a chapter cannot be read or written, leaving chapters already
    ''' rewritten on disk. Returns True once every chapter is processed.
    ''' </summary>
    Public Function AddHeadingIds(ByVal worker As BackgroundWorker) As Boolean

        ' Set when a heading is rewritten and cleared after the file is saved, so a chapter is
        ' written back only if it changed.
        Dim changed As Boolean
        Dim navPoint As Ebook.Navigation.NavPoint
        Dim level, heading As String
        Dim filePath As String
        Dim headingPattern, content As String
        Dim reader As StreamReader

        For Each navPoint In ChapterItems

            ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMGetTocData", UiLocalizer.UiCulture) + "{0}/{1}-{2}", navPoint.Order, CStr(ChapterItems.Count), navPoint.Identifier))

            ' The chapter file is located by the nav point's Label, the same name
            ' ExportChaptersToWord saves under.
            filePath = OutputFolder3 + "\" + navPoint.Label
            content = ""
            Try
                reader = My.Computer.FileSystem.OpenTextFileReader(filePath, Encoding.UTF8)
                Using reader

                    content = reader.ReadToEnd()
                End Using
            Catch ex As Exception
                Return False
            End Try

            ' Only headings whose opening and closing tags sit on one line are found, because .
            ' does not cross newlines.
            headingPattern = "<h(?<hlevel>[1-6])[^<>]*>(?<main>.*)</h[1-6]>"

            level = ""
            heading = ""

            For Each mc As Match In Regex.Matches(content, headingPattern)

                ' No unnamed groups exist in the pattern, so group 1 is hlevel and group 2 is
                ' main.
                level = mc.Groups(1).Value
                heading = mc.Groups(2).Value


                If heading.Trim() <> UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture) Then

                    ' Called for every other heading, including ones deeper than MaxDepth or with
                    ' empty text, before any id is built from the counters.
                    BookPacker.BookBuilder.UpdateHeadingCounters("h" + level)

                    ' With MaxDepth 3, an h4 still advances the counters above but gets no entry
                    ' or id.
                    If CDbl(level) <= MaxDepth AndAlso heading <> "" Then

                        CurrentEntry = New Ebook.Manifest.ManifestItem

                        NavCounter = NavCounter + 1
                        CurrentEntry.Index = NavCounter
                        ' The entry's title is the markup-free text, while Href points back to the
                        ' chapter file.
                        CurrentEntry.MediaType = StripHeadingMarkup(heading.Trim)
                        CurrentEntry.Href = navPoint.Label

                        ' The list entries are upper-cased, so English front and back matter
                        ' titles match in any letter case. These fixed titles are listed at
                        ' CutDepth instead of their own heading level.
                        Select Case heading.Trim.ToUpper()

                            Case "前言", "序言", "序", "青禾文苑" & ChrW(&H3000) & "快乐生活", "青禾文苑" & ChrW(&H3000) & "快樂生活", "版权信息", "版權資訊", "版权页", "版權頁", "图书在版编目（CIP）数据".ToUpper(), "图书在版编目(CIP)数据".ToUpper(), "圖書在版編目（CIP）數據".ToUpper(), "圖書在版編目(CIP)數據".ToUpper(), "封底", "封底", "preface".ToUpper(), "prologue".ToUpper(), "copyright".ToUpper(), "Preface".ToUpper(), "Copyright".ToUpper(), "Copyright Page".ToUpper(), "CopyrightPage".ToUpper(), "Back Cover".ToUpper(), "BackCover".ToUpper()

                                CurrentEntry.Size = CutDepth

                            Case Else

                                CurrentEntry.Size = level

                        End Select

                        ' The id joins one counter per level, deepest last. For example, an h3
                        ' with NcxPart1 2, CutFileCount 4 and DataFileCount 1 gets "ncx2_4_1".
                        CurrentEntry.Properties = "ncx" + CStr(NcxPart1)

                        Select Case level

                            Case "1"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1)

                            Case "2"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount)

                            Case "3"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount)

                            Case "4"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount) + "_" + CStr(HtmlFileCount)

                            Case "5"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount) + "_" + CStr(HtmlFileCount) + "_" + CStr(CabFileCount)

                            Case "6"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount) + "_" + CStr(HtmlFileCount) + "_" + CStr(CabFileCount) + "_" + CStr(ImageCount)

                            Case "7"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount) + "_" + CStr(HtmlFileCount) + "_" + CStr(CabFileCount) + "_" + CStr(ImageCount) + "_" + CStr(ErrorCount)

                            Case "8"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount) + "_" + CStr(HtmlFileCount) + "_" + CStr(CabFileCount) + "_" + CStr(ImageCount) + "_" + CStr(ErrorCount) + "_" + CStr(NcxPart8)

                            Case "9"
                                CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount) + "_" + CStr(DataFileCount) + "_" + CStr(HtmlFileCount) + "_" + CStr(CabFileCount) + "_" + CStr(ImageCount) + "_" + CStr(ErrorCount) + "_" + CStr(NcxPart8) + "_" + CStr(NcxPart9)

                            Case Else
                                Return False

                        End Select

                        ' Index holds the just-incremented NavCounter, so the entry is added
                        ' whenever that is nonzero, keyed by the counter as text.
                        If CurrentEntry.Index Then TocEntries.Add(CurrentEntry, CStr(NavCounter))

                        ' Only headings deeper than CutDepth get an id written into the chapter
                        ' file; shallower ones appear only in TocEntries.
                        If CDbl(level) > CutDepth AndAlso heading.Trim <> "" Then

                            Dim escapedHeading, replacement As String

                            Try
                                ' Escaping makes punctuation in the title match literally inside
                                ' the pattern below.
                                escapedHeading = Regex.Escape(heading)

                            Catch ex1 As Exception

                            End Try

                            Dim matchPattern As String

                            ' ha and hb keep the attributes before and after any existing id, and
                            ' the id group drops it. For example, <h3 class="x"
                            ' id="old">Title</h3> becomes <h3 class="x" id =
                            ' "ncx2_4_1">Title</h3>.
                            matchPattern = "<h" + level + "(?<ha>(?:(?!\sid\s*=)[^\<\>])*)(?<id>\s\bid\b\s*=\s*""[^\<\>""]*"")*(?<hb>(?:(?!\sid\s*=)[^\<\>])*)\>" + escapedHeading + "</h" + level + ">"

                            ' The trimmed heading is written back, so whitespace around the title
                            ' text inside the tag is removed.
                            replacement = "<h" + level + "${ha} id = """ + CurrentEntry.Properties + """${hb}>" + heading.Trim + "</h" + level + ">"

                            If Regex.IsMatch(content, matchPattern) Then

                                ' Replace rewrites every match, so identical same-level headings
                                ' in one file all receive this entry's id.
                                content = Regex.Replace(content, matchPattern, replacement)
                                changed = True

                            End If

                        End If

                    End If

                End If

            Next

            If changed Then

                Try
                    ' Append is False, so the whole file is replaced with the updated content.
                    Using writer As StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(filePath, False)

                        writer.Write(content)

                    End Using
                Catch ex As Exception

                    ' A write failure is reported to the user and stops all remaining chapters.
                    MsgBox(ex.Message + vbCrLf + ex.ToString)

                    Return False

                End Try

                changed = False

            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Strips a leading run of #, bracketed &lt;sup&gt; note markers and anchor tags, and turns
    ''' &lt;br /&gt; into a space. For example, "## &lt;a
    ''' href="#n1"&gt;Intro&lt;/a&gt;&lt;sup&gt;[1]&lt;/sup&gt;" becomes "Intro".
    ''' </summary>
    Public Function StripHeadingMarkup(ByVal text As String) As String

        text = text.Trim()

        text = Regex.Replace(text, "^#{1,9}(.*)", "$1")
        text = Regex.Replace(text, "<sup>\[[^[]*\]</sup>", "")
        text = Regex.Replace(text, "<\/*a[^<>]*>", "")
        text = Regex.Replace(text, "<br />", " ")

        text = text.Trim()

        Return text

    End Function

    ''' <summary>
    ''' Adds each special entry only when its option is set and TocEntries has no entry with the
    ''' same localized title. NavCounter continues from AddHeadingIds.
    ''' </summary>
    Public Sub BuildSpecialNavEntries()

        Dim backCoverTitle As String = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture)
        Dim hasAbout, hasFootnotes, hasBackCover, hasHowToRead As Boolean

        For Each c As Ebook.Manifest.ManifestItem In TocEntries

            ' An existing footnotes title counts only when it was placed at CutDepth.
            If c.MediaType = UiLocalizer.Resources.GetString("strFootnotes", UiLocalizer.UiCulture) AndAlso c.Size = CutDepth Then

                hasFootnotes = True

            End If

            If c.MediaType = UiLocalizer.Resources.GetString("strHeadingAbout", UiLocalizer.UiCulture) Then

                hasAbout = True

            End If

            If c.MediaType = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) Then

                hasHowToRead = True

            End If

            If c.MediaType = UiLocalizer.Resources.GetString("strHeadingDalratix", UiLocalizer.UiCulture) Or c.MediaType = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture) Then

                hasBackCover = True
                backCoverTitle = c.MediaType

            Else

                hasBackCover = False
                backCoverTitle = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture)

            End If

        Next

        ' A footnotes entry needs three things: no such entry yet, endnote annotations and
        ' AddFootnotes.
        If Not hasFootnotes And Annotations = AnnotationMode.Endnotes And AddFootnotes Then

            CurrentEntry = New Ebook.Manifest.ManifestItem

            NavCounter = NavCounter + 1
            CurrentEntry.Index = NavCounter
            CurrentEntry.MediaType = UiLocalizer.Resources.GetString("strFootnotes", UiLocalizer.UiCulture)
            CurrentEntry.Href = "annotation.xhtml"
            ' The added pages use fixed file names. Footnotes sit at CutDepth, about at level 1,
            ' and how-to-read and back cover at level 2 with a two-part id.
            CurrentEntry.Size = CutDepth
            CurrentEntry.Properties = "ncx" + CStr(NcxPart1)

            TocEntries.Add(CurrentEntry, CStr(NavCounter))

        End If

        If Not hasAbout And AddCopyright Then

            CurrentEntry = New Ebook.Manifest.ManifestItem

            NavCounter = NavCounter + 1
            CurrentEntry.Index = NavCounter
            CurrentEntry.MediaType = UiLocalizer.Resources.GetString("strHeadingAbout", UiLocalizer.UiCulture)
            CurrentEntry.Href = "copyright.xhtml"
            CurrentEntry.Size = 1
            CurrentEntry.Properties = "ncx" + CStr(NcxPart1)

            TocEntries.Add(CurrentEntry, CStr(NavCounter))

        End If

        If Not hasHowToRead And AddHowToRead Then

            CurrentEntry = New Ebook.Manifest.ManifestItem

            NavCounter = NavCounter + 1
            CurrentEntry.Index = NavCounter
            CurrentEntry.MediaType = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture)
            CurrentEntry.Href = "howtoread.xhtml"
            CurrentEntry.Size = 2
            CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount)

            TocEntries.Add(CurrentEntry, CStr(NavCounter))

        End If

        If Not hasBackCover And AddBackCover Then

            CurrentEntry = New Ebook.Manifest.ManifestItem

            NavCounter = NavCounter + 1
            CurrentEntry.Index = NavCounter
            ' The title is whichever back-cover heading text was recorded while scanning, or the
            ' localized default.
            CurrentEntry.MediaType = backCoverTitle
            CurrentEntry.Href = "backcover.xhtml"
            CurrentEntry.Size = 2
            CurrentEntry.Properties = "ncx" + CStr(NcxPart1) + "_" + CStr(CutFileCount)

            TocEntries.Add(CurrentEntry, CStr(NavCounter))

        End If

    End Sub


    Public Sub ExportChaptersToWord()

        WordApp.Visible = False 'invisible word

        For Each c As Ebook.Navigation.NavPoint In ChapterItems

            If c.Href <> "copyright" Then

                Dim str As String
                Dim doc3 As Interop.WordDocument

                doc3 = WordApp.Documents.Open(TempDirectory + "/" + c.Href + ".doc")
                doc3.Activate()

                ' The page title is the nav point's Identifier, and the stylesheet link is built
                ' from StylesheetFolder and StylesheetName.
                str = GetXhtmlHeader() + vbCrLf + "<head>" + vbCrLf + "  <title>" _
                    + c.Identifier + "</title>" + vbCrLf + "  <link href=""" + StylesheetFolder + "/" + StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf + "</head>" + vbCrLf + vbCrLf + "<body>" + vbCrLf

                doc3.Content.InsertBefore(str)
                doc3.Content.InsertAfter(GetXhtmlFooter())

                SaveDocumentAs(c.Label, OutputFolder3)

                doc3.Close()

            End If

        Next

        WordApp.Visible = True

    End Sub

    Public Sub RunExport()

        ' Val turns non-numeric text into 0. A format not listed below runs neither writer.
        ExportFormat = Val(BookTable.Rows(CurrentRowIndex)("ExportFormat"))

        Select Case ExportFormat

            Case ExportFormat2.SingleFile, ExportFormat2.PlainText

                WriteSimpleContents()

            Case ExportFormat2.Epub2, ExportFormat2.Epub3, ExportFormat2.Html

                WriteContentsFile()

        End Select

    End Sub


#End Region

End Module
End Namespace
