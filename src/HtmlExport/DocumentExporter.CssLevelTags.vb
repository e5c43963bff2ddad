' Turns one Word paragraph into HTML by choosing an opening and a closing tag from its localized
' style name (simplified Chinese, traditional Chinese or English) and the edition's CSS level,
' then writing those tags into the document text around the paragraph. Four Select blocks run from
' the richest CSS level down to the level shared by all, so a style matched again in a later block
' overwrites the tags an earlier block set. Image and image-caption paragraphs share the
' BookPages.ImageDivOpen flag: an image opens a div and leaves it unclosed when a caption follows,
' and the last caption in the run closes it. A paragraph whose style matches nothing becomes a
' plain p element, with either a drop-initial built from its first character or an indent prefix.
Imports EpubExport
Imports Paragraphs
Imports RangeInterop

Namespace HtmlExport
Partial Module DocumentExporter

    ''' <summary>
    ''' Expects BookPages.CurrentEntry, Edition, BookTable and CurrentRowIndex to be set for the
    ''' current book, and edits the paragraph's text in the live document rather than returning
    ''' markup.
    ''' </summary>
    Public Sub ConvertParagraph(ByVal para As IParagraph)
        ' Any failing call is skipped and execution resumes at the next statement, so a failed
        ' lookup leaves the tag strings at whatever value they held before the failure.
        On Error Resume Next
        Dim withId As Integer
        ' The id goes only on an outline level deeper than 2 that matches the current entry. For
        ' example, with Size 3 and MaxDepth 4, a level-3 paragraph gets an id, while with Size 2
        ' no paragraph gets one.
        If para.OutlineLevel = BookPages.CurrentEntry.Size And BookPages.CurrentEntry.Size > 2 And BookPages.CurrentEntry.Size <= BookPages.MaxDepth Then
            withId = 1
        Else
            withId = 0
        End If
        Dim idAttr As String
        ' withId is an Integer used as a condition, so any nonzero value counts as true.
        If withId Then
            ' The id value is the current entry's Properties string placed between escaped double
            ' quotes. Only the h3 to h6 tags below append it, so h1 and h2 output never carries an
            ' id.
            idAttr = " id = """ & BookPages.CurrentEntry.Properties & """"
        Else
            idAttr = ""
        End If
        Dim boxRange As IRange
        Dim closeTag, openTag, divClass, noteClass As String
        Dim replaceQuotes As Boolean
        Dim initial As String
        Dim textRange As IRange
        Dim i As Integer
        ' Both tags are reset to empty here because an empty pair is the test, after all blocks,
        ' that no style matched.
        closeTag = "" : openTag = ""

        If BookPages.Edition.CssLevel = BookPages.CssItem.Full Then
            Select Case para.Style.NameLocal.ToString.ToUpper
                ' Headings 7 to 9 are tagged h6 only at Full level. Lower levels give these styles no
                ' tag here, so they become plain paragraphs.
                Case "标题 7", "標題 7", "Heading 7".ToUpper
                    openTag = "<h6" & idAttr & ">" : closeTag = "</h6>"
                Case "标题 8", "標題 8", "Heading 8".ToUpper
                    openTag = "<h6" & idAttr & ">" : closeTag = "</h6>"
                Case "标题 9", "標題 9", "Heading 9".ToUpper
                    openTag = "<h6" & idAttr & ">" : closeTag = "</h6>"
                Case "作者", "讲话者／作者", "講話者／作者", "Author".ToUpper, "author"
                    openTag = "<p class = ""author"">" : closeTag = "</p>"
                Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "H2author".ToUpper
                    openTag = "<p class = ""h2author"">" : closeTag = "</p>"
                Case "标题3作者", "标题 3作者", "標題3作者", "標題 3作者", "H3author".ToUpper
                    openTag = "<p class = ""h3author"">" : closeTag = "</p>"
                Case "新闻作者", "新聞作者", "Newsauthor".ToUpper
                    openTag = "<p class = ""newsauthor"">" : closeTag = "</p>"
                Case "称呼", "稱呼", "Call".ToUpper
                    openTag = "<p class = ""call"">" : closeTag = "</p>"
                Case "文尾", "文尾", "End".ToUpper
                    ' Styles that carry body text pass the raw paragraph text to BuildIndent and
                    ' append its result right after the opening tag. Title and label styles get no
                    ' such prefix.
                    openTag = "<p class = ""end"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "题注", "題注", "Imagetitle".ToUpper
                    openTag = "<p class = ""imagetitle"">" : closeTag = "</p>"
                Case "分割线", "分割線", "Divline".ToUpper
                    openTag = "<p class = ""divline"">" : closeTag = "</p>"
            End Select
        End If

        ' Runs at both Extended and Full levels. At Full, it runs after the Full-only block, so it
        ' overwrites any tags that block set for the same style.
        If BookPages.Edition.CssLevel = BookPages.CssItem.Extended Or BookPages.Edition.CssLevel = BookPages.CssItem.Full Then
            Select Case para.Style.NameLocal.ToString.ToUpper
                ' These front-matter and back-matter headings all become a bare h2 without an id,
                ' whatever the outline level.
                Case "前言标题", "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活", "前言標題", "后记标题", "後記標題", "TOC 標題", "簡介標題", _
                     "說明標題", "老牛讀書　快樂生活", "版权信息", "版權資訊", "Preface Heading".ToUpper, "Brief Heading".ToUpper, "Postscript Heading".ToUpper, "TOC Heading".ToUpper, "TOC Title".ToUpper, "Copyright Heading".ToUpper
                    openTag = "<h2>" : closeTag = "</h2>"
                Case "标题 4", "標題 4", "Heading 4".ToUpper
                    ' Word's built-in Heading 4 to 6 styles map to real heading tags and may carry
                    ' the entry id.
                    openTag = "<h4" & idAttr & ">" : closeTag = "</h4>"
                Case "标题 5", "標題 5", "Heading 5".ToUpper
                    openTag = "<h5" & idAttr & ">" : closeTag = "</h5>"
                Case "标题 6", "標題 6", "Heading 6".ToUpper
                    openTag = "<h6" & idAttr & ">" : closeTag = "</h6>"
                Case "副标题", "副標題", "Subtitle".ToUpper, "Sub Title".ToUpper, "Subheading".ToUpper, "Sub Heading".ToUpper, "H2sub".ToUpper
                    openTag = "<p class = ""h2sub"">" : closeTag = "</p>"
                Case "编标题块", "編標題塊", "H1note".ToUpper
                    openTag = "<p class = ""h1note"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "编者按", "編者按", "Editornote".ToUpper
                    openTag = "<p class = ""editornote"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题2注", "标题 2注", "標題2注", "標題 2注", "H2note".ToUpper
                    openTag = "<p class = ""h2note"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题3注", "标题 3注", "標題3注", "標題 3注", "H3note".ToUpper
                    openTag = "<p class = ""h3note"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                ' Select Case takes the first matching Case, so these simplified-only names are
                ' caught here, and the later Songti to Yuanti cases handle only the traditional
                ' and English names. Both sets produce the same tags.
                Case "宋体"
                    openTag = "<p class = ""st"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "仿宋"
                    openTag = "<p class = ""fs"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "楷体"
                    openTag = "<p class = ""kt"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "楷体拼音"
                    openTag = "<p class = ""ktpy"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "黑体"
                    openTag = "<p class = ""ht"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "圆体"
                    openTag = "<p class = ""yt"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "插文", "Box".ToUpper
                    openTag = "<p class = ""box"">" & BookPages.BuildIndent(para.Range.Text) : boxRange = BookPages.ActiveDocument.Range(para.Range.Start, para.Range.End - 1) : closeTag = "</p>"
                Case "插文标题", "插文標題", "Boxtitle".ToUpper, "Box Title".ToUpper
                    openTag = "<p class = ""boxtitle"">" : closeTag = "</p>"
                Case "代码标题", "代碼標題", "Codetitle".ToUpper, "Code Title".ToUpper
                    openTag = "<p class = ""codetitle"">" : closeTag = "</p>"
                Case "代码", "代碼", "Code".ToUpper
                    openTag = "<p class = ""code"">" : closeTag = "</p>"
                Case "引用标题", "引用標題", "引文标题", "引文標題", "Quotetitle".ToUpper, "Quote Title".ToUpper
                    openTag = "<p class = ""quotetitle"">" : closeTag = "</p>"
                Case "引用原文", "原文引用", "Quoteoriginal".ToUpper, "Quote Original".ToUpper
                    openTag = "<p class = ""quoteoriginal"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "引用拼音", "引文拼音", "Quotepinyin".ToUpper, "Quote Pinyin".ToUpper
                    openTag = "<p class = ""quotepinyin"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "引用出处", "引文出处", "引用签名", "引文签名", "引用出處", "引文出處", "引用簽名", "引文簽名", "Quotefrom".ToUpper, "Quote From".ToUpper, "Quotesignature".ToUpper, "Quote Signature".ToUpper
                    openTag = "<p class = ""quotefrom"">" : closeTag = "</p>"
                Case "对话1", "對話1", "Say1".ToUpper
                    openTag = "<p class = ""say1"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "对话2", "對話2", "Say2".ToUpper
                    openTag = "<p class = ""say2"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "重点", "重點", "强调", "強調", "Heavy".ToUpper, "Strong".ToUpper
                    openTag = "<p class = ""heavy"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "评论", "評論", "Review".ToUpper
                    openTag = "<p class = ""review"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "原载报刊", "原載報刊", "From".ToUpper
                    openTag = "<p class = ""from"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "文尾作者说明", "文尾作者說明", "Endauthornote".ToUpper, "End Author Note".ToUpper
                    openTag = "<p class = ""endauthornote"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "注释", "注釋", "Annotation".ToUpper
                    openTag = "<p class = ""annotation"">" : closeTag = "</p>"
                Case "注释标题", "注釋標題", "Annotationtitle".ToUpper
                    openTag = "<p class = ""annotationtitle"">" : closeTag = "</p>"
                Case "图片", "图片_作者", "图片_左浮", "图片_右浮", "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "image".ToUpper, "image_left".ToUpper, _
                     "image_right".ToUpper, "image_author".ToUpper
                    ' The flag is raised before the div is opened so that a following caption
                    ' knows it must close the div.
                    BookPages.ImageDivOpen = True
                    divClass = ""
                    ' The per-book ImageNoteStyle cell wins. Only when that cell is empty is the
                    ' Options/ImageNoteStyle config value used. IIf evaluates both arguments, so
                    ' the config is read either way.
                    BookPages.ImageNoteStyle = IIf(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle") = "", BookPages.ReadConfigValue("Options", "ImageNoteStyle", Nothing), BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle"))
                    ' Beside gives every image style the same DivImage class. Floating picks a
                    ' class per image style. Any other display style leaves divClass empty.
                    If BookPages.ImageNoteStyle = BookPages.DisplayStyle.Beside Then
                        divClass = "DivImage"
                    ElseIf BookPages.ImageNoteStyle = BookPages.DisplayStyle.Floating Then
                        Select Case para.Style.NameLocal.ToString.ToUpper
                            Case "图片", "圖片", "image".ToUpper
                                divClass = "DivImageFloatNo"
                            Case "图片_作者", "圖片_作者", "image_author".ToUpper
                                divClass = "image_author"
                            Case "图片_左浮", "圖片_左浮", "image_left".ToUpper
                                divClass = "image_left"
                            Case "图片_右浮", "圖片_右浮", "image_right".ToUpper
                                divClass = "image_right"
                        End Select
                    End If
                    ' A following image, or a caption under 100 characters that is itself followed
                    ' by an image, forces DivImageFloatNo whatever the display style. For example,
                    ' image, then a 20-character caption, then image keeps the first image
                    ' unfloated. The three checks cover simplified, traditional and English names,
                    ' and only the English one ignores case.
                    If para.Next IsNot Nothing Then
                        If para.Next.Style.NameLocal = "图片" Or para.Next.Style.NameLocal = "图片_左浮" Or para.Next.Style.NameLocal = "图片_右浮" _
                        Or (para.Next.Style.NameLocal = "图片说明" And Len(para.Next.Range.Text) < 100 AndAlso para.Next.Next IsNot Nothing AndAlso (para.Next.Next.Style.NameLocal = "图片" Or para.Next.Next.Style.NameLocal = "图片_左浮" Or para.Next.Next.Style.NameLocal = "图片_右浮")) Then
                            divClass = "DivImageFloatNo"
                        End If
                        If para.Next.Style.NameLocal = "圖片" Or para.Next.Style.NameLocal = "圖片_左浮" Or para.Next.Style.NameLocal = "圖片_右浮" _
                        Or (para.Next.Style.NameLocal = "圖片說明" And Len(para.Next.Range.Text) < 100 AndAlso para.Next.Next IsNot Nothing AndAlso (para.Next.Next.Style.NameLocal = "圖片" Or para.Next.Next.Style.NameLocal = "圖片_左浮" Or para.Next.Next.Style.NameLocal = "圖片_右浮")) Then
                            divClass = "DivImageFloatNo"
                        End If
                        If para.Next.Style.NameLocal.ToUpper = "Image".ToUpper Or para.Next.Style.NameLocal.ToUpper = "Image_left".ToUpper Or para.Next.Style.NameLocal.ToUpper = "Image_right".ToUpper _
                        Or (para.Next.Style.NameLocal.ToUpper = "Imagenote".ToUpper And Len(para.Next.Range.Text) < 100 AndAlso para.Next.Next IsNot Nothing AndAlso (para.Next.Next.Style.NameLocal.ToUpper = "Image".ToUpper Or para.Next.Next.Style.NameLocal.ToUpper = "Image_left".ToUpper Or para.Next.Next.Style.NameLocal.ToUpper = "Image_right".ToUpper)) Then
                            divClass = "DivImageFloatNo"
                        End If
                    End If
                    ' The CRLFs put the div tags on their own lines around the image content.
                    openTag = "<div class = """ & divClass & """>" & vbCrLf : closeTag = vbCrLf & "</div>"
                    ' When a caption follows, the div is left open so that the caption's closing
                    ' tag can end it.
                    If para.Next IsNot Nothing AndAlso para.Next.Style.NameLocal = "图片说明" Then closeTag = ""
                    If para.Next IsNot Nothing AndAlso para.Next.Style.NameLocal = "圖片說明" Then closeTag = ""
                    If para.Next IsNot Nothing AndAlso para.Next.Style.NameLocal.ToString.ToUpper = "Imagenote".ToUpper Then closeTag = ""
                    ' A self-closed div needs no caption to close it, so the flag is cleared at
                    ' once.
                    If closeTag <> "" Then BookPages.ImageDivOpen = False
                Case "图片说明", "圖片說明", "Imagenote".ToUpper
                    noteClass = ""
                    BookPages.ImageNoteStyle = IIf(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle") = "", BookPages.ReadConfigValue("Options", "ImageNoteStyle", Nothing), BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle"))
                    ' The caption's class depends on the style of the image paragraph just above
                    ' it.
                    Select Case para.Previous.Style.NameLocal.ToString.ToUpper
                        Case "图片", "圖片", "image".ToUpper
                            noteClass = "imagenote_bottom"
                        Case "图片_作者", "圖片_作者", "image_author".ToUpper
                            noteClass = "imagenote_bottom"
                        Case "图片_左浮", "圖片_左浮", "image_left".ToUpper
                            ' Under Beside, a left-floated image puts its caption on the right,
                            ' and a right-floated image puts it on the left. Otherwise the caption
                            ' sits below.
                            noteClass = IIf(BookPages.ImageNoteStyle = BookPages.DisplayStyle.Beside, "imagenote_right", "imagenote_bottom")
                        Case "图片_右浮", "圖片_右浮", "image_right".ToUpper
                            noteClass = IIf(BookPages.ImageNoteStyle = BookPages.DisplayStyle.Beside, "imagenote_left", "imagenote_bottom")
                        Case Else
                            ' A caption not directly under an image gets the generic imagenote
                            ' class.
                            noteClass = "imagenote"
                    End Select
                    openTag = "<p class = """ & noteClass & """>" & BookPages.BuildIndent(para.Range.Text)
                    ' Only the last caption in a run after an image closes the div. Clearing the flag
                    ' stops later captions from emitting a second </div>.
                    If BookPages.ImageDivOpen Then
                        closeTag = "</p>" & vbCrLf & "</div>"
                        If para.Next Is Nothing OrElse (para.Next.Style.NameLocal <> "图片说明" AndAlso para.Next.Style.NameLocal <> "圖片說明" AndAlso para.Next.Style.NameLocal.ToString.ToUpper <> "Imagenote".ToUpper) Then BookPages.ImageDivOpen = False
                    Else
                        closeTag = "</p>"
                    End If
                    ' These overrides come after the div check, so any caption with another
                    ' caption after it always ends with a bare </p>.
                    If para.Next IsNot Nothing AndAlso para.Next.Style.NameLocal = "图片说明" Then closeTag = "</p>"
                    If para.Next IsNot Nothing AndAlso para.Next.Style.NameLocal = "圖片說明" Then closeTag = "</p>"
                    If para.Next IsNot Nothing AndAlso para.Next.Style.NameLocal.ToString.ToUpper = "Imagenote".ToUpper Then closeTag = "</p>"
                Case "前言正文", "Preface".ToUpper
                    openTag = "<p class = ""preface"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "后记正文", "後記正文", "Postscript".ToUpper
                    openTag = "<p class = ""postscript"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "宋体", "宋體", "Songti".ToUpper
                    openTag = "<p class = ""st"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "仿宋", "仿宋", "Fangsong".ToUpper
                    openTag = "<p class = ""fs"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "楷体", "楷體", "Kaiti".ToUpper
                    openTag = "<p class = ""kt"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "楷体拼音", "楷體拼音", "Kaitipinyin".ToUpper
                    openTag = "<p class = ""ktpy"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "黑体", "黑體", "Heiti".ToUpper
                    openTag = "<p class = ""ht"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "圆体", "圓體", "Yuanti".ToUpper
                    openTag = "<p class = ""yt"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                ' Styles written without a space, such as 标题1, are separate from Word's "标题 1"
                ' heading styles and become styled paragraphs, not heading tags.
                Case "标题1", "標題1", "h1".ToUpper
                    openTag = "<p class = ""h1"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题2", "標題2", "h2".ToUpper
                    openTag = "<p class = ""h2"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题3", "標題3", "h3".ToUpper
                    openTag = "<p class = ""h3"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题4", "標題4", "h4".ToUpper
                    openTag = "<p class = ""h4"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题5", "標題5", "h5".ToUpper
                    openTag = "<p class = ""h5"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "标题6", "標題6", "h6".ToUpper
                    openTag = "<p class = ""h6"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
            End Select
        End If

        ' Applies at Basic and every richer level. It runs after the two richer blocks, so its
        ' author and h2author tags replace theirs with identical values.
        If BookPages.Edition.CssLevel = BookPages.CssItem.Basic Or BookPages.Edition.CssLevel = BookPages.CssItem.Extended Or BookPages.Edition.CssLevel = BookPages.CssItem.Full Then
            Select Case para.Style.NameLocal.ToString.ToUpper
                Case "标题 3", "標題 3", "Heading 3".ToUpper
                    ' Heading 3 is the shallowest heading that can carry the entry id.
                    openTag = "<h3" & idAttr & ">" : closeTag = "</h3>"
                Case "作者", "讲话者／作者", "講話者／作者", "Author".ToUpper, "author".ToUpper
                    openTag = "<p class = ""author"">" : closeTag = "</p>"
                Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "h2author".ToUpper
                    openTag = "<p class = ""h2author"">" : closeTag = "</p>"
                Case "引用", "引文", "Quote".ToUpper
                    openTag = "<p class = ""quote"">" & BookPages.BuildIndent(para.Range.Text) : closeTag = "</p>"
                Case "落款", "签名", "落款", "簽名", "Signature".ToUpper
                    openTag = "<p class = ""signature"">" : closeTag = "</p>"
                Case "落款日期", "签名日期", "Date".ToUpper
                    openTag = "<p class = ""date"">" : closeTag = "</p>"
            End Select
        End If

        ' Applies at every CSS level, so h1 and h2 headings are tagged even at Minimal.
        If BookPages.Edition.CssLevel = BookPages.CssItem.Minimal Or BookPages.Edition.CssLevel = BookPages.CssItem.Basic Or BookPages.Edition.CssLevel = BookPages.CssItem.Extended Or BookPages.Edition.CssLevel = BookPages.CssItem.Full Then
            Select Case para.Style.NameLocal.ToString.ToUpper
                Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1".ToUpper, "Appendix 1".ToUpper
                    openTag = "<h1>" : closeTag = "</h1>"
                Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2".ToUpper, "Appendix 2".ToUpper
                    openTag = "<h2>" : closeTag = "</h2>"
                    ' The user's AutoFormatReplaceQuotes option is saved and turned off, so the
                    ' straight quotes in the inserted class attribute are not turned into curly
                    ' quotes during the replace.
                    replaceQuotes = BookPages.WordApp.Options.AutoFormatReplaceQuotes
                    BookPages.WordApp.Options.AutoFormatReplaceQuotes = False
                    ' Wildcard replace: each 【…】 group that holds no inner 【 is wrapped, brackets
                    ' included, in an overline span.
                    para.Range.Find.Execute("(【[!【]*】)", , , True, , , , , , "<span class = ""overline"">\1</span>", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
                    ' Wildcard replace: the text before a literal "<br />" is wrapped in an
                    ' overline span. The tag itself lies outside group 1, so it is dropped from
                    ' the result.
                    para.Range.Find.Execute("(?@)\<br \/\>", , , True, , , , , , "<span class = ""overline"">\1</span>", Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll)
                    ' Restores the user's own setting after both replaces have run.
                    BookPages.WordApp.Options.AutoFormatReplaceQuotes = replaceQuotes
                    ' Receives the heading text after the span markup has been inserted.
                    BookPages.MarkInitialSection("h2", para.Range.Text)
                Case "图片", "图片_作者", "图片_左浮", "图片_右浮", "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "Image".ToUpper
            End Select
        End If
        ' No block matched, so the paragraph becomes a plain p element.
        If openTag = "" And closeTag = "" Then
            ' A non-empty result means the paragraph's first real character is replaced by the
            ' markup BuildInitialLetter returned.
            initial = BookPages.BuildInitialLetter(para.Range.Text)
            If initial <> "" Then
                Dim doc As Interop.WordDocument = BookPages.WordDocument
                textRange = doc.Range(para.Range.Start, para.Range.End)
                i = 0
                ' Counts leading ASCII and ideographic spaces. The bound is fixed at loop start,
                ' and each pass shrinks textRange by one character, so Left(textRange.Text, 1)
                ' always tests the next character.
                For i = 0 To Len(textRange.Text) - 1
                    If Left(textRange.Text, 1) = " " Or Left(textRange.Text, 1) = "　" Then
                        textRange = doc.Range(textRange.Start + 1, textRange.End)
                    Else
                        Exit For
                    End If
                Next
                ' Deletes the leading spaces plus the first non-space character. For example, two
                ' leading spaces give i = 2, and three characters are removed.
                textRange = doc.Range(para.Range.Start, para.Range.Start + i + 1)
                textRange.Delete()
                doc = Nothing
            End If
            ' IIf evaluates both arguments, so BuildIndent is also called, on the already-trimmed
            ' text, even when the initial is used.
            openTag = "<p>" & IIf(initial <> "", initial, BookPages.BuildIndent(para.Range.Text))
            closeTag = "</p>"
        End If

        ' The trim runs after the tags are built, so every BuildIndent call above saw the
        ' paragraph's original leading whitespace.
        If BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("IndentStyle") = BookPages.IndentStyle.Css Or BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("IndentStyle") = BookPages.IndentStyle.Original Then
            TrimParagraphIndent(para)
        End If

        With para.Range
            ' Shrinking the range by one character excludes the paragraph mark, so the closing tag
            ' lands before the break instead of after it.
            .MoveEnd(Microsoft.Office.Interop.Word.WdUnits.wdCharacter, -1)
            ' The opening tag is inserted at the start of the text and the closing tag at the end
            ' of it, so the range's own text ends up between them.
            .InsertBefore(openTag)
            .InsertAfter(closeTag)
        End With
    End Sub

End Module
End Namespace
