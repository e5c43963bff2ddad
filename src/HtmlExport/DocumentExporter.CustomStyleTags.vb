' Wraps one document paragraph in HTML by inserting an opening tag before its text and a closing
' tag before its paragraph mark. The tag pair is chosen from the paragraph's localized style name.
' Heading levels 3 and deeper can carry an id taken from the current book-page entry. Most body
' styles also get an indent prefix from BuildIndent. An image and the captions after it are
' grouped into one div across several calls through the shared ImageDivOpen flag, so paragraphs
' must be passed in document order within one pass.
Namespace HtmlExport
Partial Module DocumentExporter
    ''' <summary>处理自定义样式段落。</summary>
    Public Sub FormatParagraph(ByVal Par As Paragraphs.IParagraph)
        ' Holds either an empty string or an attribute with a leading space, so "<h3" & 段落信息 & ">"
        ' gives either <h3> or <h3 id = "...">.
        Dim 段落信息 As String
        Dim 段落范围 As RangeInterop.IRange
        ' Only levels 3 through MaxDepth get an anchor id. Only the h3–h6 cases use it, so h1, h2
        ' and class paragraphs never carry an id.
        If EpubExport.BookPages.CurrentEntry.Size > 2 And EpubExport.BookPages.CurrentEntry.Size <= EpubExport.BookPages.MaxDepth Then
            段落信息 = " id = """ & EpubExport.BookPages.CurrentEntry.Properties & """"
        Else
            段落信息 = ""
        End If

        Dim Pre, Pos As String
        ' Every branch, Case Else included, assigns both strings, so a paragraph with any style
        ' still gets a wrapper.
        Pre = "" : Pos = ""
        ' Each case lists one style's simplified Chinese, traditional Chinese and English names,
        ' compared against NameLocal as whole strings, so a style with an extra suffix falls
        ' through to Case Else.
        Select Case Par.Style.NameLocal
            Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                Pre = "<h1>"
                Pos = "</h1>"
            Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                Pre = "<h2>"
                Pos = "</h2>"
            Case "前言标题", "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活", "前言標題", "TOC 標題", "簡介標題", "說明標題", "老牛讀書　快樂生活", "版权信息", "版權資訊", "Preface Heading", "TOC Heading", "TOC Title", "Copyright"
                Pre = "<h2>"
                Pos = "</h2>"
            Case "标题 3", "標題 3", "Heading 3"
                Pre = "<h3" & 段落信息 & ">"
                Pos = "</h3>"
            Case "标题 4", "標題 4", "Heading 4"
                Pre = "<h4" & 段落信息 & ">"
                Pos = "</h4>"
            Case "标题 5", "標題 5", "Heading 5"
                Pre = "<h5" & 段落信息 & ">"
                Pos = "</h5>"
            Case "标题 6", "標題 6", "Heading 6"
                Pre = "<h6" & 段落信息 & ">"
                Pos = "</h6>"
            ' HTML has no heading level below h6, so levels 7 to 9 reuse h6 and still take the id
            ' when their level is within MaxDepth.
            Case "标题 7", "標題 7", "Heading 7"
                Pre = "<h6" & 段落信息 & ">"
                Pos = "</h6>"
            Case "标题 8", "標題 8", "Heading 8"
                Pre = "<h6" & 段落信息 & ">"
                Pos = "</h6>"
            Case "标题 9", "標題 9", "Heading 9"
                Pre = "<h6" & 段落信息 & ">"
                Pos = "</h6>"
            Case "副标题", "副標題", "Subheading", "H2sub", "Subtitle"
                Pre = "<p class = ""h2sub"">"
                Pos = "</p>"
            Case "作者", "讲话者／作者", "講話者／作者", "Author", "author"
                Pre = "<p class = ""author"">"
                Pos = "</p>"
            Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "H2author"
                Pre = "<p class = ""h2author"">"
                Pos = "</p>"
            Case "标题3作者", "标题 3作者", "標題3作者", "標題 3作者", "H3author"
                Pre = "<p class = ""h3author"">"
                Pos = "</p>"
            Case "新闻作者", "新聞作者", "Newsauthor"
                Pre = "<p class = ""newsauthor"">"
                Pos = "</p>"
            Case "编标题块", "編標題塊", "H1note"
                ' Only body-like styles append BuildIndent after the opening tag. Headings,
                ' titles, author lines, signatures, dates and the annotation styles are emitted
                ' without it.
                Pre = "<p class = ""h1note"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "编者按", "編者按", "Editornote"
                Pre = "<p class = ""editornote"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "标题2注", "标题 2注", "標題2注", "標題 2注", "H2note"
                Pre = "<p class = ""h2note"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "标题3注", "标题 3注", "標題3注", "標題 3注", "H3note"
                Pre = "<p class = ""h3note"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "称呼", "稱呼", "Call"
                Pre = "<p class = ""call"">"
                Pos = "</p>"
            Case "插文", "Box"
                Pre = "<p class = ""box"">" & EpubExport.BookPages.BuildIndent(Par)
                段落范围 = EpubExport.BookPages.ActiveDocument.Range(Par.Range.Start, Par.Range.End - 1)
                Pos = "</p>"
            Case "插文标题", "插文標題", "Boxtitle"
                Pre = "<p class = ""boxtitle"">"
                Pos = "</p>"
            Case "引用", "引文", "Quote"
                Pre = "<p class = ""quote"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "引用标题", "引用標題", "Quotetitle"
                Pre = "<p class = ""quotetitle"">"
                Pos = "</p>"
            Case "引用原文", "原文引用", "Quoteoriginal"
                Pre = "<p class = ""quoteoriginal"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "引用拼音", "Quotepinyin"
                Pre = "<p class = ""quotepinyin"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "引用出处", "引文出处", "引用签名", "引文签名", "引用出處", "引文出處", "引用簽名", "引文簽名", "Quotefrom", "Quotesignature"
                Pre = "<p class = ""quotefrom"">"
                Pos = "</p>"
            Case "对话1", "對話1", "Say1"
                Pre = "<p class = ""say1"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "对话2", "對話2", "Say2"
                Pre = "<p class = ""say2"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "强调", "強調", "Heavy", "Strong"
                Pre = "<p class = ""heavy"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "评论", "評論", "Review"
                Pre = "<p class = ""review"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "落款", "签名", "落款", "簽名", "Signature"
                Pre = "<p class = ""signature"">"
                Pos = "</p>"
            Case "落款日期", "落款日期", "Date"
                Pre = "<p class = ""date"">"
                Pos = "</p>"
            Case "原载报刊", "原載報刊", "From"
                Pre = "<p class = ""from"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "文尾作者说明", "文尾作者說明", "Endauthornote"
                Pre = "<p class = ""endauthornote"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "文尾", "文尾", "End"
                Pre = "<p class = ""end"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case "注释", "注釋", "Annotation"
                Pre = "<p class = ""annotation"">"
                Pos = "</p>"
            Case "注释标题", "注釋標題", "Annotationtitle"
                Pre = "<p class = ""annotationtitle"">"
                Pos = "</p>"
            Case "题注", "題注", "Imagetitle"
                Pre = "<p class = ""imagetitle"">"
                Pos = "</p>"
            Case "图片", "图片_作者", "图片_左浮", "图片_右浮", "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "Image"
                ' Image paragraphs open a div that either closes in this call or stays open for
                ' the caption that follows.
                EpubExport.BookPages.ImageDivOpen = True
                Dim 图片类型 As String = "DivImage"
                If Par.Next IsNot Nothing Then
                    ' Look-ahead: if the next paragraph is another image, or is a caption under
                    ' 100 characters followed directly by an image, the class becomes
                    ' DivImageFloatNo. Otherwise it stays DivImage. Each of the three lines checks
                    ' one language's pair of names, and only the exact base image name counts, so
                    ' a following "图片_左浮" leaves DivImage.
                    If Par.Next.Style.NameLocal = "图片" OrElse (Par.Next.Style.NameLocal = "图片说明" AndAlso Len(Par.Next.Range.Text) < 100 AndAlso Par.Next.Next IsNot Nothing AndAlso Par.Next.Next.Style.NameLocal = "图片") Then 图片类型 = "DivImageFloatNo"
                    If Par.Next.Style.NameLocal = "圖片" OrElse (Par.Next.Style.NameLocal = "圖片說明" AndAlso Len(Par.Next.Range.Text) < 100 AndAlso Par.Next.Next IsNot Nothing AndAlso Par.Next.Next.Style.NameLocal = "圖片") Then 图片类型 = "DivImageFloatNo"
                    If Par.Next.Style.NameLocal = "Image" OrElse (Par.Next.Style.NameLocal = "Imagenote" AndAlso Len(Par.Next.Range.Text) < 100 AndAlso Par.Next.Next IsNot Nothing AndAlso Par.Next.Next.Style.NameLocal = "Image") Then 图片类型 = "DivImageFloatNo"
                End If
                ' The line breaks put the div tags on their own lines around the paragraph text.
                Pre = "<div class = """ & 图片类型 & """>" & vbCrLf
                Pos = vbCrLf & "</div>"
                ' When a caption follows, the closing div is left out here so that the caption can
                ' close it.
                If Par.Next IsNot Nothing Then
                    If Par.Next.Style.NameLocal = "图片说明" Then Pos = ""
                    If Par.Next.Style.NameLocal = "圖片說明" Then Pos = ""
                    If Par.Next.Style.NameLocal = "Imagenote" Then Pos = ""
                End If
                ' This value, not the True set at the start of the case, is what the caption case
                ' reads. For example, an image followed by "图片说明" and then "图片" gets
                ' DivImageFloatNo, an empty Pos and True. The caption then ends with "</p>", a
                ' line break and "</div>".
                EpubExport.BookPages.ImageDivOpen = (Pos = "")
            Case "图片说明", "圖片說明", "Imagenote"
                Pre = "<p class = ""imagenote"">" & EpubExport.BookPages.BuildIndent(Par)
                ' A caption closes the div only when the preceding image call left it open. A
                ' caption with no open div gets a plain </p>.
                If EpubExport.BookPages.ImageDivOpen Then
                    Pos = "</p>" & vbCrLf & "</div>"
                Else
                    Pos = "</p>"
                End If
                ' When another caption follows, only the paragraph closes, so the last caption in
                ' a run is the one that closes the div.
                If Par.Next IsNot Nothing AndAlso Par.Next.Style.NameLocal = "图片说明" Then Pos = "</p>"
                If Par.Next IsNot Nothing AndAlso Par.Next.Style.NameLocal = "圖片說明" Then Pos = "</p>"
                If Par.Next IsNot Nothing AndAlso Par.Next.Style.NameLocal = "Imagenote" Then Pos = "</p>"
                ' Clears the flag once the div has been closed. If the flag was already False, Pos
                ' is a plain </p> and the flag stays False.
                If Pos <> "</p>" Then EpubExport.BookPages.ImageDivOpen = False
            Case "分割线", "分割線", "Divline"
                Pre = "<p class = ""divline"">"
                Pos = "</p>"
            Case "前言正文", "Preface"
                Pre = "<p class = ""preface"">" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
            Case Else
                ' Unmatched styles become plain indented paragraphs.
                Pre = "<p>" & EpubExport.BookPages.BuildIndent(Par)
                Pos = "</p>"
        End Select
        ' The opening tag goes in first, and the range is then read again so that its end reflects
        ' the inserted text. End - 1 stops before the paragraph mark, so the closing tag lands
        ' directly after the paragraph's text rather than after the mark.
        Par.Range.InsertBefore(Pre)
        段落范围 = EpubExport.BookPages.ActiveDocument.Range(Par.Range.Start, Par.Range.End - 1)
        段落范围.InsertAfter(Pos)
    End Sub


End Module
End Namespace
