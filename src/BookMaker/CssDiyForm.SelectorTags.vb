Imports EpubExport

Namespace BookMaker
Partial Class CssDiyForm

    Public Sub RefreshCssList()
        BookPages.PopulateCssList()
    End Sub

    ''' <summary>
    ''' Fills the selector-tag grid from the text BuildSelectorText makes: rows joined by "~",
    ''' cells by "`".
    ''' </summary>
    Public Sub ApplySelector(ByVal selectorText As String)
        ' Clearing comes first, so an empty text leaves the grid empty instead of keeping earlier
        ' rows.
        DataGridViewSelectorTag.Rows.Clear()
        If selectorText = "" Then Exit Sub
        ' A trailing "~" still adds a row, with its first cell set to an empty string.
        For Each rowText As String In selectorText.Split("~"c)
            Dim cells() As String = rowText.Split("`"c)
            Dim r As Integer = DataGridViewSelectorTag.Rows.Add()
            ' Cells beyond the column count are dropped, and a short row leaves its remaining
            ' columns unset. Example: with 3 columns, "a`b`c`d" fills a, b and c.
            For i As Integer = 0 To Math.Min(cells.Length, DataGridViewSelectorTag.ColumnCount) - 1
                DataGridViewSelectorTag.Item(i, r).Value = cells(i)
            Next
        Next
    End Sub

    Public Sub InitializeMainView()
    End Sub

    Public Sub InitializeLayout()
    End Sub

End Class
End Namespace
