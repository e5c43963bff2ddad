' Turns one document paragraph into an HTML fragment by matching its upper-cased, space-free local
' style name against four edition-gated Select blocks that set the opening and closing markup.
' Style names are given in Chinese, English, German and Spanish. The blocks run from the
' Professional/Ultimate-only set down to the set shared by every edition, and any later match
' overwrites an earlier one. Image and caption paragraphs cooperate through
' BookPages.ImageDivOpen, so one div wraps an image and the captions after it. Paragraphs no block
' claims become plain <p> elements, optionally with a drop-cap initial letter, and every setting
' is read from shared BookPages state (Edition, CurrentEntry, the current BookTable row).
Imports System.Text.RegularExpressions
Imports EpubExport

Namespace HtmlExport
Partial Module DocumentExporter
    ''' <summary>
    ''' Returns t1 &amp; t0 &amp; t2: t1 is the opening markup plus any indent or initial letter, t0
    ''' is the paragraph content, and t2 is the closing markup. Image and caption output depends on
    ''' ImageDivOpen as the call for the previous paragraph left it, so paragraphs need to be
    ''' formatted in document order. BookPages.CurrentEntry and CurrentRowIndex must already point
    ''' at the entry and book row being exported.
    ''' </summary>
    Public Function FormatParagraph2(ByVal p1 As Paragraphs.IParagraph) As String

        ' With Resume Next, a failing statement is skipped and its variable keeps its earlier
        ' value. For example, an empty Range.Text gives Left a length of -1, which raises, so t0
        ' stays "" and the result is only the markup.
        On Error Resume Next
        Dim t0 As String = ""
        ' Only the content minus its final character is emitted, but the BuildIndent and
        ' BuildInitialLetter calls below still receive the full Range.Text.
        t0 = Left(p1.Range.Text, p1.Range.Text.Length - 1)
        ' An id is attached only when the paragraph's outline level equals the current entry's
        ' level and that level is from 3 to MaxDepth. Levels 1 and 2 never get an id, and only the
        ' h3 to h6 tags below use h_id.
        Dim t_h As Boolean = p1.OutlineLevel = BookPages.CurrentEntry.Size AndAlso (BookPages.CurrentEntry.Size > 2 And BookPages.CurrentEntry.Size <= BookPages.MaxDepth)
        ' Example: CurrentEntry.Size 3, MaxDepth 4 and outline level 3 with a Heading 3 style
        ' yield <h3 id = "..."> holding CurrentEntry.Properties. Any other combination leaves h_id
        ' empty and the tag bare.
        Dim h_id As String
        If t_h Then
            h_id = " id = """ & BookPages.CurrentEntry.Properties & """"
        Else
            h_id = ""
        End If
        ' t1 is the opening markup and t2 the closing markup. Both start empty, and still being
        ' empty after all four blocks is what sends the paragraph down the default <p> path at the
        ' end.
        Dim t1 As String
        Dim t2 As String
        Dim t1_1 As RangeInterop.IRange
        t1 = ""
        t2 = ""
        ' Example: "Heading 7" becomes "HEADING7". This is why every Case label is written as a
        ' literal with .ToUpper. CJK names pass through ToUpper unchanged.
        Dim n_NameLocal As String = Replace(p1.Style.NameLocal.ToString.ToUpper, " ", "")
        Dim m_image As String
        Dim m_image1 As String
        Dim m1 As String
        Dim t4 As String
        Dim t5 As String

        ' The four edition blocks run in this order, and each matching Case overwrites t1 and t2.
        ' A style listed in several blocks therefore gets the markup of the last block that both
        ' lists it and is enabled for the edition. This first block runs only for Professional and
        ' Ultimate.
        If BookPages.Edition.Kind = BookPages.CssItem.Professional Or BookPages.Edition.Kind = BookPages.CssItem.Ultimate Then
            Select Case n_NameLocal

                ' HTML stops at h6, so headings 7 to 9 all collapse to h6. They still carry h_id
                ' when the level check passes.
                Case "标题7", "標題7", "Heading7".ToUpper, "Überschrift7".ToUpper, "Título7".ToUpper
                    t1 = "<h6" & h_id & ">"
                    t2 = "</h6>"
                Case "标题8", "標題8", "Heading8".ToUpper, "Überschrift8".ToUpper, "Título8".ToUpper
                    t1 = "<h6" & h_id & ">"
                    t2 = "</h6>"
                Case "标题9", "標題9", "Heading9".ToUpper, "Überschrift9".ToUpper, "Título9".ToUpper
                    t1 = "<h6" & h_id & ">"
                    t2 = "</h6>"

                Case "作者", "讲话者／作者", "講話者／作者", "Author".ToUpper, "author"
                    t1 = "<p class = ""author"">"
                    t2 = "</p>"
                Case "标题2作者", "標題2作者", "H2author".ToUpper, "H2Autor".ToUpper
                    t1 = "<p class = ""h2author"">"
                    t2 = "</p>"
                Case "标题3作者", "標題3作者", "H3author".ToUpper, "H3Autor".ToUpper
                    t1 = "<p class = ""h3author"">"
                    t2 = "</p>"

                Case "记者", "記者", "新闻作者", "新聞作者", "Newsauthor".ToUpper, "Reporter".ToUpper
                    t1 = "<p class = ""reporter"">"
                    t2 = "</p>"

                Case "称呼", "稱呼", "Call".ToUpper, "Salutation".ToUpper, "Anrede".ToUpper, "saludo".ToUpper
                    t1 = "<p class = ""salutation"">"
                    t2 = "</p>"

                Case "文尾", "文尾", "End".ToUpper, "Ende".ToUpper, "Final".ToUpper
                    ' Cases that append BuildIndent(p1.Range.Text) place the indent inside the
                    ' opening tag, ahead of the content. Cases without it emit the content with no
                    ' indent, apart from the leading-whitespace trim at the end.
                    t1 = "<p class = ""end"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "题注", "題注", "Imagetitle".ToUpper, "BildTitel".ToUpper, "ImagenTítulo".ToUpper
                    t1 = "<p class = ""imagetitle"">"
                    t2 = "</p>"

                Case "分割线", "分割線", "Divline".ToUpper, "DividingLine".ToUpper, "Scheidelinie".ToUpper, "LíneaDivisoria".ToUpper
                    t1 = "<p class = ""divline"">"
                    t2 = "</p>"

            End Select

        End If


        ' Advanced and above. Styles found only here, such as Heading 4 to 6, dedication or code,
        ' end up with empty markup in Basic and Standard, so those paragraphs fall through to the
        ' default <p>.
        If BookPages.Edition.Kind = BookPages.CssItem.Advanced Or BookPages.Edition.Kind = BookPages.CssItem.Professional Or BookPages.Edition.Kind = BookPages.CssItem.Ultimate Then
            Select Case n_NameLocal

                Case "献词标题", "獻詞標題", "Dedicationtitle".ToUpper, "DedicationHeading".ToUpper, "HingabeTitel".ToUpper, "DedicaciónTítulo".ToUpper
                    ' The title stays a heading element at BookPages.CutDepth but carries the
                    ' hidden attribute, so it is not displayed. Example: CutDepth 2 gives <h2
                    ' hidden="hidden">…</h2>.
                    t1 = "<h" & BookPages.CutDepth & " hidden=""hidden"">"
                    t2 = "</h" & BookPages.CutDepth & ">"
                Case "献词", "獻詞", "Dedication".ToUpper, "Hingabe".ToUpper, "Dedicación".ToUpper
                    t1 = "<p class = ""dedication"">"
                    t2 = "</p>"

                Case "题词标题", "题记标题", "題詞標題", "題記標題", "EpigraphTitle".ToUpper, "EpigraphTitel".ToUpper, "EpígrafeTítulo".ToUpper
                    t1 = "<h" & BookPages.CutDepth & " hidden=""hidden"">"
                    t2 = "</h" & BookPages.CutDepth & ">"
                Case "题词", "题记", "題詞", "題記", "Epigraph".ToUpper, "Epigraph".ToUpper, "Epígrafe".ToUpper
                    t1 = "<p class = ""epigraph"">"
                    t2 = "</p>"


                ' These front- and back-matter headings use the same CutDepth level as the hidden
                ' ones but remain visible.
                Case "前言标题", "前言標題", "PrefaceHeading".ToUpper, "VorwortÜberschrift".ToUpper, "RubroPrefacio".ToUpper, "后记标题", "後記標題", "PostscriptHeading".ToUpper, "PostscriptÜberschrift".ToUpper, "RubroPostScript".ToUpper, "TOC标题", "TOC標題", "TOCHeading".ToUpper, "TOCÜberschrift".ToUpper, "RubroTOC".ToUpper, "简介标题", "簡介標題", "BriefHeading".ToUpper, "KurzeÜberschrift".ToUpper, "BreveRubro".ToUpper, "说明标题", "說明標題", "BriefHeading".ToUpper, "KurzeÜberschrift".ToUpper, "BreveRubro".ToUpper, "老牛读书　快乐生活", "老牛读书快乐生活", "老牛讀書　快樂生活", "老牛讀書快樂生活", "版权信息", "版權資訊", "CopyrightHeading".ToUpper, "CopyrightÜberschrift".ToUpper, "DerechosdeAutoRubro".ToUpper
                    t1 = "<h" & BookPages.CutDepth & ">"
                    t2 = "</h" & BookPages.CutDepth & ">"
                Case "标题4", "標題4", "Heading4".ToUpper, "Überschrift4".ToUpper, "Título4".ToUpper
                    t1 = "<h4" & h_id & ">"
                    t2 = "</h4>"
                Case "标题5", "標題5", "Heading5".ToUpper, "Überschrift5".ToUpper, "Título5".ToUpper
                    t1 = "<h5" & h_id & ">"
                    t2 = "</h5>"
                Case "标题6", "標題6", "Heading6".ToUpper, "Überschrift6".ToUpper, "Título6".ToUpper
                    t1 = "<h6" & h_id & ">"
                    t2 = "</h6>"

                Case "副标题", "副標題", "Subtitle".ToUpper, "Untertitel".ToUpper, "Subtítulo".ToUpper
                    t1 = "<p class = ""subtitle"">"
                    t2 = "</p>"

                Case "编标题块", "編標題塊", "H1note".ToUpper, "H1nota".ToUpper
                    t1 = "<p class = ""h1note"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "编者按", "編者按", "Editornote".ToUpper, "RedakteureNotiz".ToUpper, "Editornota".ToUpper
                    t1 = "<p class = ""editornote"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "标题2注", "標題2注", "H2note".ToUpper, "H2nota".ToUpper
                    t1 = "<p class = ""h2note"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "标题3注", "標題3注", "H3note".ToUpper, "H3nota".ToUpper
                    t1 = "<p class = ""h3note"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "插文", "Box".ToUpper
                    t1 = "<p class = ""box"">" & BookPages.BuildIndent(p1.Range.Text)
                    t1_1 = BookPages.ActiveDocument.Range(p1.Range.Start, p1.Range.End - 1)
                    t2 = "</p>"

                Case "插文标题", "插文標題", "Boxtitle".ToUpper, "BoxTitel".ToUpper, "BoxTítulo".ToUpper
                    t1 = "<p class = ""boxtitle"">"
                    t2 = "</p>"

                Case "文本框标题", "文字方塊標題", "文本框標題", "TextBoxtitle".ToUpper, "TextfeldTitel".ToUpper, "TextocajaTítulo".ToUpper
                    t1 = "<p class = ""textboxtitle"">"
                    t2 = "</p>"

                Case "代码标题", "代碼標題", "Codetitle".ToUpper, "CodeTitel".ToUpper, "CodeTítulo".ToUpper
                    t1 = "<p class = ""codetitle"">"
                    t2 = "</p>"
                Case "代码", "代碼", "Code".ToUpper
                    ' Code paragraphs get a bare <code> element, with no enclosing <p> and no
                    ' indent.
                    t1 = "<code>"
                    t2 = "</code>"

                Case "引用标题", "引用標題", "Quotetitle".ToUpper, "ZitatTitel".ToUpper, "CitaciónTítulo".ToUpper
                    t1 = "<p class = ""quotetitle"">"
                    t2 = "</p>"
                Case "引用原文", "Quoteoriginal".ToUpper, "ZitatOriginal".ToUpper, "ReferenzierteText".ToUpper, "CitaciónOriginal".ToUpper, "ReferenciaTexto".ToUpper
                    t1 = "<p class = ""quoteoriginal"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "引用拼音", "引文拼音", "Quotepinyin".ToUpper
                    t1 = "<p class = ""quotepinyin"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "引用出处", "引用出處", "Quotefrom".ToUpper, "Quellenangabe".ToUpper, "CitaciónFuente".ToUpper
                    t1 = "<p class = ""quotefrom"">"
                    t2 = "</p>"
                Case "引用签名", "引用簽名", "Quotesignature".ToUpper, "ZitatSignatur".ToUpper, "CitaciónFirma".ToUpper
                    t1 = "<p class = ""quotesignature"">"
                    t2 = "</p>"

                Case "对话1", "對話1", "Say1".ToUpper, "Dialog1".ToUpper, "diálogo1".ToUpper
                    t1 = "<p class = ""say1"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "对话2", "對話2", "Say2".ToUpper, "Dialog2".ToUpper, "diálogo2".ToUpper
                    t1 = "<p class = ""say2"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "强调", "強調", "Emphasis".ToUpper, "Betonung".ToUpper, "énfasis".ToUpper
                    ' The indent goes before <em>, so only the content is emphasised. The closing
                    ' string shuts em before p to keep the tags nested.
                    t1 = "<p>" & BookPages.BuildIndent(p1.Range.Text) & "<em>"
                    t2 = "</em></p>"
                Case "要点", "要點", "Strong".ToUpper, "Stark".ToUpper, "Fuerte".ToUpper
                    t1 = "<p>" & BookPages.BuildIndent(p1.Range.Text) & "<strong>"
                    t2 = "</strong></p>"

                Case "重点", "重點", "Heavy".ToUpper, "Schwer".ToUpper, "Pesado".ToUpper
                    t1 = "<p class = ""heavy"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "评论", "評論", "Review".ToUpper, "Rezension".ToUpper, "Revisión".ToUpper
                    t1 = "<p class = ""review"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "原载报刊", "原載報刊", "From".ToUpper, "Aus".ToUpper, "Desde".ToUpper
                    t1 = "<p class = ""from"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "文尾作者说明", "文尾作者說明", "Endauthornote".ToUpper, "EndeAutorsAnmerkung".ToUpper, "FinAutorNota".ToUpper
                    t1 = "<p class = ""endauthornote"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "注释", "注釋", "Annotation".ToUpper, "Anmerkung".ToUpper, "Anotación".ToUpper
                    t1 = "<p class = ""annotation"">"
                    t2 = "</p>"

                Case "注释标题", "注釋標題", "Annotationtitle".ToUpper, "AnmerkungTitel".ToUpper, "AnotaciónTítulo".ToUpper
                    t1 = "<p class = ""annotationtitle"">"
                    t2 = "</p>"


                ' An image paragraph is wrapped in a div whose class depends on ImageNoteStyle and
                ' on the neighbouring paragraphs. ImageDivOpen is raised first and cleared at the
                ' end unless a caption follows to close the div.
                Case "图片", "图片_作者", "图片_左浮", "图片_右浮", "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "image".ToUpper, "image_author".ToUpper, "image_left".ToUpper, "image_right".ToUpper, "Bild".ToUpper, "Bild_Autor".ToUpper, "Bild_Linke".ToUpper, "Bild_Rechts".ToUpper, "Imagen".ToUpper, "Imagen_Autor".ToUpper, "Imagen_Izquierda".ToUpper, "Imagen_Derecho".ToUpper


                    BookPages.ImageDivOpen = True
                    m_image = ""

                    ' The current BookTable row's ImageNoteStyle column takes precedence. The
                    ' Options/ImageNoteStyle config value is used only when that column is empty.
                    ' The caption Case repeats the same lookup.
                    BookPages.ImageNoteStyle = IIf(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle") = "", BookPages.ReadConfigValue("Options", "ImageNoteStyle", Nothing), BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle"))
                    ' SideBySide gives DivImage for every image style. Floating picks a class from
                    ' the image's own style. Any other value leaves m_image empty, producing class
                    ' = "" unless a neighbour check below applies.
                    If BookPages.ImageNoteStyle = BookPages.DisplayStyle.SideBySide Then
                        m_image = "DivImage"
                    Else
                        If BookPages.ImageNoteStyle = BookPages.DisplayStyle.Floating Then
                            Select Case n_NameLocal
                                Case "图片", "圖片", "image".ToUpper, "Bild".ToUpper, "Imagen".ToUpper
                                    m_image = "DivImageFloatNo"
                                Case "图片_作者", "圖片_作者", "image_author".ToUpper, "Bild_Autor".ToUpper, "Imagen_Autor".ToUpper
                                    m_image = "image_author"
                                Case "图片_左浮", "圖片_左浮", "image_left".ToUpper, "Bild_Linke".ToUpper, "Imagen_Izquierda".ToUpper
                                    m_image = "image_left"
                                Case "图片_右浮", "圖片_右浮", "image_right".ToUpper, "Bild_Rechts".ToUpper, "Imagen_Derecho".ToUpper
                                    m_image = "image_right"
                            End Select
                        End If

                    End If
                    ' When the next paragraph is itself an image style, or a caption under 100
                    ' characters followed by one, the class becomes DivImageFloatNo and any float
                    ' class chosen above is replaced. The Chinese names are compared exactly, and
                    ' the later checks compare upper-cased names.
                    If p1.Next IsNot Nothing Then
                        ' And binds tighter than Or, so the length and second-neighbour tests
                        ' qualify only the caption alternative, while a plain, left or right image
                        ' next triggers on its own. Example: a next caption of 40 characters
                        ' followed by an image gives DivImageFloatNo, while one of 120 characters
                        ' keeps the class chosen above. An author-image style next is not among
                        ' the names tested.
                        If p1.Next.Style.NameLocal = "图片" Or p1.Next.Style.NameLocal = "图片_左浮" Or p1.Next.Style.NameLocal = "图片_右浮" Or p1.Next.Style.NameLocal = "图片说明" And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal = "图片" Or p1.Next.Next.Style.NameLocal = "图片_左浮" Or p1.Next.Next.Style.NameLocal = "图片_右浮") Then
                            m_image = "DivImageFloatNo"
                        End If
                        If p1.Next.Style.NameLocal = "圖片" Or p1.Next.Style.NameLocal = "圖片_左浮" Or p1.Next.Style.NameLocal = "圖片_右浮" Or p1.Next.Style.NameLocal = "圖片說明" And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal = "圖片" Or p1.Next.Next.Style.NameLocal = "圖片_左浮" Or p1.Next.Next.Style.NameLocal = "圖片_右浮") Then
                            m_image = "DivImageFloatNo"
                        End If
                        ' The English, German and Spanish checks recognise only Imagenote and
                        ' Caption as the caption between two images, not the other caption names
                        ' accepted further down.
                        If p1.Next.Style.NameLocal.ToUpper = "Image".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Image_left".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Image_right".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagenote".ToUpper And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal.ToUpper = "Image".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Image_left".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Image_right".ToUpper) Then
                            m_image = "DivImageFloatNo"
                        End If
                        If p1.Next.Style.NameLocal.ToUpper = "Image".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Image_left".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Image_right".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Caption".ToUpper And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal.ToUpper = "Image".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Image_left".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Image_right".ToUpper) Then
                            m_image = "DivImageFloatNo"
                        End If
                        If p1.Next.Style.NameLocal.ToUpper = "Bild".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Bild_Linke".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Bild_Rechts".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagenote".ToUpper And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal.ToUpper = "Bild".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Bild_Linke".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Bild_Rechts".ToUpper) Then
                            m_image = "DivImageFloatNo"
                        End If
                        If p1.Next.Style.NameLocal.ToUpper = "Bild".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Bild_Linke".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Bild_Rechts".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Caption".ToUpper And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal.ToUpper = "Bild".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Bild_Linke".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Bild_Rechts".ToUpper) Then
                            m_image = "DivImageFloatNo"
                        End If
                        If p1.Next.Style.NameLocal.ToUpper = "Imagen".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagen_Izquierda".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagen_Derecho".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagenote".ToUpper And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal.ToUpper = "Imagen".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Imagen_Izquierda".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Imagen_Derecho".ToUpper) Then
                            m_image = "DivImageFloatNo"
                        End If
                        If p1.Next.Style.NameLocal.ToUpper = "Imagen".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagen_Izquierda".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Imagen_Derecho".ToUpper Or p1.Next.Style.NameLocal.ToUpper = "Caption".ToUpper And Len(p1.Next.Range.Text) < 100 AndAlso p1.Next.Next IsNot Nothing AndAlso (p1.Next.Next.Style.NameLocal.ToUpper = "Imagen".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Imagen_Izquierda".ToUpper Or p1.Next.Next.Style.NameLocal.ToUpper = "Imagen_Derecho".ToUpper) Then
                            m_image = "DivImageFloatNo"
                        End If
                    End If

                    ' The div opens before the image content. Its closing tag is dropped when the
                    ' next paragraph carries one of the caption names listed below, leaving the
                    ' div for that caption's call to close.
                    t1 = "<div class = """ & m_image & """>" & vbCrLf
                    t2 = vbCrLf & "</div>"
                    If p1.Next IsNot Nothing Then
                        If p1.Next.Style.NameLocal = "图片说明" Then t2 = ""
                        If p1.Next.Style.NameLocal = "圖片說明" Then t2 = ""

                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Imagenote".ToUpper Then t2 = ""
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Caption".ToUpper Then t2 = ""
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Bildnote".ToUpper Then t2 = ""
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Beschriftung".ToUpper Then t2 = ""
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Imagennota".ToUpper Then t2 = ""
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Capitán".ToUpper Then t2 = ""
                    End If
                    ' ImageDivOpen stays True only when the div was left open for a following
                    ' caption.
                    If t2 <> "" Then BookPages.ImageDivOpen = False

                Case "图片说明", "圖片說明", "Imagenote".ToUpper, "Caption".ToUpper, "Bildnote".ToUpper, "Beschriftung".ToUpper, "Imagennota".ToUpper, "Capitán".ToUpper
                    m_image1 = ""
                    BookPages.ImageNoteStyle = IIf(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle") = "", BookPages.ReadConfigValue("Options", "ImageNoteStyle", Nothing), BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle"))
                    ' The caption class follows the previous paragraph's style. It goes below
                    ' plain and author images, and beside left- or right-floated images only in
                    ' SideBySide mode. After any other paragraph it is plain imagenote. Example: a
                    ' previous Image_left paragraph in SideBySide mode gives imagenote_right.
                    Select Case p1.Previous.Style.NameLocal.ToString.ToUpper
                        Case "图片", "圖片", "image".ToUpper, "Bild".ToUpper, "Imagen".ToUpper
                            m_image1 = "imagenote_bottom"
                        Case "图片_作者", "圖片_作者", "image_author".ToUpper, "Bild_Autor".ToUpper, "Imagen_Autor".ToUpper
                            m_image1 = "imagenote_bottom"
                        Case "图片_左浮", "圖片_左浮", "image_left".ToUpper, "Bild_Linke".ToUpper, "Imagen_Izquierda".ToUpper
                            m_image1 = IIf(BookPages.ImageNoteStyle = BookPages.DisplayStyle.SideBySide, "imagenote_right", "imagenote_bottom")
                        Case "图片_右浮", "圖片_右浮", "image_right".ToUpper, "Bild_Rechts".ToUpper, "Imagen_Derecho".ToUpper
                            m_image1 = IIf(BookPages.ImageNoteStyle = BookPages.DisplayStyle.SideBySide, "imagenote_left", "imagenote_bottom")
                        Case Else
                            m_image1 = "imagenote"
                    End Select

                    t1 = "<p class = """ & m_image1 & """>" & BookPages.BuildIndent(p1.Range.Text)

                    ' A caption that follows an image whose div was left open closes that div
                    ' after its own </p>.
                    If BookPages.ImageDivOpen = True Then
                        t2 = "</p>" & vbCrLf & "</div>"
                    Else
                        t2 = "</p>"
                    End If

                    ' When another caption follows, the div stays open, so consecutive captions
                    ' share one div. Trace for image, caption, caption, text: the image emits no
                    ' </div>, the first caption emits "</p>", and the second emits "</p>" + CRLF +
                    ' "</div>" and clears the flag.
                    If p1.Next IsNot Nothing Then
                        If p1.Next.Style.NameLocal = "图片说明" Then t2 = "</p>"
                        If p1.Next.Style.NameLocal = "圖片說明" Then t2 = "</p>"

                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Imagenote".ToUpper Then t2 = "</p>"
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Caption".ToUpper Then t2 = "</p>"
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Bildnote".ToUpper Then t2 = "</p>"
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Beschriftung".ToUpper Then t2 = "</p>"
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Imagennota".ToUpper Then t2 = "</p>"
                        If p1.Next.Style.NameLocal.ToString.ToUpper = "Capitán".ToUpper Then t2 = "</p>"
                    End If
                    ' The flag is cleared only when this caption closed the div. If the flag was
                    ' already False, the caption emits a plain "</p>" and the flag stays False.
                    If t2 <> "</p>" Then BookPages.ImageDivOpen = False

                Case "前言正文", "Preface".ToUpper, "Vorwort".ToUpper, "prefacio".ToUpper
                    t1 = "<p class = ""preface"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "后记正文", "後記正文", "Postscript".ToUpper, "Postskriptum".ToUpper, "posdata".ToUpper
                    t1 = "<p class = ""postscript"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                ' Font-named styles map to short class names: st, fs, kt, ktpy, ht and yt, each
                ' with the indent inside the paragraph.
                Case "宋体", "宋體", "Songti".ToUpper
                    t1 = "<p class = ""st"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "仿宋", "仿宋", "Fangsong".ToUpper
                    t1 = "<p class = ""fs"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "楷体", "楷體", "Kaiti".ToUpper
                    t1 = "<p class = ""kt"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "楷体拼音", "楷體拼音", "Kaitipinyin".ToUpper
                    t1 = "<p class = ""ktpy"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "黑体", "黑體", "Heiti".ToUpper
                    t1 = "<p class = ""ht"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "圆体", "圓體", "Yuanti".ToUpper
                    t1 = "<p class = ""yt"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                ' Styles literally named h1 to h6 become paragraphs with that class rather than
                ' heading elements, so they never receive h_id.
                Case "h1".ToUpper
                    t1 = "<p class = ""h1"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "h2".ToUpper
                    t1 = "<p class = ""h2"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "h3".ToUpper
                    t1 = "<p class = ""h3"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "h4".ToUpper
                    t1 = "<p class = ""h4"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "h5".ToUpper
                    t1 = "<p class = ""h5"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case "h6".ToUpper
                    t1 = "<p class = ""h6"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

            End Select

        End If



        ' Standard and above. Author and H2author repeat the Professional mapping with identical
        ' markup, which makes them available from Standard upward.
        If BookPages.Edition.Kind = BookPages.CssItem.Standard Or BookPages.Edition.Kind = BookPages.CssItem.Advanced Or BookPages.Edition.Kind = BookPages.CssItem.Professional Or BookPages.Edition.Kind = BookPages.CssItem.Ultimate Then
            Select Case n_NameLocal
                Case "标题3", "標題3", "Heading3".ToUpper, "Überschrift3".ToUpper, "Título3".ToUpper
                    t1 = "<h3" & h_id & ">"
                    t2 = "</h3>"
                Case "作者", "讲话者／作者", "講話者／作者", "Author".ToUpper, "Autor".ToUpper
                    t1 = "<p class = ""author"">"
                    t2 = "</p>"
                Case "标题2作者", "標題2作者", "h2author".ToUpper, "H2Autor".ToUpper
                    t1 = "<p class = ""h2author"">"
                    t2 = "</p>"

                Case "引用", "Quote".ToUpper, "Zitat".ToUpper, "Citación".ToUpper
                    t1 = "<p class = ""quote"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "落款", "签名", "落款", "簽名", "Signature".ToUpper, "Signatur".ToUpper, "Firma".ToUpper
                    t1 = "<p class = ""signature"">"
                    t2 = "</p>"
                Case "落款日期", "签名日期", "落款日期", "簽名日期", "日期", "Date".ToUpper, "Datum".ToUpper, "Fecha".ToUpper
                    t1 = "<p class = ""date"">"
                    t2 = "</p>"

                Case "版权页标题", "版權頁標題", "CopyrightHeading".ToUpper, "UrheberrechtÜberschrift".ToUpper, "ColofónTítulo".ToUpper
                    t1 = "<h" & BookPages.CutDepth & " hidden=""hidden"">"
                    t2 = "</h" & BookPages.CutDepth & ">"
                Case "版权页小标题", "版權頁小標題", "CopyrightBold".ToUpper, "UrheberrechtFett".ToUpper, "ColofónNegrita".ToUpper
                    t1 = "<h5 class = ""copyrighth"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</h5>"
                Case "版权页文字", "版權頁文字", "Copyright".ToUpper, "Urheberrecht".ToUpper, "Colofón".ToUpper
                    t1 = "<p class = ""copyrightp"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"

                Case "封底标题", "封底標題", "BackCoverHeading".ToUpper, "RückseitigeÜberschrift".ToUpper, "ContraportadaTítulo".ToUpper
                    t1 = "<h" & BookPages.CutDepth & " hidden=""hidden"">"
                    t2 = "</h" & BookPages.CutDepth & ">"
                Case "封底小标题", "封底小標題", "BackCoverBold".ToUpper, "RückseitigeFett".ToUpper, "ContraportadaNegrita".ToUpper
                    t1 = "<h5 class = ""backcoverbh"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</h5>"
                Case "封底文字", "封底文字", "BackCover".ToUpper, "Rückseitige".ToUpper, "Contraportada".ToUpper
                    t1 = "<p class = ""backcoverp"">" & BookPages.BuildIndent(p1.Range.Text)
                    t2 = "</p>"
                Case Else
            End Select
        End If

        ' This block runs for every listed edition and runs last, so its Heading 1 and Heading 2
        ' markup wins over anything set earlier. These tags never carry h_id.
        If BookPages.Edition.Kind = BookPages.CssItem.Basic Or BookPages.Edition.Kind = BookPages.CssItem.Standard Or BookPages.Edition.Kind = BookPages.CssItem.Advanced Or BookPages.Edition.Kind = BookPages.CssItem.Professional Or BookPages.Edition.Kind = BookPages.CssItem.Ultimate Then
            Select Case n_NameLocal

                Case "标题1", "標題1", "Heading1".ToUpper, "Überschrift1".ToUpper, "Título1".ToUpper, "附录标题1", "附錄標題1", "Appendix1".ToUpper, "Anhang1".ToUpper, "Apéndice1".ToUpper
                    t1 = "<h1>"
                    t2 = "</h1>"
                Case "标题2", "标题2,文标题", "標題2", "Heading2".ToUpper, "Überschrift2".ToUpper, "Título2".ToUpper, "附录标题2", "附錄標題2", "Appendix2".ToUpper, "Anhang2".ToUpper, "Apéndice2".ToUpper
                    t1 = "<h2>"
                    t2 = "</h2>"
                    ' m1 is a Regex replacement template: ${txt} inserts the named group, so each
                    ' match is wrapped in an overline span.
                    m1 = "<span class = ""overline"">${txt}</span>"
                    ' Wraps each 【…】 segment, together with any <br /> tags directly after it, in
                    ' the span.
                    t0 = Regex.Replace(t0, "(?<txt>【[^【]*】(\<br \/\>)*)", m1)
                    ' Wraps any run of characters other than '>' that ends at a <br /> tag, and
                    ' drops the tag itself. Example: "Part One<br />The Start" becomes <span class
                    ' = "overline">Part One</span>The Start.
                    t0 = Regex.Replace(t0, "(?<txt>[^>]*)\<br \/\>", m1)
                    ' Receives the raw Range.Text, not the t0 rewritten just above.
                    BookPages.MarkInitialSection("h2", p1.Range.Text)

                ' Image styles match here only to do nothing. In Basic and Standard they reach the
                ' end with empty markup and become plain paragraphs, while in higher editions the
                ' div markup set earlier stands.
                Case "图片", "图片_作者", "图片_左浮", "图片_右浮", "圖片", "圖片_作者", "圖片_左浮", "圖片_右浮", "image".ToUpper, "image_left".ToUpper, "image_right".ToUpper, "Bild".ToUpper, "Bild_Autor".ToUpper, "Bild_Linke".ToUpper, "Bild_Rechts".ToUpper, "Imagen".ToUpper, "Imagen_Autor".ToUpper, "Imagen_Izquierda".ToUpper, "Imagen_Derecho".ToUpper
                Case Else
            End Select
        End If
        ' Default path for styles no block matched. A non-empty BuildInitialLetter result replaces
        ' the indent and supplies the first letter, so the content is trimmed and loses its first
        ' character. Example: t0 "  Once" becomes "nce".
        If t1 = "" And t2 = "" Then
            t4 = BookPages.BuildInitialLetter(p1.Range.Text)
            If t4 <> "" Then
                t0 = Mid(t0.Trim, 2)
            End If
            t5 = ""
            ' class = "first" is added only when the row's IndentStyle is DropCap and an initial
            ' letter was actually built.
            If BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("IndentStyle") = BookPages.IndentStyle.DropCap Then
                t5 = IIf(t4 = "", "", " class = ""first""")
            End If
            t1 = "<p" & t5 & ">" & IIf(t4 <> "", t4, BookPages.BuildIndent(p1.Range.Text))
            t2 = "</p>"
        End If

        ' For DropCap and None indent styles, leading whitespace is stripped from the content of
        ' every style, not only the default path.
        If BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("IndentStyle") = BookPages.IndentStyle.DropCap Or BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("IndentStyle") = BookPages.IndentStyle.None Then t0 = t0.TrimStart
        Return t1 & t0 & t2
    End Function

End Module
End Namespace
