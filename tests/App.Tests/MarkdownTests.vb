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

    ''' <summary>
    ''' Picks source and output as the file dialogs do, chooses the format from the menu, and runs
    ''' the conversion as the form's worker does. Returns the book's path.
    ''' </summary>
    Friend Shared Function MakeBook(ByVal p As ProgramFixture, ByVal name As String, ByVal text As String, ByVal format As String) As String
        Dim source As String = Path.Combine(p.WorkDirectory, name & ".md")
        File.WriteAllText(source, text)
        Dim book As String = Path.Combine(p.WorkDirectory, name & If(format.StartsWith("mobi"), ".mobi", ".epub"))
        If File.Exists(book) Then File.Delete(book)
        Dim ok As Boolean = p.Ui(Function()
                                     BookPages.SourceFilePath = source
                                     BookPages.SourceFileName = BookPages.GetFileNameWithExtension(source)
                                     BookPages.DefaultTitle = BookPages.GetFileNameWithoutExtension(source).Trim
                                     p.Form.tbSource.Text = source
                                     p.Form.tbPathSave.Text = book
                                     BookPages.SetExportFormat(format)
                                     BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
                                     Dim worker As New BackgroundWorker With {.WorkerReportsProgress = True, .WorkerSupportsCancellation = True}
                                     Return BookPages.RunConversion(worker)
                                 End Function)
        Assert.True(ok, "RunConversion returned False")
        Return book
    End Function

    Friend Shared Function Entry(ByVal zip As ZipArchive, ByVal name As String) As String
        Using r As New StreamReader(zip.GetEntry(name).Open())
            Return r.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub MarkdownBecomesEpub2()
        Dim book As String = MakeBook(p, "mdbook2", Manuscript, "epub2")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Assert.Equal("mimetype", zip.Entries(0).FullName)
            Assert.Equal(zip.Entries(0).Length, zip.Entries(0).CompressedLength)
            Assert.Contains("OEBPS/content.opf", Entry(zip, "META-INF/container.xml"))
            Dim opf As String = Entry(zip, "OEBPS/content.opf")
            Assert.Contains("version=""2.0""", opf)
            Assert.Contains("toc=""ncx""", opf)
            Dim chapters = zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).ToList()
            Assert.Equal(3, chapters.Count) ' split at h1 and h2: the shipped cut depth is 2
            For Each c In chapters
                Assert.Contains(Path.GetFileNameWithoutExtension(c.Name), opf)
            Next
            Dim all As String = String.Join("", chapters.Select(Function(c) Entry(zip, c.FullName)))
            Assert.Contains("<em>first</em>", all)
            Assert.Contains("<li>apple</li>", all)
            Assert.Contains("Below the chapter.", all)
            Assert.Contains("Chapter Two", Entry(zip, "OEBPS/toc.ncx"))
        End Using
    End Sub

    <Fact>
    Public Sub Epub3GetsPackage3WithNavPage()
        Dim book As String = MakeBook(p, "mdbook3", Manuscript, "epub3")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim opf As String = Entry(zip, "OEBPS/content.opf")
            Assert.Contains("version=""3.0""", opf)
            Assert.Contains("properties=""nav""", opf)
            Assert.Contains("epub:type=""toc""", Entry(zip, "OEBPS/Text/contents.xhtml"))
            Assert.Null(zip.GetEntry("OEBPS/toc.ncx"))
        End Using
    End Sub
End Class
