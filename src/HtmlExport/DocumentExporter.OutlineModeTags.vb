' Converts one styled paragraph of the active document into HTML in place. It inserts an opening
' tag before the paragraph's text and a closing tag before its final character. The tag pair is
' chosen first by the edition's outline mode and then by the paragraph style's local name, which
' is matched against simplified Chinese, traditional Chinese and English variants. Headings from
' h3 down may carry an id built from BookPages.CurrentEntry, and many body classes get a prefix
' from BookPages.BuildIndent. Image and caption paragraphs share the BookPages.ImageDivOpen flag
' across calls, so paragraphs must be passed in document order for one div to enclose an image and
' its captions.
Imports EpubExport
Imports Paragraphs
Imports RangeInterop

Namespace HtmlExport
Partial Module DocumentExporter
    ''' <summary>
    ''' Expects BookPages.Edition and BookPages.CurrentEntry to describe the paragraph passed in,
    ''' since both are read here but never set. The document text is edited directly and nothing is
    ''' returned. In the AllLevels mode, an unlisted body paragraph may also lose its leading blanks
    ''' and first character, and Heading 2 text is reported to BookPages.MarkInitialSection.
    ''' </summary>
    Public Sub WrapStyledParagraph(ByVal obj_Style_Range As IParagraph)
        ' Any failing call is skipped, and execution goes on with the next statement. Next and
        ' Next.Next are checked against the end of the document before they are read. Such an
        ' error does not stop the tags from being inserted at the end.
        On Error Resume Next
        Dim str_Outline_Custom_ID$
        ' The id is used only for depths above 2 and up to MaxDepth. With Size 3 and MaxDepth 6,
        ' the string becomes a space, id, equals and Properties in quotes. With Size 2 or Size 7
        ' it stays empty. Both comparisons are evaluated, because And does not short-circuit.
        If BookPages.CurrentEntry.Size > 2 And BookPages.CurrentEntry.Size <= BookPages.MaxDepth Then
            str_Outline_Custom_ID = " id = """ & BookPages.CurrentEntry.Properties & """"
        Else
            str_Outline_Custom_ID = ""
        End If

        Dim obj_Range_Temp As IRange
        ' Both tags start empty. A style whose case has no body, such as the image styles in the
        ' H1toH5 and H1toH7 modes, leaves them empty. The final inserts then add nothing, and the
        ' paragraph is left as it was.
        Dim str_Tag_Start$ = ""
        Dim str_Tag_End$ = ""

        ' Later modes map more styles to their own tags, and any name not listed in the active
        ' mode falls to that mode's Case Else as a plain p. An outline mode value outside these
        ' four cases leaves both tags empty.
        Select Case BookPages.Edition.OutlineMode
            ' Only the Heading 1 and Heading 2 styles become headings in this mode. A Heading 3
            ' paragraph, like any other unlisted style, is emitted as a plain p with its indent
            ' prefix.
            Case BookPages.enu_Clean_Outline.H1toH5
                Select Case obj_Style_Range.Style.NameLocal
                    Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                        str_Tag_Start = "<h1>"
                        str_Tag_End = "</h1>"
                    Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                        str_Tag_Start = "<h2>"
                        str_Tag_End = "</h2>"
                    ' Image styles match an empty case, so they get no tags, and ImageDivOpen is
                    ' not touched in this mode.
                    Case "图片", "图片_作者", "图片_左浮", "图片_右浮" _
                        , "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "Image"
                    Case Else
                        ' BuildIndent receives the paragraph text as it is before any tag is
                        ' inserted, and its result is placed right after the opening tag.
                        str_Tag_Start = "<p>" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                End Select

            ' Adds Heading 3 with the optional id, plus classed paragraphs for author, h2author,
            ' quote, signature and date. The English style names in this mode are the lower-case
            ' forms.
            Case BookPages.enu_Clean_Outline.H1toH7
                Select Case obj_Style_Range.Style.NameLocal
                    Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                        str_Tag_Start = "<h1>"
                        str_Tag_End = "</h1>"
                    Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                        str_Tag_Start = "<h2>"
                        str_Tag_End = "</h2>"
                    Case "标题 3", "標題 3", "Heading 3"
                        ' The id string comes from CurrentEntry, not from this paragraph, so h3
                        ' carries it only when the entry's Size passed the range test above.
                        str_Tag_Start = "<h3" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h3>"
                    Case "作者", "讲话者／作者", "講話者／作者", "author"
                        str_Tag_Start = "<p class = ""author"">"
                        str_Tag_End = "</p>"
                    Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "h2author"
                        str_Tag_Start = "<p class = ""h2author"">"
                        str_Tag_End = "</p>"
                    Case "引用", "引文", "quote"
                        str_Tag_Start = "<p class = ""quote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "落款", "signature"
                        str_Tag_Start = "<p class = ""signature"">"
                        str_Tag_End = "</p>"
                    Case "落款日期", "date"
                        str_Tag_Start = "<p class = ""date"">"
                        str_Tag_End = "</p>"
                    Case "图片", "图片_作者", "图片_左浮", "图片_右浮" _
                        , "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "Image"
                    Case Else
                        str_Tag_Start = "<p>" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"

                End Select

            ' Adds headings down to h6, front-matter titles rendered as h2, many classed
            ' paragraphs, and image blocks wrapped in a div whose closing can be deferred to a
            ' following caption.
            Case BookPages.enu_Clean_Outline.H1toH9
                Select Case obj_Style_Range.Style.NameLocal
                    Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                        str_Tag_Start = "<h1>"
                        str_Tag_End = "</h1>"
                    Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                        str_Tag_Start = "<h2>"
                        str_Tag_End = "</h2>"
                    Case "前言标题", "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活", "前言標題", "TOC 標題", "簡介標題", "說明標題", "老牛讀書　快樂生活", "版权信息", "版權資訊", "Preface Heading", "TOC Heading", "TOC Title", "Copyright"
                        str_Tag_Start = "<h2>"
                        str_Tag_End = "</h2>"
                    Case "标题 3", "標題 3", "Heading 3"
                        ' Headings h3 to h6 all receive the same id string, built once at the top
                        ' of the call.
                        str_Tag_Start = "<h3" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h3>"
                    Case "标题 4", "標題 4", "Heading 4"
                        str_Tag_Start = "<h4" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h4>"
                    Case "标题 5", "標題 5", "Heading 5"
                        str_Tag_Start = "<h5" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h5>"
                    Case "标题 6", "標題 6", "Heading 6"
                        str_Tag_Start = "<h6" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h6>"
                    Case "副标题", "副標題", "Subheading", "H2sub", "Subtitle"
                        ' Titles, bylines, signatures and dates get only a class. Classes for
                        ' running text, such as notes, quotes, dialogue and boxes, also get the
                        ' BuildIndent prefix.
                        str_Tag_Start = "<p class = ""h2sub"">"
                        str_Tag_End = "</p>"
                    Case "作者", "讲话者／作者", "講話者／作者", "Author", "author"
                        str_Tag_Start = "<p class = ""author"">"
                        str_Tag_End = "</p>"
                    Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "H2author"
                        str_Tag_Start = "<p class = ""h2author"">"
                        str_Tag_End = "</p>"
                    Case "编标题块", "編標題塊", "H1note"
                        str_Tag_Start = "<p class = ""h1note"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "编者按", "編者按", "Editornote"
                        str_Tag_Start = "<p class = ""editornote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "标题2注", "标题 2注", "標題2注", "標題 2注", "H2note"
                        str_Tag_Start = "<p class = ""h2note"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "标题3注", "标题 3注", "標題3注", "標題 3注", "H3note"
                        str_Tag_Start = "<p class = ""h3note"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "插文", "Box"
                        str_Tag_Start = "<p class = ""box"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        obj_Range_Temp = BookPages.ActiveDocument.Range(obj_Style_Range.Range.Start, obj_Style_Range.Range.End - 1)
                        str_Tag_End = "</p>"
                    Case "插文标题", "插文標題", "Boxtitle"
                        str_Tag_Start = "<p class = ""boxtitle"">"
                        str_Tag_End = "</p>"
                    Case "引用", "引文", "Quote"
                        str_Tag_Start = "<p class = ""quote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "引用标题", "引用標題", "Quotetitle"
                        str_Tag_Start = "<p class = ""quotetitle"">"
                        str_Tag_End = "</p>"
                    Case "引用原文", "原文引用", "Quoteoriginal"
                        str_Tag_Start = "<p class = ""quoteoriginal"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "引用拼音", "Quotepinyin"
                        str_Tag_Start = "<p class = ""quotepinyin"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "引用出处", "引文出处", "引用签名", "引文签名", "引用出處", "引文出處", "引用簽名", "引文簽名", "Quotefrom", "Quotesignature"
                        str_Tag_Start = "<p class = ""quotefrom"">"
                        str_Tag_End = "</p>"
                    Case "对话1", "對話1", "Say1"
                        str_Tag_Start = "<p class = ""say1"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "对话2", "對話2", "Say2"
                        str_Tag_Start = "<p class = ""say2"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "强调", "強調", "Heavy", "Strong"
                        str_Tag_Start = "<p class = ""heavy"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"

                    Case "评论", "評論", "Review"
                        str_Tag_Start = "<p class = ""review"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "落款", "签名", "落款", "簽名", "Signature"
                        str_Tag_Start = "<p class = ""signature"">"
                        str_Tag_End = "</p>"
                    Case "落款日期", "落款日期", "Date"
                        str_Tag_Start = "<p class = ""date"">"
                        str_Tag_End = "</p>"
                    Case "原载报刊", "原載報刊", "From"
                        str_Tag_Start = "<p class = ""from"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "文尾作者说明", "文尾作者說明", "Endauthornote"
                        str_Tag_Start = "<p class = ""endauthornote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "注释", "注釋", "Annotation"
                        str_Tag_Start = "<p class = ""annotation"">"
                        str_Tag_End = "</p>"
                    Case "注释标题", "注釋標題", "Annotationtitle"
                        str_Tag_Start = "<p class = ""annotationtitle"">"
                        str_Tag_End = "</p>"
                    ' In this mode, only the plain and author image styles open a div. The left
                    ' and right float variants are not listed, so they fall to Case Else as plain
                    ' paragraphs.
                    Case "图片", "图片_作者", "圖片", "圖片_作者", "Image"
                        ' Set before the class is chosen. It stays True only when the closing div
                        ' is deferred below.
                        BookPages.ImageDivOpen = True
                        Dim str_Class_Name As String = "DivImage"
                        ' The no-float class is used when the next paragraph is another image, or
                        ' when it is a caption shorter than 100 characters that is itself followed
                        ' by an image. For an image, a 20-character caption and another image, the
                        ' first div gets DivImageFloatNo. With a 150-character caption, it keeps
                        ' DivImage.
                        If obj_Style_Range.Next IsNot Nothing Then
                            If (obj_Style_Range.Next.Style.NameLocal = "图片" _
                                Or (obj_Style_Range.Next.Style.NameLocal = "图片说明" And Len(obj_Style_Range.Next.Range.Text) < 100 _
                                AndAlso obj_Style_Range.Next.Next IsNot Nothing AndAlso obj_Style_Range.Next.Next.Style.NameLocal = "图片")) Then
                                str_Class_Name = "DivImageFloatNo"
                            End If
                            ' Each script is tested on its own, so the following paragraphs must
                            ' use names from the same script. A simplified caption followed by a
                            ' traditional image does not select the no-float class.
                            If (obj_Style_Range.Next.Style.NameLocal = "圖片" _
                                Or (obj_Style_Range.Next.Style.NameLocal = "圖片說明" And Len(obj_Style_Range.Next.Range.Text) < 100 _
                                AndAlso obj_Style_Range.Next.Next IsNot Nothing AndAlso obj_Style_Range.Next.Next.Style.NameLocal = "圖片")) Then
                                str_Class_Name = "DivImageFloatNo"
                            End If
                            If (obj_Style_Range.Next.Style.NameLocal = "Image" _
                            Or (obj_Style_Range.Next.Style.NameLocal = "Imagenote" And Len(obj_Style_Range.Next.Range.Text) < 100 _
                            AndAlso obj_Style_Range.Next.Next IsNot Nothing AndAlso obj_Style_Range.Next.Next.Style.NameLocal = "Image")) Then
                                str_Class_Name = "DivImageFloatNo"
                            End If
                        End If
                        ' The line break after the opening div puts the image content on its own
                        ' line in the output.
                        str_Tag_Start = "<div class = """ & str_Class_Name & """>" & vbCrLf
                        str_Tag_End = vbCrLf & "</div>"
                        ' When a caption follows, the closing div is left out here so that the
                        ' caption can close it, and ImageDivOpen stays True to signal this.
                        If obj_Style_Range.Next IsNot Nothing Then
                            If obj_Style_Range.Next.Style.NameLocal = "图片说明" Then str_Tag_End = ""
                            If obj_Style_Range.Next.Style.NameLocal = "圖片說明" Then str_Tag_End = ""
                            If obj_Style_Range.Next.Style.NameLocal = "Imagenote" Then str_Tag_End = ""
                        End If
                        ' The flag is cleared when this image closes its own div, so a later
                        ' caption closes only its p.
                        If str_Tag_End <> "" Then BookPages.ImageDivOpen = False
                    ' A caption closes the div only if an image left it open. A caption with no
                    ' open image block gets just a closing p.
                    Case "图片说明", "圖片說明", "Imagenote"
                        str_Tag_Start = "<p class = ""imagenote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        If BookPages.ImageDivOpen = True Then
                            str_Tag_End = "</p>" & vbCrLf & "</div>"
                            BookPages.ImageDivOpen = False
                        Else
                            str_Tag_End = "</p>"
                        End If
                        ' If another caption follows, only the paragraph is closed, replacing the
                        ' div close chosen above. The open flag is then set again if the div was
                        ' open, so that the last caption closes it.
                        If obj_Style_Range.Next IsNot Nothing Then
                            ' Trace for an image, caption A and caption B. The image leaves the
                            ' div open. A first picks p plus div and clears the flag; then, seeing
                            ' B, it sets the flag back to True and ends with p only. B then closes
                            ' both p and div.
                            If obj_Style_Range.Next.Style.NameLocal = "图片说明" Then BookPages.ImageDivOpen = (str_Tag_End <> "</p>") : str_Tag_End = "</p>"
                            If obj_Style_Range.Next.Style.NameLocal = "圖片說明" Then BookPages.ImageDivOpen = (str_Tag_End <> "</p>") : str_Tag_End = "</p>"
                            If obj_Style_Range.Next.Style.NameLocal = "Imagenote" Then BookPages.ImageDivOpen = (str_Tag_End <> "</p>") : str_Tag_End = "</p>"
                        End If
                    Case "前言正文", "Preface"
                        str_Tag_Start = "<p class = ""preface"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case Else
                        str_Tag_Start = "<p>" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                End Select

            ' The widest mode. It adds Heading 7 to 9, more classes such as call, end, divline and
            ' imagetitle, the float image styles, reporting of Heading 2 text, and an
            ' initial-letter treatment for unlisted body paragraphs.
            Case BookPages.enu_Clean_Outline.AllLevels
                Select Case obj_Style_Range.Style.NameLocal
                    Case "标题 1", "附录标题1", "標題 1", "附錄標題1", "Heading 1"
                        str_Tag_Start = "<h1>"
                        str_Tag_End = "</h1>"
                    Case "标题 2", "标题 2,文标题", "附录标题2", "標題 2", "標題 2,文標題", "附錄標題2", "Heading 2"
                        str_Tag_Start = "<h2>"
                        str_Tag_End = "</h2>"
                        ' The heading text is passed before any tag is inserted. Only the Heading
                        ' 2 styles trigger this call; the front-matter titles below become h2
                        ' without it.
                        BookPages.MarkInitialSection("h2", obj_Style_Range.Range.Text)
                    Case "前言标题", "TOC 标题", "简介标题", "说明标题", "老牛读书　快乐生活", "前言標題", "TOC 標題", "簡介標題", "說明標題", "老牛讀書　快樂生活", "版权信息", "版權資訊", "Preface Heading", "TOC Heading", "TOC Title", "Copyright"
                        str_Tag_Start = "<h2>"
                        str_Tag_End = "</h2>"
                    Case "标题 3", "標題 3", "Heading 3"
                        str_Tag_Start = "<h3" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h3>"
                    Case "标题 4", "標題 4", "Heading 4"
                        str_Tag_Start = "<h4" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h4>"
                    Case "标题 5", "標題 5", "Heading 5"
                        str_Tag_Start = "<h5" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h5>"
                    Case "标题 6", "標題 6", "Heading 6"
                        str_Tag_Start = "<h6" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h6>"
                    Case "标题 7", "標題 7", "Heading 7"
                        ' HTML defines only h1 to h6, so Heading 7, 8 and 9 all reuse h6 with the
                        ' same id rule.
                        str_Tag_Start = "<h6" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h6>"
                    Case "标题 8", "標題 8", "Heading 8"
                        str_Tag_Start = "<h6" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h6>"
                    Case "标题 9", "標題 9", "Heading 9"
                        str_Tag_Start = "<h6" & str_Outline_Custom_ID & ">"
                        str_Tag_End = "</h6>"
                    Case "副标题", "副標題", "Subheading", "H2sub", "Subtitle"
                        str_Tag_Start = "<p class = ""h2sub"">"
                        str_Tag_End = "</p>"
                    Case "作者", "讲话者／作者", "講話者／作者", "Author", "author"
                        str_Tag_Start = "<p class = ""author"">"
                        str_Tag_End = "</p>"
                    Case "标题2作者", "标题 2作者", "標題2作者", "標題 2作者", "H2author"
                        str_Tag_Start = "<p class = ""h2author"">"
                        str_Tag_End = "</p>"
                    Case "标题3作者", "标题 3作者", "標題3作者", "標題 3作者", "H3author"
                        str_Tag_Start = "<p class = ""h3author"">"
                        str_Tag_End = "</p>"
                    Case "新闻作者", "新聞作者", "Newsauthor"
                        str_Tag_Start = "<p class = ""newsauthor"">"
                        str_Tag_End = "</p>"
                    Case "编标题块", "編標題塊", "H1note"
                        str_Tag_Start = "<p class = ""h1note"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "编者按", "編者按", "Editornote"
                        str_Tag_Start = "<p class = ""editornote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "标题2注", "标题 2注", "標題2注", "標題 2注", "H2note"
                        str_Tag_Start = "<p class = ""h2note"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "标题3注", "标题 3注", "標題3注", "標題 3注", "H3note"
                        str_Tag_Start = "<p class = ""h3note"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "称呼", "稱呼", "Call"
                        str_Tag_Start = "<p class = ""call"">"
                        str_Tag_End = "</p>"
                    Case "插文", "Box"
                        str_Tag_Start = "<p class = ""box"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        obj_Range_Temp = BookPages.ActiveDocument.Range(obj_Style_Range.Range.Start, obj_Style_Range.Range.End - 1)
                        str_Tag_End = "</p>"
                    Case "插文标题", "插文標題", "Boxtitle"
                        str_Tag_Start = "<p class = ""boxtitle"">"
                        str_Tag_End = "</p>"
                    Case "引用", "引文", "Quote"
                        str_Tag_Start = "<p class = ""quote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "引用标题", "引用標題", "Quotetitle"
                        str_Tag_Start = "<p class = ""quotetitle"">"
                        str_Tag_End = "</p>"
                    Case "引用原文", "原文引用", "Quoteoriginal"
                        str_Tag_Start = "<p class = ""quoteoriginal"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "引用拼音", "Quotepinyin"
                        str_Tag_Start = "<p class = ""quotepinyin"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "引用出处", "引文出处", "引用签名", "引文签名", "引用出處", "引文出處", "引用簽名", "引文簽名", "Quotefrom", "Quotesignature"
                        str_Tag_Start = "<p class = ""quotefrom"">"
                        str_Tag_End = "</p>"
                    Case "对话1", "對話1", "Say1"
                        str_Tag_Start = "<p class = ""say1"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "对话2", "對話2", "Say2"
                        str_Tag_Start = "<p class = ""say2"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "强调", "強調", "Heavy", "Strong"
                        str_Tag_Start = "<p class = ""heavy"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "评论", "評論", "Review"
                        str_Tag_Start = "<p class = ""review"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "落款", "签名", "落款", "簽名", "Signature"
                        str_Tag_Start = "<p class = ""signature"">"
                        str_Tag_End = "</p>"
                    Case "落款日期", "落款日期", "Date"
                        str_Tag_Start = "<p class = ""date"">"
                        str_Tag_End = "</p>"
                    Case "原载报刊", "原載報刊", "From"
                        str_Tag_Start = "<p class = ""from"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "文尾作者说明", "文尾作者說明", "Endauthornote"
                        str_Tag_Start = "<p class = ""endauthornote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "文尾", "文尾", "End"
                        str_Tag_Start = "<p class = ""end"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case "注释", "注釋", "Annotation"
                        str_Tag_Start = "<p class = ""annotation"">"
                        str_Tag_End = "</p>"
                    Case "注释标题", "注釋標題", "Annotationtitle"
                        str_Tag_Start = "<p class = ""annotationtitle"">"
                        str_Tag_End = "</p>"
                    Case "题注", "題注", "Imagetitle"
                        str_Tag_Start = "<p class = ""imagetitle"">"
                        str_Tag_End = "</p>"

                    ' Unlike the H1toH9 mode, the left and right float image styles also open the
                    ' div here. The class choice and the deferred closing work the same way as
                    ' above.
                    Case "图片", "图片_作者", _
                    "图片_左浮", "图片_右浮", "圖片", _
                    "圖片_作者", "圖片_左浮", "圖片_右浮", "Image"
                        BookPages.ImageDivOpen = True
                        Dim str_Class_Name As String = "DivImage"
                        If obj_Style_Range.Next IsNot Nothing Then
                            If (obj_Style_Range.Next.Style.NameLocal = "图片" _
                                Or (obj_Style_Range.Next.Style.NameLocal = "图片说明" And Len(obj_Style_Range.Next.Range.Text) < 100 _
                                AndAlso obj_Style_Range.Next.Next IsNot Nothing AndAlso obj_Style_Range.Next.Next.Style.NameLocal = "图片")) Then
                                str_Class_Name = "DivImageFloatNo"
                            End If
                            If (obj_Style_Range.Next.Style.NameLocal = "圖片" _
                                Or (obj_Style_Range.Next.Style.NameLocal = "圖片說明" And Len(obj_Style_Range.Next.Range.Text) < 100 _
                                AndAlso obj_Style_Range.Next.Next IsNot Nothing AndAlso obj_Style_Range.Next.Next.Style.NameLocal = "圖片")) Then
                                str_Class_Name = "DivImageFloatNo"
                            End If
                            If (obj_Style_Range.Next.Style.NameLocal = "Image" _
                            Or (obj_Style_Range.Next.Style.NameLocal = "Imagenote" And Len(obj_Style_Range.Next.Range.Text) < 100 _
                            AndAlso obj_Style_Range.Next.Next IsNot Nothing AndAlso obj_Style_Range.Next.Next.Style.NameLocal = "Image")) Then
                                str_Class_Name = "DivImageFloatNo"
                            End If
                        End If
                        str_Tag_Start = "<div class = """ & str_Class_Name & """>" & vbCrLf
                        str_Tag_End = vbCrLf & "</div>"
                        If obj_Style_Range.Next IsNot Nothing Then
                            If obj_Style_Range.Next.Style.NameLocal = "图片说明" Then str_Tag_End = ""
                            If obj_Style_Range.Next.Style.NameLocal = "圖片說明" Then str_Tag_End = ""
                            If obj_Style_Range.Next.Style.NameLocal = "Imagenote" Then str_Tag_End = ""
                        End If
                        If str_Tag_End <> "" Then BookPages.ImageDivOpen = False
                    ' Same caption logic as in the H1toH9 mode, sharing the ImageDivOpen flag with
                    ' the image case above.
                    Case "图片说明", "圖片說明", "Imagenote"
                        str_Tag_Start = "<p class = ""imagenote"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        If BookPages.ImageDivOpen = True Then
                            str_Tag_End = "</p>" & vbCrLf & "</div>"
                            BookPages.ImageDivOpen = False
                        Else
                            str_Tag_End = "</p>"
                        End If
                        If obj_Style_Range.Next IsNot Nothing Then
                            If obj_Style_Range.Next.Style.NameLocal = "图片说明" Then BookPages.ImageDivOpen = (str_Tag_End <> "</p>") : str_Tag_End = "</p>"
                            If obj_Style_Range.Next.Style.NameLocal = "圖片說明" Then BookPages.ImageDivOpen = (str_Tag_End <> "</p>") : str_Tag_End = "</p>"
                            If obj_Style_Range.Next.Style.NameLocal = "Imagenote" Then BookPages.ImageDivOpen = (str_Tag_End <> "</p>") : str_Tag_End = "</p>"
                        End If

                    Case "分割线", "分割線", "Divline"
                        str_Tag_Start = "<p class = ""divline"">"
                        str_Tag_End = "</p>"
                    Case "前言正文", "Preface"
                        str_Tag_Start = "<p class = ""preface"">" & BookPages.BuildIndent(obj_Style_Range.Range.Text)
                        str_Tag_End = "</p>"
                    Case Else
                        ' BuildInitialLetter reads the paragraph text before it is changed. A
                        ' non-empty result takes the place of the BuildIndent prefix, and the
                        ' paragraph's leading blanks and first character are then deleted from the
                        ' document.
                        Dim str_keep$ = BookPages.BuildInitialLetter(obj_Style_Range.Range.Text)
                        If str_keep <> "" Then
                            Dim obj_Range_Two As IRange
                            obj_Range_Two = BookPages.ActiveDocument.Range(obj_Style_Range.Range.Start, obj_Style_Range.Range.End)
                            Dim int_Num_Blanks As Integer = 0
                            ' Counts leading blanks by moving the range start forward one
                            ' character per blank. The upper bound is read once, when the loop
                            ' begins. Exit For leaves the counter equal to the number of blanks
                            ' found.
                            For int_Num_Blanks = 0 To Len(obj_Range_Two.Text) - 1
                                ' Both the ASCII space and the full-width ideographic space count
                                ' as blanks.
                                If Left(obj_Range_Two.Text, 1) = " " _
                                    Or Left(obj_Range_Two.Text, 1) = "　" Then
                                    obj_Range_Two = BookPages.ActiveDocument.Range(obj_Range_Two.Start + 1, obj_Range_Two.End)
                                Else
                                    Exit For
                                End If
                            Next
                            ' The deleted range spans the counted blanks plus one more character.
                            ' For a paragraph starting with two full-width spaces and then X, the
                            ' counter is 2, and the three characters up to and including X are
                            ' removed.
                            obj_Range_Two = BookPages.ActiveDocument.Range(obj_Style_Range.Range.Start, obj_Style_Range.Range.Start + int_Num_Blanks + 1)
                            obj_Range_Two.Delete()

                        End If
                        ' IIf evaluates both of its arguments, so BuildIndent also runs on the
                        ' shortened text when str_keep is used. Only the selected value enters the
                        ' tag.
                        str_Tag_Start = "<p>" & IIf(str_keep <> "", str_keep, BookPages.BuildIndent(obj_Style_Range.Range.Text))
                        str_Tag_End = "</p>"
                End Select
        End Select

        ' The start tag is inserted first. The range for the end tag is taken afterwards from the
        ' paragraph's current bounds.
        obj_Style_Range.Range.InsertBefore(str_Tag_Start)
        ' End - 1 leaves the paragraph's final character outside the range, so the closing tag
        ' goes in front of that character. For a five-character range, the tag follows the fourth
        ' character.
        obj_Range_Temp = BookPages.ActiveDocument.Range(obj_Style_Range.Range.Start, obj_Style_Range.Range.End - 1)
        obj_Range_Temp.InsertAfter(str_Tag_End)
    End Sub

End Module
End Namespace
