Imports System.IO.Compression
Imports System.Text

<Collection("Program")>
Public Class TextTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    ''' <summary>
    ''' A Chinese manuscript: a preface, two chapter headings and a section heading under the first
    ''' chapter; the second chapter title mixes in "#" and ASCII text.
    ''' </summary>
    Private Const Manuscript As String =
        "前言" & vbCrLf & "这是前言的一行。" & vbCrLf & vbCrLf &
        "第一章 开始" & vbCrLf & "第一章的第一行。" & vbCrLf & "第一章的第二行。" & vbCrLf &
        "第一节 小节" & vbCrLf & "小节里的一行。" & vbCrLf &
        "第二章 Room #5" & vbCrLf & "第二章的一行。" & vbCrLf

    ' The preface is the first part, filed at the cut depth (chapter0_1), its heading kept as h1.
    Private Sub CheckChapters(ByVal book As String)
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            ' Only entries named chapter… count: the preface, the two chapters and the section
            ' make four.
            Dim files As List(Of String) = zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName)).ToList()
            Assert.Equal(4, files.Count)
            Assert.Single(files, Function(f) f.Contains("<h1>前言</h1>") And f.Contains("<p>这是前言的一行。</p>"))
            Assert.Single(files, Function(f) f.Contains("<h1>第一章 开始</h1>") And f.Contains("<p>第一章的第一行。</p>") And f.Contains("<p>第一章的第二行。</p>"))
            ' The section becomes its own file, with an h2 heading.
            Assert.Single(files, Function(f) f.Contains("<h2>第一节 小节</h2>") And f.Contains("<p>小节里的一行。</p>"))
            Assert.Single(files, Function(f) f.Contains("<h1>第二章 Room #5</h1>") And f.Contains("<p>第二章的一行。</p>"))
            ' No U+FFFD replacement character may appear, so the text was decoded without loss.
            Assert.False(String.Join("", files).Contains(ChrW(&HFFFD)))
            Dim ncx As String = ProgramFixture.Entry(zip, "OEBPS/toc.ncx")
            Dim contents As String = ProgramFixture.Entry(zip, "OEBPS/Text/contents.xhtml")
            For Each title As String In {"前言", "第一章 开始", "第一节 小节", "第二章 Room #5"}
                ' Each title has to appear both in toc.ncx and as a link text in contents.xhtml.
                Assert.Contains("<text>" & title & "</text>", ncx)
                Assert.Contains(">" & title & "</a>", contents)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Utf8TextBecomesEpub2()
        CheckChapters(p.MakeBook("txtutf8.txt", Encoding.UTF8.GetBytes(Manuscript), "epub2"))
    End Sub

    <Fact>
    Public Sub GbkTextBecomesEpub2()
        ' The same manuscript as code page 936 bytes must give the same chapters as UTF-8,
        ' although MakeBook is passed no encoding.
        CheckChapters(p.MakeBook("txtgbk.txt", Encoding.GetEncoding(936).GetBytes(Manuscript), "epub2"))
    End Sub

    <Fact>
    Public Sub TextWithoutHeadingsKeepsItsLinesAndNamesTheBackCover()
        ' Two lines that match no heading pattern.
        Dim book As String = p.MakeBook("txtplain.txt", Encoding.UTF8.GetBytes("One line." & vbLf & "Another line." & vbLf), "epub2")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim all As String = String.Join("", zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/")).Select(Function(e) ProgramFixture.Entry(zip, e.FullName)))
            Assert.Contains("<p>One line.</p>", all)
            Assert.Contains("<p>Another line.</p>", all)
            ' With no chapter entries, the back-cover link still carries the back-cover name.
            Assert.Contains("backcover.xhtml"">Back Cover</a>", ProgramFixture.Entry(zip, "OEBPS/Text/contents.xhtml"))
        End Using
    End Sub
End Class
