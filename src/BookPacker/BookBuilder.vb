Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports EpubExport
Imports Ebook.Text

Namespace BookPacker
''' <summary>
''' Builds a book from a plain-text manuscript. Each line becomes a paragraph, and heading lines
''' become h1/h2. The text then goes through the same BookPages steps as
''' MarkdownFormatter.BuildEpub. BookPages uses the counters here to name the chapter files.
''' </summary>
Module BookBuilder
    ''' <summary>
    ''' File-name counters read by CreateSection: PageCount/FileCounter give chapterN_M,
    ''' ParagraphIndex gives prefaceN, ChapterCount gives postscriptN, and ChapterNumber/SectionNumber
    ''' give appendixN_M. ResetState sets them all back to zero.
    ''' </summary>
    Public PageCount As Integer
    Public FileCounter As Integer
    Public ParagraphIndex As Integer
    Public ChapterCount As Integer
    Public ChapterNumber As Integer
    Public SectionNumber As Integer
    Public LastTitle As String
    Public CurrentHeading As String
    ''' <summary>Set by MarkInitialSection; BuildInitialLetter clears it after the first line.</summary>
    Public ChapterStarted As Boolean
    Public Mode As BuildMode

    ''' <summary>
    ''' The row's InitialStyle column, which the settings grid keeps between 0 and 2.
    ''' </summary>
    Public Enum BuildMode
        Plain = 0
        InitialRaise = 1
        InitialSinking = 2
    End Enum

    ''' <summary>
    ''' Keeps hierarchical heading numbers for the TOC ids, as DocumentExporter.UpdateHeadingCounters
    ''' does for Word paragraphs. A heading tag "hN" increments level N's counter and resets every
    ''' deeper one to zero. For example, with counters at 2.3.1, "h2" gives 2.4.0.
    ''' </summary>
    Public Sub UpdateHeadingCounters(ByVal sTag As String)
        Dim level As Integer = Val(Mid(sTag, 2))

        BookPages.NcxPart1 = IIf(level = 1, BookPages.NcxPart1 + 1, BookPages.NcxPart1)
        BookPages.CutFileCount = IIf(level = 2, BookPages.CutFileCount + 1, IIf(level < 2, 0, BookPages.CutFileCount))
        BookPages.DataFileCount = IIf(level = 3, BookPages.DataFileCount + 1, IIf(level < 3, 0, BookPages.DataFileCount))
        BookPages.HtmlFileCount = IIf(level = 4, BookPages.HtmlFileCount + 1, IIf(level < 4, 0, BookPages.HtmlFileCount))
        BookPages.CabFileCount = IIf(level = 5, BookPages.CabFileCount + 1, IIf(level < 5, 0, BookPages.CabFileCount))
        BookPages.ImageCount = IIf(level = 6, BookPages.ImageCount + 1, IIf(level < 6, 0, BookPages.ImageCount))
        BookPages.ErrorCount = IIf(level = 7, BookPages.ErrorCount + 1, IIf(level < 7, 0, BookPages.ErrorCount))
        BookPages.NcxPart8 = IIf(level = 8, BookPages.NcxPart8 + 1, IIf(level < 8, 0, BookPages.NcxPart8))
        BookPages.NcxPart9 = IIf(level = 9, BookPages.NcxPart9 + 1, IIf(level < 9, 0, BookPages.NcxPart9))

    End Sub

    ''' <summary>
    ''' Heading lines of a plain text. Row 0 holds the patterns and row 1 their replacements.
    ''' Prefaces, chapters, appendices and postscripts become h1 and sections become h2, so
    ''' CreateSection names their files. A heading line is the title alone on its line, e.g.
    ''' "第一章 开始", "Chapter 2" or "第3节". At most 30 characters follow, none of them Chinese
    ''' sentence punctuation, so a body line such as "第一章里，…" stays a paragraph.
    ''' </summary>
    Public Function BuildReplacementPatterns() As String(,)
        Dim num As String = "[〇零一二三四五六七八九十百千两兩0-9０-９]+"

        Return New String(,) {
            {"(?m)^[ \t　]*(前言|序言|序|引言|楔子|Preface|Foreword|Prologue)[ \t　]*$",
             "(?m)^[ \t　]*(第" & num & "[章回][^，。！？；…\n]{0,30}?)[ \t　]*$",
             "(?m)^[ \t　]*((?:Chapter|CHAPTER) +(?:[0-9]+|[IVXLC]+)\b.{0,30}?)[ \t　]*$",
             "(?m)^[ \t　]*(第" & num & "[节節][^，。！？；…\n]{0,30}?)[ \t　]*$",
             "(?m)^[ \t　]*((?:Section|SECTION) +[0-9]+\b.{0,30}?)[ \t　]*$",
             "(?m)^[ \t　]*((?:附录|附錄|Appendix)[^，。！？；…\n]{0,30}?)[ \t　]*$",
             "(?m)^[ \t　]*(后记|後記|跋|尾声|尾聲|Postscript|Afterword|Epilogue)[ \t　]*$"},
            {"<h1>$1</h1>", "<h1>$1</h1>", "<h1>$1</h1>", "<h2>$1</h2>", "<h2>$1</h2>", "<h1>$1</h1>", "<h1>$1</h1>"}}
    End Function

    ''' <summary>
    ''' Runs the full export of a .txt source through the steps of MarkdownFormatter.BuildEpub,
    ''' with the text read and tagged by ConvertTextFile. Returns what BuildEpub returns.
    ''' </summary>
    Public Function RunBuildWithSplit(ByVal ordWork As BackgroundWorker) As Boolean
        Return EpubConverter.MarkdownFormatter.BuildEpub(ordWork, AddressOf ConvertTextFile)
    End Function

    ''' <summary>
    ''' Reads the copy of the source in the encoding FileEncodings.DetectEncoding finds, so GBK and
    ''' Big5 texts keep their characters, and turns it into XHTML: every line a paragraph, heading
    ''' lines h1/h2 by the patterns of BuildReplacementPatterns.
    ''' </summary>
    Private Function ConvertTextFile(ByVal myNewFile As String) As String
        ' DetectEncoding reports a pass of the system code page as ASCII, so that case is read
        ' with Encoding.Default. A byte-order mark still wins over the encoding passed here.
        Dim enc As System.Text.Encoding = FileEncodings.DetectEncoding(myNewFile)
        If enc Is Nothing OrElse enc Is System.Text.Encoding.ASCII Then enc = System.Text.Encoding.Default
        Dim strNewTxt As String
        Using reader As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(myNewFile, enc)
            strNewTxt = reader.ReadToEnd()
        End Using

        Dim modelArr As String(,) = BuildReplacementPatterns()

        ' Line ends become LF, blank lines go, and the text is escaped before any tag is added.
        strNewTxt = Regex.Replace(strNewTxt, "\r\n?", vbLf)
        strNewTxt = Regex.Replace(strNewTxt, "(?m)^[ \t　]*\n", "")
        strNewTxt = BookPages.EscapeHtml(strNewTxt, True)

        ' Headings first, then every line is wrapped in <p>, and the <p> around a heading is
        ' removed again.
        For i As Integer = 0 To modelArr.GetUpperBound(1)
            strNewTxt = Regex.Replace(strNewTxt, modelArr(0, i), modelArr(1, i))
        Next
        strNewTxt = Regex.Replace(strNewTxt, "(?m)^(.+)$", "<p>$1</p>")
        Return Regex.Replace(strNewTxt, "<p>(<h[0-9]>[^<>]*</h[0-9]>)</p>", "$1")
    End Function

End Module
End Namespace
