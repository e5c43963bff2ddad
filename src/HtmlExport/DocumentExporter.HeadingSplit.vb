' Splits the open Word document into one temporary document per section and records each section
' as a NavPoint in BookPages.ChapterItems. A section runs from one outline level 1 or 2 heading to
' the paragraph before the next such heading, or to the last paragraph. Each section gets its Href
' and Label from a fixed front-matter title, from a heading style, or from counters that number
' chapters and appendices. Its text is copied through the clipboard into a new document, saved
' under TempDirectory with the Href as file name, and then closed. Both functions need
' BookPages.WordDocument, WordApp, TempDirectory and ChapterPrefix set beforehand, and they write
' CurrentItem, BookInfo.Publisher and the flag fields as they go.
Imports EpubExport
Imports Ebook.Navigation
Imports Interop
Imports Paragraphs
Imports RangeInterop
Imports VB = Microsoft.VisualBasic

Namespace HtmlExport
Partial Module DocumentExporter
#Region "《源文档处理1》模块"
    '将内容简介、作者简介、版权、编辑致语的内容写入template对象
    Public Function SplitToDocuments() As Object
        ' With this, a failing interop call does not stop the scan, and execution continues with
        ' the next statement.
        On Error Resume Next
        ' Once set, blnook is never cleared. After the first heading, every later pass re-tests
        ' the section condition, and only the startsection2 >= ChapterStartSeqIndex check keeps
        ' the same section from being emitted twice.
        Dim blnook As Boolean
        Dim iDefaultTarget1 As Integer = 0
        Dim iDefaultTarget2 As Integer
        Dim iChapterId As Integer
        '1级标题索引任务
        Dim idefaultTarget As Integer
        '2级标题索引任务：优先级低于 1级目录
        Dim iSubTarget As Integer
        '标题编号累加文件
        Dim iChapterNumber As Integer = 1
        Dim strTitle As String
        Dim strTipData As String
        Dim strTilte1 As String
        Dim get_Par_TarArr As NavPoint
        '扫描文档，分拣章节信息
        Dim _Max As Integer = BookPages.WordDocument.Paragraphs.Count
        Dim ChapterStartSeqIndex As Integer = 1
        Dim index As Integer = 1
        Dim startsection2 As Integer
        ' Word paragraph indexes are 1-based, so index runs from 1 to _Max inclusive.
        While index <= _Max
            Dim p As IParagraph = BookPages.WordDocument.Paragraphs(index)
            If (p.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1 Or p.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2) Then
                ' The section ends just before the heading, and the heading opens the next
                ' section. Example: with headings at 1 and 5, index 1 gives startsection2 = 0 < 1,
                ' so nothing is emitted; index 5 emits paragraphs 1–4 and moves the start to 5.
                startsection2 = index - 1
                blnook = True
            Else
                ' The last paragraph closes the final section and is included in it. If the last
                ' paragraph is itself a level 1 or 2 heading, the first branch applies instead and
                ' ends the section at the paragraph before it.
                If index = BookPages.WordDocument.Paragraphs.Count Then
                    startsection2 = index
                    blnook = True
                End If
            End If
            '添加章节处理部分
            If blnook And startsection2 >= ChapterStartSeqIndex Then
                BookPages.CurrentItem = New NavPoint()
                BookPages.CurrentItem.Order = iChapterNumber
                ' Trim removes only spaces, so Left then drops the trailing paragraph mark, e.g.
                ' "目录" plus its mark becomes "目录".
                strTitle = VB.Trim(BookPages.WordDocument.Paragraphs(ChapterStartSeqIndex).Range.Text)
                strTitle = VB.Left(strTitle, Len(strTitle) - 1)
                BookPages.CurrentItem.Identifier = strTitle
                ' Known front-matter titles map to fixed file names, and "目录" also sets
                ' HideContentsEntry.
                Select Case BookPages.CurrentItem.Identifier
                    Case "内容简介"
                        BookPages.CurrentItem.Label = "briefcontent.html" : BookPages.CurrentItem.Href = "briefcontent"
                    Case "作者简介"
                        BookPages.CurrentItem.Label = "briefauthor.html" : BookPages.CurrentItem.Href = "briefauthor"
                    Case "目录"
                        BookPages.CurrentItem.Label = "contents.html" : BookPages.CurrentItem.Href = "contents" : BookPages.HideContentsEntry = True
                    Case "关于本书"
                        BookPages.CurrentItem.Label = "about.html" : BookPages.CurrentItem.Href = "about"
                    Case "如何唯美地阅读本书"
                        BookPages.CurrentItem.Label = "howtoread.html" : BookPages.CurrentItem.Href = "howtoread"
                    Case "编书者说"
                        BookPages.CurrentItem.Label = "notes.html" : BookPages.CurrentItem.Href = "notes"
                    Case "老牛读书　快乐生活", "版权信息"
                        BookPages.CurrentItem.Label = "copyright.html" : BookPages.CurrentItem.Href = "copyright"
                    Case Else
                        ' Headings in the preface style are numbered preface1, preface2 and so on,
                        ' in document order.
                        If BookPages.WordDocument.Paragraphs(ChapterStartSeqIndex).Style = "前言标题" Then
                            iDefaultTarget1 += 1
                            BookPages.CurrentItem.Href = "preface" & iDefaultTarget1 & ""
                            BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                        Else
                            ' An appendix level 1 heading starts a new appendix number and resets
                            ' its sub-number. For the style sequence 1, 2, 1 this gives
                            ' appendix1_0, appendix1_1, appendix2_0.
                            If BookPages.WordDocument.Paragraphs(ChapterStartSeqIndex).Style = "附录标题1" Then
                                iChapterId += 1
                                iDefaultTarget2 = 0
                                strTilte1 = iChapterId & "_" & iDefaultTarget2
                                BookPages.CurrentItem.Href = "appendix" & (strTilte1)
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            Else
                                If BookPages.WordDocument.Paragraphs(ChapterStartSeqIndex).Style = "附录标题2" Then
                                    iDefaultTarget2 += 1
                                    strTilte1 = iChapterId & "_" & iDefaultTarget2
                                    BookPages.CurrentItem.Href = "appendix" & (strTilte1)
                                    BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                                Else
                                    ' Chapter numbering works like the appendix numbering but uses
                                    ' its own counters. The levels L1, L2, L2, L1 give prefix1_0,
                                    ' prefix1_1, prefix1_2, prefix2_0. A leading body-text section
                                    ' changes neither counter, so it becomes prefix0_0.
                                    Select Case BookPages.WordDocument.Paragraphs(ChapterStartSeqIndex).OutlineLevel
                                        Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1
                                            idefaultTarget += 1
                                            iSubTarget = 0
                                        Case Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2
                                            iSubTarget += 1
                                    End Select
                                    strTilte1 = idefaultTarget & "_" & iSubTarget
                                    BookPages.CurrentItem.Href = BookPages.ChapterPrefix & (strTilte1)
                                    BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                                End If
                            End If
                        End If
                End Select
                ' The range spans from the start of the section's first paragraph to the end of
                ' its last paragraph.
                Dim workrange1 As IRange = BookPages.WordDocument.Range(BookPages.WordDocument.Paragraphs(ChapterStartSeqIndex).Range.Start, BookPages.WordDocument.Paragraphs(startsection2).Range.End)
                ' Copy and paste carries the formatting into the new document, and it replaces
                ' whatever the clipboard held.
                workrange1.Copy()
                Dim tlp As WordDocument = BookPages.WordApp.Documents.Add()
                tlp.Content.Paste()
                If BookPages.CurrentItem.Identifier = "内容简介" Then
                    ' The "内容简介" text always overwrites Publisher.
                    BookPages.BookInfo.Publisher = tlp.Range.Text
                End If
                ' "编书者说" fills Publisher only while it is still empty, so the result depends on
                ' which of the two sections comes first.
                If BookPages.BookInfo.Publisher = "" And BookPages.CurrentItem.Identifier = "编书者说" Then
                    BookPages.BookInfo.Publisher = tlp.Range.Text
                End If
                tlp.SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".doc")
                tlp.Close()
                tlp = Nothing
                ' Order holds iChapterNumber, which starts at 1 and only grows.
                If BookPages.CurrentItem.Order <> Nothing Then
                    BookPages.ChapterItems.Add(BookPages.CurrentItem, iChapterNumber)
                End If
                '章节编码累加，开始点累加
                iChapterNumber += 1
                ' The next section starts right after the paragraph that ended this one.
                ChapterStartSeqIndex = startsection2 + 1
            End If
            index += 1
        End While
        ' Builds a summary of every collected item (order, label, href, identifier) and shows it
        ' in a message box.
        strTipData = ""
        For Each get_Par_TarArr In BookPages.ChapterItems
            strTipData = strTipData & get_Par_TarArr.Order & get_Par_TarArr.Label & get_Par_TarArr.Href & vbCrLf & get_Par_TarArr.Identifier & vbCrLf
        Next
        MsgBox(strTipData)
    End Function
    ''' <summary>
    ''' Does the same split as SplitToDocuments but also drives ProgressForm and skips empty
    ''' paragraphs. It returns iCurrentIndex - 1, the number of sections cut, both on success and
    ''' after an error.
    ''' </summary>
    Public Function SplitWithProgress() As Object
        Dim blnOk As Boolean
        Dim iDefaultTarget1 As Integer
        Dim iDefaultTarget2 As Integer
        Dim iTarget0 As Integer
        Dim Target_Default As Integer
        My.Forms.ProgressForm.lblCut.BackColor = Color.Green
        My.Forms.ProgressForm.pgbSub.Minimum = 0
        ' The maximum is the full paragraph count, but PerformStep runs only for non-empty
        ' paragraphs and the last one, so the bar can stop short of full.
        My.Forms.ProgressForm.pgbSub.Maximum = BookPages.WordDocument.Paragraphs.Count
        My.Forms.ProgressForm.pgbSub.Step = 1
        '1级标题索引任务
        Dim iChapterid As Integer = 0
        '2级标题索引任务：优先级低于 1级目录
        Dim iChapterNumber As Integer = 0
        Dim strTarget2 As String
        '初始化参数设置：存放内容的启始点
        Dim iStartPonit As Integer = 1
        '初始化参数设置：已收集的元素个数
        Dim iCurrentIndex As Integer = 1
        Dim Sindex As Integer
        Dim index As Integer
        Dim start1 As String
        Try
            '划分章节，将信息聚合起来
            '1.取章节标签
            '2.取章节的标题
            '3.增加到章节集合中
            For Each p As IParagraph In BookPages.WordDocument.Paragraphs
                ' Sindex is the 1-based position of p in the collection, which lets
                ' Paragraphs(index) address the same paragraphs.
                Sindex = Sindex + 1
                ' Paragraphs of one character or less, i.e. only a paragraph mark, are skipped
                ' unless they are the last paragraph. Apart from the last paragraph, they never
                ' start or end a section and do not advance the progress bar. Sindex
                ' still counts them, so it stays aligned with Paragraphs(index).
                If VB.Len(p.Range.Text) > 1 Or Sindex = BookPages.WordDocument.Paragraphs.Count Then
                    My.Forms.ProgressForm.pgbSub.PerformStep()
                    My.Forms.ProgressForm.lblInfo.Text = "正在分割章节文档：第" & iCurrentIndex & "个文档……"
                    If p.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1 Or p.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2 Then
                        ' Range.Text includes the paragraph mark, so a heading that passed the
                        ' length test is never empty here.
                        If p.Range.Text <> "" Then
                            index = Sindex - 1
                            blnOk = True
                        End If
                    ElseIf Sindex = BookPages.WordDocument.Paragraphs.Count Then
                        index = Sindex
                        blnOk = True
                    End If
                    ' As in SplitToDocuments, blnOk stays True once set, and index >= iStartPonit
                    ' is what stops a section from being emitted again.
                    If blnOk And index >= iStartPonit Then
                        start1 = BookPages.WordDocument.Paragraphs(iStartPonit).Range.Text
                        start1 = VB.Left(start1, Len(start1) - 1)
                        '2.2分两种情况来进行收集
                        If start1 = "封面" Then
                            BookPages.DefaultSelectionFlag += 4
                        Else
                            BookPages.CurrentItem = New NavPoint()
                            BookPages.CurrentItem.Order = iCurrentIndex
                            ' The identifier comes from ExtractPlainText on the heading paragraph
                            ' rather than from the raw range text used for the cover check.
                            BookPages.CurrentItem.Identifier = ExtractPlainText(BookPages.WordDocument.Paragraphs(iStartPonit), BookPages.WordDocument)
                            If BookPages.CurrentItem.Identifier = "本书简介" Or BookPages.CurrentItem.Identifier = "简介" Then
                                BookPages.CurrentItem.Label = "brief.html"
                                BookPages.CurrentItem.Href = "brief"
                            ElseIf BookPages.CurrentItem.Identifier = "内容简介" Then
                                BookPages.CurrentItem.Label = "briefcontent.html" : BookPages.CurrentItem.Href = "briefcontent"
                            ElseIf BookPages.CurrentItem.Identifier = "作者简介" Then
                                BookPages.CurrentItem.Label = "briefauthor.html" : BookPages.CurrentItem.Href = "briefauthor"
                            ElseIf BookPages.CurrentItem.Identifier = "目录" Then
                                BookPages.CurrentItem.Label = "contents.html" : BookPages.CurrentItem.Href = "contents" : BookPages.HideContentsEntry = True
                            ElseIf BookPages.CurrentItem.Identifier = "关于本书" Then
                                BookPages.CurrentItem.Label = "about.html" : BookPages.CurrentItem.Href = "about"
                            ElseIf BookPages.CurrentItem.Identifier = "如何唯美地阅读本书" Then
                                BookPages.CurrentItem.Label = "howtoread.html" : BookPages.CurrentItem.Href = "howtoread"
                            ElseIf BookPages.CurrentItem.Identifier = "编书者说" Or BookPages.CurrentItem.Identifier = "制作说明" Then
                                BookPages.CurrentItem.Label = "notes.html" : BookPages.CurrentItem.Href = "notes"
                            ElseIf BookPages.CurrentItem.Identifier = "老牛读书　快乐生活" Or BookPages.CurrentItem.Identifier = "版权信息" Or BookPages.CurrentItem.Identifier = "版权" Then
                                BookPages.CurrentItem.Label = "copyright.html" : BookPages.CurrentItem.Href = "copyright" : BookPages.HasCopyrightPage = True
                            ElseIf BookPages.WordDocument.Paragraphs(iStartPonit).Style.NameLocal = "前言标题" Then
                                iDefaultTarget1 += 1
                                BookPages.CurrentItem.Href = "preface" & iDefaultTarget1 & ""
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            ElseIf BookPages.WordDocument.Paragraphs(iStartPonit).Style.NameLocal = "后记标题" Then
                                iDefaultTarget2 += 1
                                BookPages.CurrentItem.Href = "postscript" & iDefaultTarget2
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            ElseIf BookPages.WordDocument.Paragraphs(iStartPonit).Style.NameLocal = "附录标题1" Then
                                iTarget0 += 1
                                Target_Default = 0
                                '要用附录本身的ID来处理
                                start1 = iTarget0 & "_" & Target_Default
                                BookPages.CurrentItem.Href = "appendix" & start1
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            ElseIf BookPages.WordDocument.Paragraphs(iStartPonit).Style.NameLocal = "附录标题2" Then
                                Target_Default += 1
                                start1 = iTarget0 & "_" & Target_Default
                                BookPages.CurrentItem.Href = "appendix" & start1
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            ElseIf BookPages.WordDocument.Paragraphs(iStartPonit).OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1 Then
                                iChapterid += 1
                                iChapterNumber = 0
                                strTarget2 = iChapterid & "_" & iChapterNumber
                                BookPages.CurrentItem.Href = BookPages.ChapterPrefix & strTarget2
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            ElseIf BookPages.WordDocument.Paragraphs(iStartPonit).OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2 Then
                                iChapterNumber += 1
                                strTarget2 = iChapterid & "_" & iChapterNumber
                                BookPages.CurrentItem.Href = BookPages.ChapterPrefix & strTarget2
                                BookPages.CurrentItem.Label = BookPages.CurrentItem.Href & ".html"
                            End If
                            Dim workrange1 As IRange = BookPages.WordDocument.Range(BookPages.WordDocument.Paragraphs(iStartPonit).Range.Start, BookPages.WordDocument.Paragraphs(index).Range.End)
                            workrange1.Copy()
                            Dim target_temp As WordDocument = BookPages.WordApp.Documents.Add
                            ' Finally closes the temporary document even when the paste or save
                            ' throws, and the exception still reaches the outer Catch.
                            Try
                            target_temp.Content.Paste()
                            '内容简介的处理
                            If BookPages.CurrentItem.Identifier = "内容简介" Or BookPages.CurrentItem.Identifier = "本书简介" Or BookPages.CurrentItem.Identifier = "简介" Then
                                BookPages.BookInfo.Publisher = target_temp.Range.Text
                            End If
                            If BookPages.BookInfo.Publisher = "" And BookPages.CurrentItem.Identifier = "编书者说" Then
                                BookPages.BookInfo.Publisher = target_temp.Range.Text
                            End If
                            If BookPages.CurrentItem.Href = "copyright" Then
                                target_temp.SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".txt", Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatText)
                            Else
                                target_temp.SaveAs(BookPages.TempDirectory & "\" & BookPages.CurrentItem.Href & ".doc")
                            End If
                            Finally
                                target_temp.Close()
                                target_temp = Nothing
                            End Try
                            ' Clearing CurrentItem after it is added means that, during an error,
                            ' CurrentItem refers only to a section still being processed.
                            If BookPages.CurrentItem.Order <> Nothing Then
                                BookPages.ChapterItems.Add(BookPages.CurrentItem, iCurrentIndex)
                                BookPages.CurrentItem = Nothing
                            End If
                        End If
                        iCurrentIndex += 1
                        ' The next section begins after this one's last paragraph. Skipped empty
                        ' paragraphs before the next heading fall inside the current section,
                        ' because index is Sindex - 1.
                        iStartPonit = index + 1
                    End If
                End If
            Next
            SplitWithProgress = iCurrentIndex - 1
        Catch x As Exception
            Dim detailReason As String = ""
            If BookPages.CurrentItem IsNot Nothing AndAlso BookPages.CurrentItem.Href = "" Then
                detailReason = "出错原因：源文档误将空行设置为标题 1、标题 2、标题 3等标题样式，致使EpubSTAR无法收集标题信息。请退出程序编辑源文档，删除设置为标题样式的空行，再用EpubSTAR制作epub。"
            End If
            MsgBox(BookPages.TempDirectory & "\" & If(BookPages.CurrentItem Is Nothing, "", BookPages.CurrentItem.Href) & ".doc" & vbCrLf & detailReason & vbCrLf & x.Message)
            ' Returns the count of sections finished before the failing one.
            SplitWithProgress = iCurrentIndex - 1
        End Try
    End Function
#End Region
End Module
End Namespace
