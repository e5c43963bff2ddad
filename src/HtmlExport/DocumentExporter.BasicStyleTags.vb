' Wraps Word paragraphs in HTML tags chosen by a paragraph's local style name, writing the tags
' straight into the active document's text. ApplyHeadingTags recognises only the two top heading
' levels. ApplyStyleTags handles a wider set, with class attributes and optional ids. Both fall
' back to a plain paragraph carrying an indent from BuildIndent. GetIndentPrefix chooses a
' first-line indent prefix from the current book table row and the paragraph's own text.
Option Strict Off
Option Explicit On

Namespace HtmlExport
Partial Module DocumentExporter

	Public Sub ApplyHeadingTags(ByVal para As Paragraphs.IParagraph)
        Dim sb As String = IIf(EpubExport.BookPages.CurrentEntry.Size > 2 And EpubExport.BookPages.CurrentEntry.Size <= EpubExport.BookPages.MaxDepth, " id = """ & EpubExport.BookPages.CurrentEntry.Properties & """", "")
        Dim bt As String = ""
        Dim bc As String = ""

        ' Matching on NameLocal is exact, so any unlisted style, including heading levels 3 and
        ' below, becomes a plain paragraph.
        Select Case para.Style.NameLocal
            Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                bt = "<h1>"
                bc = "</h1>"
            Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                bt = "<h2>"
                bc = "</h2>"
            Case Else
                bt = "<p>" & EpubExport.BookPages.BuildIndent(para)
                bc = "</p>"

        End Select

        ' InsertBefore widens para.Range to cover the opening tag, so the range read next still
        ' ends at the paragraph mark. End - 1 puts the closing tag before that mark, which keeps
        ' it inside the same paragraph.
        para.Range.InsertBefore(bt)
        With EpubExport.BookPages.ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            .InsertAfter(bc)
        End With
	End Sub

    Public Sub ApplyStyleTags(ByVal para As Paragraphs.IParagraph)
        ' The id attribute is built only when the current entry's Size is above 2 and at most
        ' MaxDepth. For example, Size 3 with MaxDepth 4 gives an id taken from Properties, while
        ' Size 2 gives an empty string. Only h3 to h6 use it.
        Dim sb As String = IIf(EpubExport.BookPages.CurrentEntry.Size > 2 And EpubExport.BookPages.CurrentEntry.Size <= EpubExport.BookPages.MaxDepth, " id = """ & EpubExport.BookPages.CurrentEntry.Properties & """", "")
        Dim bt As String = ""
        Dim bc As String = ""

        Select Case para.Style.NameLocal
            Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                bt = "<h1>"
                bc = "</h1>"
            Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                bt = "<h2>"
                bc = "</h2>"
            Case "前言标题", "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活"
                bt = "<h2>"
                bc = "</h2>"
            Case "标题 3", "標題 3", "Heading 3"
                bt = "<h3" & sb & ">"
                bc = "</h3>"
            Case "标题 4", "標題 4", "Heading 4"
                bt = "<h4" & sb & ">"
                bc = "</h4>"
            Case "标题 5", "標題 5", "Heading 5"
                bt = "<h5" & sb & ">"
                bc = "</h5>"
            Case "标题 6", "標題 6", "Heading 6"
                bt = "<h6" & sb & ">"
                bc = "</h6>"
            ' Levels 7 to 9 reuse h6, since HTML has no deeper heading element.
            Case "标题 7", "標題 7", "Heading 7"
                bt = "<h6" & sb & ">"
                bc = "</h6>"
            Case "标题 8", "標題 8", "Heading 8"
                bt = "<h6" & sb & ">"
                bc = "</h6>"
            Case "标题 9", "標題 9", "Heading 9"
                bt = "<h6" & sb & ">"
                bc = "</h6>"
            Case "副标题", "副標題", "h2sub"
                bt = "<p class = ""h2sub"">"
                bc = "</p>"

            Case "作者", "讲话者／作者", "講話者／作者", "author"
                bt = "<p class = ""author"">"
                bc = "</p>"
            Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "h2author"
                bt = "<p class = ""h2author"">"
                bc = "</p>"

            Case "引用", "引文", "quote"
                bt = "<p class = ""quote"">" & EpubExport.BookPages.BuildIndent(para)
                bc = "</p>"

            Case "引用出处", "引文出处", "quotefrom"
                bt = "<p class = ""quotefrom"">"
                bc = "</p>"
            Case "落款", "signature"
                bt = "<p class = ""signature"">"
                bc = "</p>"
            Case "落款日期", "date"
                bt = "<p class = ""date"">"
                bc = "</p>"
            ' Image paragraphs leave both tags empty, so the two inserts below add nothing and the
            ' paragraph stays unwrapped.
            Case "图片", "圖片", "image"

            Case "图片说明", "圖片說明", "imagenote"
                bt = "<p class = ""imagenote"">" & EpubExport.BookPages.BuildIndent(para)
                bc = "</p>"

            Case Else
                bt = "<p>" & EpubExport.BookPages.BuildIndent(para)
                bc = "</p>"

        End Select

        ' The insertion order matches ApplyHeadingTags: the opening tag goes first, then the
        ' closing tag goes ahead of the paragraph mark.
        para.Range.InsertBefore(bt)
        With EpubExport.BookPages.ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            .InsertAfter(bc)
        End With
    End Sub

	Public Function GetIndentPrefix(ByVal para As Paragraphs.IParagraph) As String
        Dim tr As String = ""
        Dim it As Integer
        ' The prefix is turned off when the current row's ptext-indent is nonzero, or when the
        ' paragraph holds only its mark (text length 1 or less).
        If Not EpubExport.BookPages.BookTable.Rows(EpubExport.BookPages.CurrentRowIndex).Item("ptext-indent") = 0 OrElse Len(para.Range.Text) <= 1 Then
            it = 0
        Else
            it = 1
        End If
        If it Then
            ' Two full-width spaces are returned when the paragraph has a positive first-line
            ' indent or its text doesn't already start with them. For example, "Hello" with
            ' ptext-indent 0 gets the prefix, while text already starting with the two spaces and
            ' no first-line indent gets "".
            If para.FirstLineIndent > 0 Or Left(para.Range.Text, 2) <> "　　" Then tr = "　　"
        End If

        Return tr
    End Function

 
End Module
End Namespace
