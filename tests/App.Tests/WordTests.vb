Imports System.IO.Compression
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

<Collection("Program")>
Public Class WordTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    Private Shared Function Para(ByVal style As String, ByVal ParamArray runs() As OpenXmlElement) As Paragraph
        Dim result As New Paragraph()
        ' A Nothing style leaves out the paragraph properties, so the paragraph uses the default
        ' style.
        If style IsNot Nothing Then result.Append(New ParagraphProperties(New ParagraphStyleId With {.Val = style}))
        For Each r In runs
            result.Append(r)
        Next
        Return result
    End Function

    Private Shared Function T(ByVal text As String) As Run
        ' Space = Preserve keeps leading and trailing spaces in the text.
        Return New Run(New Text(text) With {.Space = SpaceProcessingModeValues.Preserve})
    End Function

    Private Shared Function StyleDef(ByVal id As String, ByVal name As String, ByVal outline As Integer) As Style
        Dim s As New Style With {.Type = StyleValues.Paragraph, .StyleId = id}
        s.Append(New StyleName With {.Val = name})
        ' Outline level 0 marks a top-level heading style; a negative outline skips the outline
        ' level, as for the list style.
        If outline >= 0 Then s.Append(New StyleParagraphProperties(New OutlineLevel With {.Val = outline}))
        Return s
    End Function

    ''' <summary>A manuscript as Word writes it: two chapters (English and Chinese heading styles),
    ''' a bulleted list, a table, a footnote, a tab, a manual line break and an ampersand.</summary>
    Private Shared Function MakeDocx() As Byte()
        Using ms As New MemoryStream()
            Using doc = WordprocessingDocument.Create(ms, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                Dim main = doc.AddMainDocumentPart()
                Dim styles = main.AddNewPart(Of StyleDefinitionsPart)()
                ' Two heading styles at outline level 0, one with an English name and one with a
                ' Chinese name, are both expected to come out as h1.
                styles.Styles = New Styles(StyleDef("Heading1", "heading 1", 0), StyleDef("CnHeading1", "标题 1", 0), StyleDef("ListBullet", "List Bullet", -1))
                Dim numbering = main.AddNewPart(Of NumberingDefinitionsPart)()
                ' Abstract numbering 1 defines a bullet at level 0, and numbering instance 1
                ' points to it; list items reference instance 1 at level 0.
                numbering.Numbering = New Numbering(
                    New AbstractNum(New Level(New NumberingFormat With {.Val = NumberFormatValues.Bullet}, New LevelText With {.Val = "•"}) With {.LevelIndex = 0}) With {.AbstractNumberId = 1},
                    New NumberingInstance(New AbstractNumId With {.Val = 1}) With {.NumberID = 1})
                Dim notes = main.AddNewPart(Of FootnotesPart)()
                ' Footnote id 1 is the one referenced by the run after "Salt & pepper".
                notes.Footnotes = New Footnotes(New Footnote(Para(Nothing, T("A note."))) With {.Id = 1})
                Dim listItem = Function(text As String) New Paragraph(New ParagraphProperties(New NumberingProperties(New NumberingLevelReference With {.Val = 0}, New NumberingId With {.Val = 1})), T(text))
                Dim table As New Table(
                    New TableRow(New TableCell(Para(Nothing, T("cell A"))), New TableCell(Para(Nothing, T("cell B")))),
                    New TableRow(New TableCell(Para(Nothing, T("cell C"))), New TableCell(Para(Nothing, T("cell D")))))
                main.Document = New Document(New Body(
                    Para("Heading1", T("First Chapter")),
                    Para(Nothing, T("Salt & pepper"), New Run(New FootnoteReference With {.Id = 1})),
                    Para(Nothing, T("one"), New Run(New Break()), T("two"), New Run(New TabChar()), T("three")),
                    listItem("apple"), listItem("pear"),
                    table,
                    Para("CnHeading1", T("第二章")),
                    Para(Nothing, T("Second chapter text."))))
            End Using
            ' ToArray is called after the inner Using has disposed the package, so all its parts
            ' are already written to the stream.
            Return ms.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub DocxBecomesEpubWithChaptersListsAndTables()
        Dim book As String = p.MakeBook("wordbook.docx", MakeDocx(), "epub3")
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Dim chapters = zip.Entries.Where(Function(e) e.FullName.StartsWith("OEBPS/Text/chapter")).ToList()
            Dim all As String = String.Join("", chapters.Select(Function(c) ProgramFixture.Entry(zip, c.FullName)))
            ' At least one chapter file per heading.
            Assert.True(chapters.Count >= 2)
            Assert.Matches("<h1[^>]*>First Chapter</h1>", all)
            Assert.Matches("<h1[^>]*>第二章</h1>", all)
            ' The ampersand is escaped as &amp; in the XHTML.
            Assert.Contains("Salt &amp; pepper", all)
            Assert.Matches("<ul[^>]*>\s*<li[^>]*>apple</li>", all)
            Assert.Matches("<table[^>]*>[\s\S]*<tr[^>]*>[\s\S]*<td[^>]*>cell A", all)
            ' Word's special marks: a manual line break and a tab.
            Assert.Contains("one<br />two", all)
            ' The tab becomes two U+3000 ideographic spaces.
            Assert.Contains("two" & ChrW(&H3000) & ChrW(&H3000) & "three", all)
            ' The unregistered edition converts no footnotes.
            Assert.DoesNotContain("A note.", all)
            ' With the unregistered edition, neither the footnote text nor a noteref marker
            ' reaches the chapters.
            Assert.DoesNotContain("noteref", all)
        End Using
    End Sub

    <Fact>
    Public Sub DocxWithoutHeadingsBringsUpTheSplitPrompt()
        Dim docx As Byte()
        Using ms As New MemoryStream()
            Using doc = WordprocessingDocument.Create(ms, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                ' Only plain paragraphs with no heading styles, so the program finds nothing to
                ' split on.
                doc.AddMainDocumentPart().Document = New Document(New Body(Para(Nothing, T("A Plain Title")), Para(Nothing, T("Only body text."))))
            End Using
            docx = ms.ToArray()
        End Using
        Dim seen As New List(Of String)
        Dim book As String = Nothing
        ' book is assigned inside the lambda; the build's one message is recorded in seen and
        ' answered with OK.
        p.RunWithDialogs(Sub() book = p.MakeBook("noheadings.docx", docx, "epub2"), ProgramFixture.AnswerMessage(seen, "OK"))
        ' The only message shown is the Word split prompt, and the book is still written
        ' afterwards.
        Assert.Equal({p.Ui(Function() Localization.UiLocalizer.Resources.GetString("PromptSplitFileWord", Localization.UiLocalizer.UiCulture))}, seen)
        Assert.True(File.Exists(book))
    End Sub
End Class
