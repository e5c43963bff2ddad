Option Explicit On


Namespace HtmlExport
Partial Module DocumentExporter
    ''' <summary>
    ''' Every pass replaces all matches inside r itself, so the document range is changed in place.
    ''' An empty replacement deletes each match. The returned value is r.Text after all passes.
    ''' </summary>
    Public Function ExtractPlainText(ByVal r As RangeInterop.IRange) As String
        With r.Find
            .Execute("^b", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^%", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^n", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^m", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^12", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            ' Line breaks become paragraph marks here, but the next pass deletes every paragraph
            ' mark. Both are gone in the result, and adjacent lines join with no separator.
            .Execute("^l", , , , , , , , , "^p", RowAlignments.RowAlignment.ReplaceAll)       '行分離-段落
            .Execute("^p", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^t", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)         'Tab
            .Execute("^f", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^2", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^e", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^g", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)         '画像
            .Execute("^1", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^x", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^z", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^a", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
        End With
        ExtractPlainText = r.Text
    End Function

    ''' <summary>
    ''' Edits r in place and returns nothing.
    ''' </summary>
    Public Sub ReplaceFormattingMarks(ByVal r As RangeInterop.IRange)
        With r.Find
            .Execute("^b", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^n", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^14", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^m", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^12", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^x", , , , , , , , , "^p", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^z", , , , , , , , , "^p", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^+", , , , , , , , , "—", RowAlignments.RowAlignment.ReplaceAll)
            .Execute("^q", , , , , , , , , "—", RowAlignments.RowAlignment.ReplaceAll)
            ' Each tab becomes two full-width spaces (U+3000), giving a two-character indent.
            .Execute("^t", , , , , , , , , "　　", RowAlignments.RowAlignment.ReplaceAll)     '字下げ（全角）
            .Execute("^a", , , , , , , , , "", RowAlignments.RowAlignment.ReplaceAll)
        End With
    End Sub


End Module
End Namespace
