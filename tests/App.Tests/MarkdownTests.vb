Imports System.ComponentModel
Imports System.IO.Compression
Imports EpubExport

<Collection("Program")>
Public Class MarkdownTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    Private Const Manuscript As String =
        "# Chapter One" & vbLf & vbLf & "The *first* chapter and its text." & vbLf & vbLf &
        "## A Section" & vbLf & vbLf & "Below the chapter." & vbLf & vbLf &
        "* apple" & vbLf & "* pear" & vbLf & vbLf & vbLf &
        "# Chapter Two" & vbLf & vbLf & "The second chapter." & vbLf

    <Fact>
    Public Sub MarkdownBecomesEpub2()
        Dim book As String = p.MakeBook("mdbook2", Manuscript, "epub2")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Assert.Equal("mimetype", zip.Entries(0).FullName)
            Assert.Equal(zip.Entries(0).Length, zip.Entries(0).CompressedLength)
            Assert.Contains("OEBPS/content.opf", ProgramFixture.Entry(zip, "META-INF/container.xml"))
            Dim opf As String = ProgramFixture.Entry(zip, "OEBPS/content.opf")
            Assert.Contains("version=""2.0""", opf)
            Assert.Contains("toc=""ncx""", opf)
            Dim chapters = zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).ToList()
            Assert.Equal(3, chapters.Count) ' split at h1 and h2: the shipped cut depth is 2
            For Each c In chapters
                Assert.Contains(Path.GetFileNameWithoutExtension(c.Name), opf)
            Next
            Dim all As String = String.Join("", chapters.Select(Function(c) ProgramFixture.Entry(zip, c.FullName)))
            Assert.Contains("<em>first</em>", all)
            Assert.Contains("<li>apple</li>", all)
            Assert.Contains("Below the chapter.", all)
            Assert.Contains("Chapter Two", ProgramFixture.Entry(zip, "OEBPS/toc.ncx"))
        End Using
    End Sub

    <Fact>
    Public Sub Epub3GetsPackage3WithNavPage()
        Dim book As String = p.MakeBook("mdbook3", Manuscript, "epub3")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim opf As String = ProgramFixture.Entry(zip, "OEBPS/content.opf")
            Assert.Contains("version=""3.0""", opf)
            Assert.Contains("properties=""nav""", opf)
            Assert.Contains("epub:type=""toc""", ProgramFixture.Entry(zip, "OEBPS/Text/contents.xhtml"))
            Assert.Null(zip.GetEntry("OEBPS/toc.ncx"))
        End Using
    End Sub
    <Fact>
    Public Sub CreateWithoutSourceFileStartsNothing()
        Dim busy As Boolean = p.Ui(Function()
                                       p.Form.tbSource.Text = ""
                                       p.Form.butOneClick.PerformClick()
                                       Return p.Form.BackgroundWorker1.IsBusy
                                   End Function)
        Assert.False(busy)
    End Sub

    <Fact>
    Public Sub MarkdownBecomesMobi8AndMobi6()
        For Each kind As String In {"mobi8", "mobi6"}
            Dim book As String = p.MakeBook("mdmobi" & kind, Manuscript, kind)
            Dim head(67) As Byte
            Using f As FileStream = File.OpenRead(book)
                f.Read(head, 0, head.Length)
            End Using
            Assert.Equal("BOOKMOBI", System.Text.Encoding.ASCII.GetString(head, 60, 8))
        Next
    End Sub
End Class
