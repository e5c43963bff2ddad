Imports EpubExport

<Collection("Program")>
Public Class MainWindowTests
    Private ReadOnly p As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        p = fixture
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithBookRowAndStyleList()
        Dim bookRows As Integer = p.Ui(Function() p.Form.DataGridViewBook.Rows.Count)
        Dim styles As Integer = p.Ui(Function() p.Form.ComboBoxCssSelect.Items.Count)
        ' Later tests use book rows up to index 11, so at least 13 rows are expected here.
        Assert.True(bookRows >= 13)
        ' The style box holds one item per row of the style table.
        Assert.Equal(BookPages.StyleTable.Rows.Count, styles)
        Assert.Contains("Oxen", p.Ui(Function() CStr(p.Form.ComboBoxCssSelect.Items(0))))
    End Sub

    <Fact>
    Public Sub StyleSheetIsBuiltFromTheShippedBookRow()
        ' The stylesheet is built from book row 0.
        Dim css As String = p.Ui(Function() BookPages.BuildPageStylesheet(0))
        Assert.Contains("body", css)
        Assert.Matches("\.h1|h1\s*\{", css)
    End Sub
End Class
