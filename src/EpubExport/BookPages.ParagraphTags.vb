' Marks up Word paragraphs as HTML in place, choosing the tags from each paragraph's local style
' name, so the document text carries XHTML markup for the EPUB pages. Each style case follows the
' same two steps. First it inserts an opening tag before the paragraph's range. Then it builds a
' second range through ActiveDocument that stops one character short of the paragraph's end, and
' inserts the closing tag after that range. ActiveDocument must therefore be set before any call.
' Image paragraphs also leave their generated img tag in the module-level LastImageTag.
Namespace EpubExport


Partial Module BookPages

    ''' <summary>
    ''' Builds every closing-tag range, so it must be the document that owns the paragraph passed
    ''' in; otherwise the paragraph's offsets would address text in some other document.
    ''' </summary>
    Public ActiveDocument As Interop.WordDocument
    '图片引用
    Public LastImageTag As String


    '通过样式
    ' imageNumber 是图片的序号编排
    Public Sub WrapParagraphInStyleTags(ByVal paragraph As Paragraphs.IParagraph, ByVal firstIndex As Integer, ByVal secondIndex As Integer, ByVal imageNumber As Integer)

        ' The body re-reads .Range after the opening tag is inserted, rather than keeping an
        ' earlier copy, so the start and end offsets used for the closing tag include the new
        ' text.
        With paragraph

            ' Holds the paragraph minus its last character, which in a Word paragraph is the
            ' paragraph mark, so the closing tag lands before the mark and stays inside the same
            ' paragraph.
            Dim tailRange As RangeInterop.IRange
            '段落可能是文字内容
            Select Case .Style.NameLocal

                ' Matching is on the exact style name, including spaces and full-width characters;
                ' any name not listed here falls through to Case Else and becomes a plain
                ' paragraph.
                Case "标题 1"
                    .Range.InsertBefore("<h1>")
                    ' Worked example: a paragraph "Title" plus its mark spans 0 to 6. If, after
                    ' "<h1>" is inserted, it spans 0 to 10, this range is 0 to 9, and "</h1>" goes
                    ' in at 9, just before the mark.
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h1>")

                ' Both spellings of this style name produce the same second-level heading.
                Case "标题 2", "标题 2,文标题"
                    .Range.InsertBefore("<h2>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h2>")

                ' These four styles are not heading levels, but they are emitted with the same h2
                ' markup as heading 2.
                Case "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活"
                    .Range.InsertBefore("<h2>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h2>")

                Case "标题 3"
                    .Range.InsertBefore("<h3>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h3>")

                Case "标题 4"
                    .Range.InsertBefore("<h4>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h4>")

                Case "标题 5"
                    .Range.InsertBefore("<h5>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h5>")

                Case "标题 6"
                    .Range.InsertBefore("<h6>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h6>")

                ' Heading levels 7, 8 and 9 all collapse to h6, because HTML defines heading
                ' elements only up to h6.
                Case "标题 7"
                    .Range.InsertBefore("<h6>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h6>")

                Case "标题 8"
                    .Range.InsertBefore("<h6>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h6>")

                Case "标题 9"
                    .Range.InsertBefore("<h6>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</h6>")

                Case "副标题"
                    ' From here on, non-heading styles become a p element whose class attribute
                    ' names the presentation. The spaces around "=" are valid attribute syntax in
                    ' HTML and XML.
                    .Range.InsertBefore("<p class = ""h2sub"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "作者", "讲话者／作者"
                    .Range.InsertBefore("<p class = ""author"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                ' Like several cases below, this one accepts the style name both with and without
                ' a space after the level word.
                Case "标题2作者", "标题 2作者"
                    .Range.InsertBefore("<p class = ""h2author"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "标题3作者", "标题 3作者"
                    .Range.InsertBefore("<p class = ""h3author"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "新闻作者"
                    .Range.InsertBefore("<p class = ""newsauthor"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "编标题块"
                    .Range.InsertBefore("<p class = ""h1note"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "编者按"
                    .Range.InsertBefore("<p class = ""editornote"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "标题2注", "标题 2注"
                    .Range.InsertBefore("<p class = ""h2note"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "标题3注", "标题 3注"
                    .Range.InsertBefore("<p class = ""h3note"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "插文"
                    .Range.InsertBefore("<p class = ""box"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "插文标题"
                    .Range.InsertBefore("<p class = ""boxtitle"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "引用"
                    .Range.InsertBefore("<p class = ""quote"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "引用标题"
                    .Range.InsertBefore("<p class = ""quotetitle"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "强调" ' Heavy ' (相当于关键字)
                    .Range.InsertBefore("<p class = ""heavy"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "评论"
                    .Range.InsertBefore("<p class = ""review"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "落款"
                    .Range.InsertBefore("<p class = ""signature"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "落款日期"
                    .Range.InsertBefore("<p class = ""date"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "原载报刊"
                    .Range.InsertBefore("<p class = ""from"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "文尾作者说明"
                    .Range.InsertBefore("<p class = ""endauthornote"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "文尾"
                    .Range.InsertBefore("<p class = ""end"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "注释"
                    .Range.InsertBefore("<p class = ""annotation"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "注释标题"
                    .Range.InsertBefore("<p class = ""annotationtitle"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "题注"
                    .Range.InsertBefore("<p class = ""imagetitle"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "图片"
                    ' imageNumber is passed ByVal, so this increment changes only the local copy.
                    ' The file number used is the passed value plus one, and the caller's counter
                    ' is left as it was.
                    imageNumber = imageNumber + 1
                    ' Format with "000" pads the number to three digits: an incoming imageNumber
                    ' of 4 gives image005.jpg. Values of 1000 or more simply print with more
                    ' digits.
                    LastImageTag = "<img src = ""../Images/image" & Format(imageNumber, "000") & ".jpg"" />"
                    ' The img tag goes inside the opening p, ahead of any text in the paragraph,
                    ' so a caption typed in the same paragraph follows the picture.
                    .Range.InsertBefore("<p class = ""image"">" & LastImageTag)
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "图片说明"
                    .Range.InsertBefore("<p class = ""imagenote"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "分割线"
                    .Range.InsertBefore("<p class = ""divline"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                Case "前言正文"
                    .Range.InsertBefore("<p class = ""preface"">")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

                ' Every other style, including ordinary body text, becomes an unclassed p element,
                ' so every paragraph passed in leaves this method wrapped in some tag.
                Case Else
                    .Range.InsertBefore("<p>")
                    tailRange = ActiveDocument.Range(.Range.Start, .Range.End - 1)
                    tailRange.InsertAfter("</p>")

            End Select

        End With

    End Sub

End Module

End Namespace
