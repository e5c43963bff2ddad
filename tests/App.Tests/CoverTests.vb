Imports System.Drawing
Imports System.IO.Compression
Imports EpubExport

''' <summary>
''' xUnit runs the tests of one collection one at a time and gives them the same ProgramFixture, so
''' each test here must restore any shared book settings it changes.
''' </summary>
<Collection("Program")>
Public Class CoverTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    Private Const Manuscript As String = "# One" & vbLf & vbLf & "Text." & vbLf

    ''' <summary>
    ''' Fails the test unless both the cover page and the package file name Images/cover.jpg, then
    ''' decodes that entry so pixels can be checked.
    ''' </summary>
    Private Shared Function CoverOf(ByVal book As String) As Bitmap
        Using zip As ZipArchive = ZipFile.OpenRead(book)
            Assert.Contains("Images/cover.jpg", ProgramFixture.Entry(zip, "OEBPS/Text/cover.xhtml"))
            Assert.Contains("Images/cover.jpg", ProgramFixture.Entry(zip, "OEBPS/content.opf"))
            Dim ms As New MemoryStream()
            zip.GetEntry("OEBPS/Images/cover.jpg").Open().CopyTo(ms)
            Return New Bitmap(ms)
        End Using
    End Function

    ''' <summary>
    ''' JPEG is lossy, so colours are compared within a tolerance: the summed channel distance must
    ''' stay below 40, e.g. (0x22,0x3E,0xA3) against (0x20,0x40,0xA0) gives 2+2+3 = 7.
    ''' </summary>
    Private Shared Function Near(ByVal a As Color, ByVal b As Color) As Boolean
        Return Math.Abs(CInt(a.R) - b.R) + Math.Abs(CInt(a.G) - b.G) + Math.Abs(CInt(a.B) - b.B) < 40
    End Function

    <Fact>
    Public Sub CoverIsDrawnFromTheBookRow()
        ' The row values and the grid title are saved so that the Finally block can put them back
        ' for later tests.
        Dim old As Object() = p.Ui(Function() BookPages.BookTable.Rows(BookPages.CurrentRowIndex).ItemArray)
        Dim oldTitle As Object = p.Ui(Function() p.Form.DataGridViewBook.Rows(0).Cells(0).Value)
        Try
            p.Ui(Sub()
                     Dim dr As DataRow = BookPages.BookTable.Rows(BookPages.CurrentRowIndex)
                     dr("CoverWidth") = "480"
                     dr("CoverHeight") = "640"
                     dr("CoverColor") = "FF2040A0"
                     dr("CoverBookName") = "DejaVu Sans,40,1,3,FFFFFF00,20,300"
                     p.Form.DataGridViewBook.Rows(0).Cells(0).Value = "Cover Title"
                 End Sub)
            Using cover As Bitmap = CoverOf(p.MakeBook("coverdrawn", Manuscript, "epub2"))
                Assert.Equal(480, cover.Width)
                Assert.Equal(640, cover.Height)
                ' Pixel (5, 630) sits near the bottom-left corner, away from the title, so it
                ' should show the background colour given by the last six digits of CoverColor.
                Assert.True(Near(Color.FromArgb(&H20, &H40, &HA0), cover.GetPixel(5, 630)), cover.GetPixel(5, 630).ToString())
                ' Counts yellow pixels in the band x 20..220, y 300..350, where the title from
                ' CoverBookName is expected to be drawn.
                Dim inked As Integer = 0
                For x As Integer = 20 To 220
                    For y As Integer = 300 To 350
                        If Near(Color.Yellow, cover.GetPixel(x, y)) Then inked += 1
                    Next
                Next
                ' More than 100 of the 201 × 51 = 10251 sampled pixels must be yellow for the
                ' title to count as drawn.
                Assert.True(inked > 100, "title pixels: " & inked)
            End Using
        Finally
            p.Ui(Sub()
                     BookPages.BookTable.Rows(BookPages.CurrentRowIndex).ItemArray = old
                     p.Form.DataGridViewBook.Rows(0).Cells(0).Value = oldTitle
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub ChosenCoverImageIsCarriedIntoTheBook()
        Dim image As String = Path.Combine(p.WorkDirectory, "chosen.jpg")
        Using b As New Bitmap(300, 400)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Red)
            End Using
            b.Save(image, Imaging.ImageFormat.Jpeg)
        End Using
        Dim old As String = p.Ui(Function() BookPages.CoverImagePath)
        Try
            p.Ui(Sub() BookPages.CoverImagePath = image)
            Dim book As String = p.MakeBook("coverchosen", Manuscript, "epub2")
            Using zip As ZipArchive = ZipFile.OpenRead(book)
                Dim ms As New MemoryStream()
                zip.GetEntry("OEBPS/Images/cover.jpg").Open().CopyTo(ms)
                ' Comparing bytes exactly checks that the chosen file is stored as it is, not
                ' decoded and encoded again.
                Assert.Equal(File.ReadAllBytes(image), ms.ToArray())
            End Using
        Finally
            p.Ui(Sub() BookPages.CoverImagePath = old)
        End Try
    End Sub
End Class
