' Converts one Word paragraph into EPUB markup in place. It picks an HTML tag from the paragraph's
' local style name, writes an opening tag before the text and writes a closing tag just before the
' paragraph mark. The heading 1, heading 2 and image styles also advance three counters that the
' caller owns and passes by reference, so the caller must pass the same variables for every
' paragraph, in document order, for image file names to follow chapter and section. Image
' paragraphs also store their generated img tag in the module's LastImageTag.
Namespace EpubExport
Partial Module BookPages
    ''' <summary>
    ''' The counters persist between calls only through ByRef, and their starting values come from
    ''' the caller, so an image before any "标题 1" paragraph is named from whatever values were
    ''' passed in, e.g. 0.0.1 when they start at zero.
    ''' </summary>
    Public Sub WrapParagraphByStyle(ByVal paragraph As Paragraphs.IParagraph, ByRef chapterNumber As Integer, ByRef sectionNumber As Integer, ByRef imageNumber As Integer)
        ' Matching is an exact comparison against the localized style name, so a renamed or
        ' differently spelled style falls through to the plain paragraph case at the end.
        Select Case paragraph.Style.NameLocal
            '标题样式
            Case "标题 1"
                chapterNumber += 1 '第一层循环章号
                sectionNumber = 0      '第二层循环节号
                imageNumber = 0     '第三层循环图片号
                ' The opening tag goes in first; once it is inserted, the paragraph's range starts
                ' at the tag, so the range on the next line covers the tag plus the text.
                paragraph.Range.InsertBefore("<h1>")
                ' End - 1 leaves out the paragraph mark, so InsertAfter places the closing tag
                ' after the text but before the mark, keeping the paragraph break outside the
                ' element; an empty paragraph becomes "<h1></h1>".
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h1>")
            ' Both spellings of the style are accepted, and a new section resets the image count
            ' so numbering restarts at 1 within each section.
            Case "标题 2", "标题 2,文标题"
                sectionNumber += 1    '第二层循环节号
                imageNumber = 0      '第三层循环图片号置零
                paragraph.Range.InsertBefore("<h2>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h2>")
            ' These styles get h2 markup without touching the section counter, so images that
            ' follow them keep numbering under the current section.
            Case "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活"
                paragraph.Range.InsertBefore("<h2>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h2>")

            Case "标题 3"
                paragraph.Range.InsertBefore("<h3>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h3>")
            Case "标题 4"
                paragraph.Range.InsertBefore("<h4>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h4>")
            Case "标题 5"
                paragraph.Range.InsertBefore("<h5>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h5>")
            Case "标题 6"
                paragraph.Range.InsertBefore("<h6>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h6>")
            ' HTML stops at h6, so 标题 7 through 标题 9 all produce h6 and lose their relative depth
            ' in the output.
            Case "标题 7"
                paragraph.Range.InsertBefore("<h6>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h6>")
            Case "标题 8"
                paragraph.Range.InsertBefore("<h6>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h6>")
            Case "标题 9"
                paragraph.Range.InsertBefore("<h6>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</h6>")
            ' Non-heading styles become p elements whose class attribute names the style, leaving
            ' presentation to a stylesheet.
            Case "副标题"
                paragraph.Range.InsertBefore("<p class = ""h2sub"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")

                '放于文章开头的段落样式
            Case "作者", "讲话者／作者"
                paragraph.Range.InsertBefore("<p class = ""author"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            ' Names with and without a space before the digit map to the same class, so either
            ' spelling of the style produces identical markup.
            Case "标题2作者", "标题 2作者"
                paragraph.Range.InsertBefore("<p class = ""h2author"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "标题3作者", "标题 3作者"
                paragraph.Range.InsertBefore("<p class = ""h3author"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "新闻作者"
                paragraph.Range.InsertBefore("<p class = ""newsauthor"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "编标题块"
                paragraph.Range.InsertBefore("<p class = ""h1note"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "编者按"
                paragraph.Range.InsertBefore("<p class = ""editornote"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "标题2注", "标题 2注"
                paragraph.Range.InsertBefore("<p class = ""h2note"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "标题3注", "标题 3注"
                paragraph.Range.InsertBefore("<p class = ""h3note"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "插文"
                paragraph.Range.InsertBefore("<p class = ""box"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "插文标题"
                paragraph.Range.InsertBefore("<p class = ""boxtitle"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")

            Case "引用"
                paragraph.Range.InsertBefore("<p class = ""quote"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "引用标题"
                paragraph.Range.InsertBefore("<p class = ""quotetitle"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")

            Case "强调"
                paragraph.Range.InsertBefore("<p class = ""heavy"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "评论"
                paragraph.Range.InsertBefore("<p class = ""review"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")

                '放于文章末尾的段落样式
            Case "落款"
                paragraph.Range.InsertBefore("<p class = ""signature"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "落款日期"
                paragraph.Range.InsertBefore("<p class = ""date"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "原载报刊"
                paragraph.Range.InsertBefore("<p class = ""from"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "文尾作者说明"
                paragraph.Range.InsertBefore("<p class = ""endauthornote"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "文尾"
                paragraph.Range.InsertBefore("<p class = ""end"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "注释"
                paragraph.Range.InsertBefore("<p class = ""annotation"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "注释标题"
                paragraph.Range.InsertBefore("<p class = ""annotationtitle"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "题注"
                paragraph.Range.InsertBefore("<p class = ""imagetitle"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "图片"
                ' The count is incremented before use, so the first image after a heading is
                ' number 1; for chapter 2, section 1 and the third image, this builds
                ' "../Images/2.1.3.jpg".
                imageNumber = imageNumber + 1
                ' The path is relative to an Images folder one level up, and the file name only
                ' matches if images are saved as chapter.section.image.jpg with these same
                ' counters; LastImageTag is overwritten at every image paragraph.
                LastImageTag = "<img src = ""../Images/" & chapterNumber & "." & sectionNumber & "." & imageNumber & ".jpg"" />"
                ' The img tag is inserted ahead of any text in the paragraph, inside the same p
                ' element, so a picture and its text stay together.
                paragraph.Range.InsertBefore("<p class = ""image"">" & LastImageTag)
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "图片说明"
                paragraph.Range.InsertBefore("<p class = ""imagenote"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "分割线"
                paragraph.Range.InsertBefore("<p class = ""divline"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            Case "前言正文"
                paragraph.Range.InsertBefore("<p class = ""preface"">")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
            ' Any other style, including the default body style, becomes a p element with no
            ' class, so every paragraph passed in gets wrapped.
            Case Else
                paragraph.Range.InsertBefore("<p>")
                ActiveDocument.Range(paragraph.Range.Start, paragraph.Range.End - 1).InsertAfter("</p>")
        End Select
    End Sub
End Module
End Namespace
