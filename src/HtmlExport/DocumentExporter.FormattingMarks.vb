' Strips or rewrites Word special characters in a range with repeated find-and-replace-all passes,
' editing the document in place. ExtractPlainText deletes breaks, paragraph marks, tabs, graphics
' and note marks, then reads what is left, so the caller's range loses that content.
' ReplaceFormattingMarks keeps line structure instead, turning some marks into paragraph marks,
' dashes or full-width spaces and deleting others. In each Execute call the tenth argument is the
' replacement text, and wdReplaceAll applies it to every match.
Option Explicit On


Namespace HtmlExport
Partial Module DocumentExporter
    ''' <summary>
    ''' The returned text reflects every pass below, because each pass has already changed the
    ''' document.
    ''' </summary>
    Public Function ExtractPlainText(ByVal r As RangeInterop.IRange) As String
        With r.Find
            .Execute("^b", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^%", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^n", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^m", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^12", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            ' Runs before the paragraph-mark pass, so manual line breaks become paragraph marks
            ' and the next line then deletes them. Swapping the two lines would leave line breaks
            ' in the result.
            .Execute("^l", , , , , , , , , "^p", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)       '行分離-段落
            .Execute("^p", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^t", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)         'Tab
            .Execute("^f", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^2", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^e", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^g", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)         '画像
            .Execute("^1", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^x", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^z", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^a", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        End With
        ' Read only after all passes, since each Execute edits r's content directly.
        ExtractPlainText = r.Text
    End Function

    ''' <summary>
    ''' Returns nothing, so the caller sees the result only through the edited document.
    ''' </summary>
    Public Sub ReplaceFormattingMarks(ByVal r As RangeInterop.IRange)
        With r.Find
            .Execute("^b", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^n", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^14", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^m", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^12", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^x", , , , , , , , , "^p", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^z", , , , , , , , , "^p", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            ' ^+ and the next line's ^q both map to the same dash character.
            .Execute("^+", , , , , , , , , "—", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            .Execute("^q", , , , , , , , , "—", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            ' Each tab becomes two full-width spaces of indentation.
            .Execute("^t", , , , , , , , , "　　", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)     '字下げ（全角）
            .Execute("^a", , , , , , , , , "", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
        End With
    End Sub


End Module
End Namespace
