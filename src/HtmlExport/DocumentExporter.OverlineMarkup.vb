' Wraps a paragraph's leading overline text in a span of class "overline", either as a regex
' rewrite of the paragraph text or as an in-place Word find-and-replace. It also strips leading
' half-width and full-width spaces from a paragraph in the shared Word document.
Imports System.Text.RegularExpressions
Imports EpubExport
Imports Paragraphs
Imports RangeInterop

Namespace HtmlExport
    Partial Module DocumentExporter
        Public Function FormatOverlineMarkup(段落 As IParagraph) As String
            ' Patterns are tried in order, so a 【…】 group with an optional <br /> after it wins
            ' over plain text ending at the first <br />.
            Dim パターン As String() = {"(?<overline>【[^【]*】)(<br />)?(?<main>.*)", "(?<overline>[^<>]*)(<br />)(?<main>.*)"}
            Dim 置換文字列 As String = "<span class = ""overline"">${overline}</span>${main}"
            Dim 結果 As String = ""

            For Each 正規表現 As String In パターン
                If Regex.IsMatch(段落.Range.Text, 正規表現) Then
                    結果 = Regex.Replace(段落.Range.Text, 正規表現, 置換文字列)
                    Exit For
                Else
                    結果 = 段落.Range.Text
                End If
            Next

            ' With no match, the paragraph text comes back unchanged.
            Return 結果
        End Function

        Public Function ReplaceOverlineBrackets(段落 As IParagraph) As String
            段落.Range.Find.Execute("(【[!【]*】)", , , , , , , , , "<span class = ""overline"">\1</span>", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            段落.Range.Find.Execute("(?*)<br />", , , , , , , , , "<span class = ""overline"">\1</span>", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
            ' The edit lands in the document itself, and the return value is always Nothing.
            Return Nothing
        End Function

        Public Sub TrimParagraphIndent(段落 As IParagraph)
            Dim i As Integer
            Dim 範囲 As IRange
            Dim 文書 As Interop.WordDocument = BookPages.WordDocument

            範囲 = 文書.Range(段落.Range.Start, 段落.Range.End)

            i = 0
            ' Each leading space moves the range start by one, so i ends as the count of spaces;
            ' for example, "  text" gives 2.
            For i = 0 To Len(範囲.Text) - 1
                If Left(範囲.Text, 1) = " " Or Left(範囲.Text, 1) = "　" Then
                    範囲 = 文書.Range(範囲.Start + 1, 範囲.End)
                Else
                    If i = 0 Then Exit Sub
                    Exit For
                End If
            Next

            ' Body text loses all i spaces, while other outline levels keep one, so i = 2 deletes
            ' one character.
            If 段落.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                範囲 = 文書.Range(段落.Range.Start, 段落.Range.Start + i)
            Else
                範囲 = 文書.Range(段落.Range.Start, 段落.Range.Start + i - 1)
            End If

            範囲.Delete()
            文書 = Nothing
        End Sub
    End Module
End Namespace
