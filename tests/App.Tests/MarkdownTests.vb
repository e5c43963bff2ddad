Imports System.ComponentModel
Imports System.IO.Compression
Imports EpubExport

<Collection("Program")>
Public Class MarkdownTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    ''' <summary>
    ''' Two h1 headings, one h2, emphasis and a two-item list. Two blank lines come before Chapter
    ''' Two.
    ''' </summary>
    Private Const Manuscript As String =
        "# Chapter One" & vbLf & vbLf & "The *first* chapter and its text." & vbLf & vbLf &
        "## A Section" & vbLf & vbLf & "Below the chapter." & vbLf & vbLf &
        "* apple" & vbLf & "* pear" & vbLf & vbLf & vbLf &
        "# Chapter Two" & vbLf & vbLf & "The second chapter." & vbLf

    <Fact>
    Public Sub MarkdownBecomesEpub2()
        Dim book As String = p.MakeBook("mdbook2", Manuscript, "epub2")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            ' EPUB requires mimetype as the first entry and stored uncompressed. Equal stored and
            ' compressed lengths show that no compression was applied.
            Assert.Equal("mimetype", zip.Entries(0).FullName)
            Assert.Equal(zip.Entries(0).Length, zip.Entries(0).CompressedLength)
            ' container.xml must point readers at the package file.
            Assert.Contains("OEBPS/content.opf", ProgramFixture.Entry(zip, "META-INF/container.xml"))
            Dim opf As String = ProgramFixture.Entry(zip, "OEBPS/content.opf")
            Assert.Contains("version=""2.0""", opf)
            Assert.Contains("toc=""ncx""", opf)
            Dim chapters = zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).ToList()
            Assert.Equal(3, chapters.Count) ' split at h1 and h2: the shipped cut depth is 2
            For Each c In chapters
                ' Each chapter's file name must appear in the package, which links every chapter
                ' into the book.
                Assert.Contains(Path.GetFileNameWithoutExtension(c.Name), opf)
            Next
            Dim all As String = String.Join("", chapters.Select(Function(c) ProgramFixture.Entry(zip, c.FullName)))
            Assert.Contains("<em>first</em>", all)
            Assert.Contains("<li>apple</li>", all)
            Assert.Contains("Below the chapter.", all)
            Assert.Contains("Chapter Two", ProgramFixture.Entry(zip, "OEBPS/toc.ncx"))
        End Using
        ' Without headings the text is cut every CutParagraphs (100) lines, each cut moved on to the
        ' next line that opens a block; after the last cut only list items follow.
        Dim longList As String = String.Concat(Enumerable.Range(1, 250).Select(Function(n) "- item " & n & vbLf))
        Using zip As ZipArchive = ZipFile.OpenRead(p.MakeBook("mdnoheadings", longList, "epub2"))
            ' The last item must reach a chapter, so nothing after the final cut is lost.
            Assert.Contains("<li>item 250</li>", String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName))))
        End Using
    End Sub

    <Fact>
    Public Sub ListsEndAtOneBlankLineAndChapterTenKeepsItsTitle()
        ' "### C# Basics ###" checks that an inner "#" stays in the title while the closing marks
        ' are dropped.
        Dim text As String = "# Chapter 1" & vbLf & vbLf & "- apple" & vbLf & "- pear" & vbLf & vbLf & "Between the lists." & vbLf & vbLf &
            "### C# Basics ###" & vbLf & vbLf & "1. one" & vbLf & "2. two" & vbLf & vbLf
        ' Chapters 2 to 10 give one title with two digits, so "Chapter 10" must not end up as
        ' "Chapter 1" followed by "0".
        For n As Integer = 2 To 10
            text &= "# Chapter " & n & vbLf & vbLf & "Text " & n & "." & vbLf & vbLf
        Next
        ' The text ends with a list and no blank line after it, so the list must close at the end
        ' of the input.
        Dim book As String = p.MakeBook("mdlists", text & "- last item" & vbLf, "epub2")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim all As String = String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName)))
            Assert.Matches("<ul>\s*<li>apple</li>\s*<li>pear</li>\s*</ul>", all)
            Assert.Matches("<ol>\s*<li>one</li>\s*<li>two</li>\s*</ol>", all)
            Assert.Matches("<ul>\s*<li>last item</li>\s*</ul>", all)
            Assert.Matches("<h1>\s*Chapter 10</h1>", all)
            Assert.DoesNotContain("</h1>0", all)
            ' A "#" inside a heading's title stays in the title; the closing marks go with the line.
            Assert.Matches("<h3>\s*C# Basics\s*</h3>", all)
            Assert.DoesNotContain("</h3>#", all)
            ' The NCX carries the two-digit title whole as well.
            Assert.Contains("<text>Chapter 10</text>", ProgramFixture.Entry(zip, "OEBPS/toc.ncx"))
        End Using
    End Sub

    <Fact>
    Public Sub BlockquoteAfterAListStandsOnItsOwn()
        Dim book As String = p.MakeBook("mdquote", "# Chapter 1" & vbLf & vbLf & "- a" & vbLf & "- b" & vbLf & vbLf & "> quote" & vbLf & vbLf & "After the quote." & vbLf, "epub2")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim all As String = String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName)))
            ' The pattern requires the list to close before the blockquote, and the paragraph
            ' after the quote to stand outside it.
            Assert.Matches("<li>b</li>\s*</ul>\s*<blockquote><p>[^<]*quote</p>\s*</blockquote>\s*<p>[^<]*After the quote.</p>", all)
        End Using
    End Sub

    <Fact>
    Public Sub Epub3AndEpub32GetPackage3WithNavPage()
        For Each kind As String In {"epub3", "epub32"}
            Dim book As String = p.MakeBook("mdbook" & kind, Manuscript, kind)
            Using zip As ZipArchive = ZipFile.OpenRead(book)
                Dim opf As String = ProgramFixture.Entry(zip, "OEBPS/content.opf")
                Assert.Contains("version=""3.0""", opf)
                Assert.Contains("properties=""nav""", opf)
                ' The nav page is contents.xhtml, marked with epub:type toc.
                Assert.Contains("epub:type=""toc""", ProgramFixture.Entry(zip, "OEBPS/Text/contents.xhtml"))
                ' EPUB 3.2 also carries the NCX.
                Assert.Equal(kind = "epub32", zip.GetEntry("OEBPS/toc.ncx") IsNot Nothing)
            End Using
        Next
    End Sub
    <Fact>
    Public Sub CreateWithoutSourceFileStartsNothing()
        ' The click comes with an empty source box, and IsBusy is read in the same UI call right
        ' after it, so any run the click started would show.
        Dim busy As Boolean = p.Ui(Function()
                                       p.Form.tbSource.Text = ""
                                       p.Form.butOneClick.PerformClick()
                                       Return p.Form.BackgroundWorker1.IsBusy
                                   End Function)
        Assert.False(busy)
    End Sub

    <Fact>
    Public Sub MarkdownBecomesMobi8AndMobi6()
        ' Choosing a format changes only the save path's extension: a name without one is kept.
        Dim noExtension As String = Path.Combine(p.WorkDirectory, "my.books", "salt")
        p.Ui(Sub()
                 p.Form.tbPathSave.Text = noExtension
                 p.Form.ToolStripMenuItemExportFormatMobi8.PerformClick()
             End Sub)
        ' Choosing MOBI 8 leaves a path without an extension exactly as it was.
        Assert.Equal(noExtension, p.Ui(Function() p.Form.tbPathSave.Text))
        For Each kind As String In {"mobi8", "mobi6"}
            ' The bytes are read as ASCII so that header fields can be compared as text.
            Dim book As String = System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(p.MakeBook("mdmobi" & kind, Manuscript, kind)))
            ' In a Palm database header, offset 60 holds the type and creator. For MOBI these are
            ' "BOOK" and "MOBI".
            Assert.Equal("BOOKMOBI", book.Substring(60, 8))
            ' The KF8 part (after its BOUNDARY record) has a flow table, FDST; MOBI 6 has none.
            Assert.Equal(kind = "mobi8", book.Contains("BOUNDARY") And book.Contains("FDST"))
        Next
        ' A save path with no folder before the name puts the book in the program's folder, as EPUB does.
        Dim inProgramFolder As String = Path.Combine(BookPages.AppDirectory, "mdmobiroot.mobi")
        ' "/mdmobiroot.mobi" is rooted but names no folder.
        p.MakeBook("mdmobiroot", Manuscript, "mobi8", "/mdmobiroot.mobi")
        Assert.False(File.Exists("/mdmobiroot.mobi"))
        Assert.True(File.Exists(inProgramFolder))
        ' The book is deleted so it does not stay in the program's folder after the test.
        File.Delete(inProgramFolder)
    End Sub
End Class
