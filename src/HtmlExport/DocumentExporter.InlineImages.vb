' Turns the pictures and footnotes of a Word document into EPUB-ready HTML text written back into
' the document, and reworks exported HTML around images. ConvertImagesToInline and the two Prepare
' methods first make floating pictures inline. ConvertImagesToInline then replaces pictures with
' img tags named imageNNN.jpg from the shared BookPages.DefaultSelectionFlag counter, and
' RenameImageReferences later swaps those names for BookPages.ImageFileNames entries in match
' order. ApplyImageNoteStyle regroups image divs and their imagenote paragraphs by the configured
' note style. ConvertFootnotesToEpub and BuildAnnotationPage each write an annotation page, then
' replace footnote marks with links numbered the same way, capped by BookPages.Edition.Level
' through ProcessedCount.
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports EpubExport
Imports EpubConverter
Imports Localization

Namespace HtmlExport
Partial Module DocumentExporter

    ''' <summary>
    ''' Replaces inline pictures with HTML text chosen by paragraph outline level and style.
    ''' BookPages.DefaultSelectionFlag numbers them and is raised here but not reset, so numbering
    ''' continues from its value on entry. The Common level returns at once.
    ''' </summary>
    Public Sub ConvertImagesToInline()
        Try
            If BookPages.Edition.Level = BookPages.CssItem.Common Then Exit Sub
            Dim IShap As Documents.InlineShapes.IInlineShape
            Dim sClass As String = ""
            Dim sLx As String = ""
            Dim ImageNote As String = ""
            ' Floating pictures are made inline first so the InlineShapes loop below numbers and
            ' replaces them too. Both loops walk a copy, since each change removes the shape from
            ' the collection it came from.
            For Each r As Documents.Shapes.IShape In BookPages.ActiveDocument.Shapes.Cast(Of Documents.Shapes.IShape)().Where(Function(s) s.Type = Microsoft.Office.Core.MsoShapeType.msoPicture).ToList()
                r.ConvertToInlineShape()
            Next
            For Each IShap In BookPages.ActiveDocument.InlineShapes.Cast(Of Documents.InlineShapes.IInlineShape)().ToList()
                If IShap.Type = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapePicture Then
                    ' The counter is raised before the limit check, so starting from zero Pocket
                    ' replaces 20 pictures and Rising 200; the 21st or 201st ends the loop, and
                    ' Convenient and Touching have no limit.
                    BookPages.DefaultSelectionFlag = BookPages.DefaultSelectionFlag + 1
                    Select Case BookPages.Edition.Level
                        Case BookPages.CssItem.Common
                            Exit For
                        Case BookPages.CssItem.Pocket
                            If BookPages.DefaultSelectionFlag > 20 Then Exit For
                        Case BookPages.CssItem.Rising
                            If BookPages.DefaultSelectionFlag > 200 Then Exit For
                        Case BookPages.CssItem.Convenient
                        Case BookPages.CssItem.Touching
                    End Select
                    With IShap
                        ' Sizes are whole percentages of the page: a 300-point picture on a
                        ' 600-point-wide page gives 50.
                        Dim PicWidth As Integer = CInt(.Width / BookPages.ActiveDocument.PageSetup.PageWidth * 100)
                        Dim PicHeight As Integer = CInt(.Height / BookPages.ActiveDocument.PageSetup.PageHeight * 100)

                        ' A picture in a heading or other outlined paragraph becomes a title image
                        ' in a cr span with a fixed width of 318.
                        If .Range.ParagraphFormat.OutlineLevel <> Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                            ' The file name comes from the counter padded to three digits, so 7
                            ' gives image007.jpg under ImagesRelativePath.
                            sClass = "<span class = ""cr""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" width=""318"" alt = ""题图"" /></span>"
                        Else
                            ' Each style is recognized under its simplified Chinese, traditional
                            ' Chinese and English name.
                            If .Range.Style.NameLocal = "图片" Or .Range.Style.NameLocal = "圖片" Or .Range.Style.NameLocal = "image" Then
                                sClass = "<p class = ""image""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""正文图"" /></p>"
                            ElseIf .Range.Style.NameLocal = "图片_作者" Or .Range.Style.NameLocal = "圖片_作者" Or .Range.Style.NameLocal = "image_author" Then
                                sClass = "<p class = ""image_author""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""作者图"" /></p>"
                            ElseIf .Range.Style.NameLocal = "图片_左浮" Or .Range.Style.NameLocal = "圖片_左浮" Or .Range.Style.NameLocal = "image_left" Then
                                ' Left and right floats are kept only at Rising level or above;
                                ' lower levels fall back to the plain image paragraph.
                                If BookPages.Edition.Level >= BookPages.CssItem.Rising Then
                                    sClass = "<p class = ""image_left""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""左浮图"" /></p>"
                                Else
                                    sClass = "<p class = ""image""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""正文图"" /></p>"
                                End If
                            ElseIf .Range.Style.NameLocal = "图片_右浮" Or .Range.Style.NameLocal = "圖片_右浮" Or .Range.Style.NameLocal = "image_right" Then
                                If BookPages.Edition.Level >= BookPages.CssItem.Rising Then
                                    sClass = "<p class = ""image_right""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""右浮图"" /></p>"
                                Else
                                    sClass = "<p class = ""image""><img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""正文图"" /></p>"
                                End If
                            ' This branch sits under body text only, so any other style ends here
                            ' as a bare inline img.
                            ElseIf .Range.ParagraphFormat.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                                sClass = "<img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/image" & Format(BookPages.DefaultSelectionFlag, "000") & ".jpg"" alt = ""行内图"" />"
                            End If
                        End If
                        ' Overwriting the range text removes the picture and leaves the tag as
                        ' plain text in its place.
                        .Range.Text = sClass
                    End With
                End If
            Next
        Catch ex As Exception
            ' Any failure shows a message, releases Word and closes the progress form, then
            ' passes the exception on, so the caller stops instead of using the released objects.
            MsgBox(UiLocalizer.Resources.GetString("PromptPicErrer", UiLocalizer.UiCulture))
            ReleaseWordObjects()
            ProgressForm.Close()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Floating pictures in doc become inline with no wrapping, then inline shapes in body-text
    ''' paragraphs are centered with their aspect ratio locked. On Error Resume Next lets the loops
    ''' go on past a failing shape.
    ''' </summary>
    Public Sub PrepareInlineImages(ByVal doc As Interop.WordDocument)
        On Error Resume Next
        For Each r As Documents.Shapes.IShape In doc.Shapes
            If r.Type = Microsoft.Office.Core.MsoShapeType.msoPicture Then
                On Error Resume Next
                r.ConvertToInlineShape()
                r.WrapFormat.Type = Microsoft.Office.Interop.Word.WdWrapType.wdWrapNone
            End If
        Next
        Dim ishap As Documents.InlineShapes.IInlineShape
        For Each ishap In doc.InlineShapes
            With ishap
                If .Range.ParagraphFormat.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                    .Range.ParagraphFormat.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphCenter
                    .LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoTrue
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Does the same preparation on BookPages.WordApp.ActiveDocument, but the error handler is
    ''' turned on only when the first picture is reached, so an error before then propagates.
    ''' </summary>
    Public Sub PrepareActiveDocumentImages()
        For Each r As Documents.Shapes.IShape In BookPages.WordApp.ActiveDocument.Shapes
            If r.Type = Microsoft.Office.Core.MsoShapeType.msoPicture Then
                On Error Resume Next
                r.ConvertToInlineShape()
                r.WrapFormat.Type = Microsoft.Office.Interop.Word.WdWrapType.wdWrapNone
            End If
        Next
        Dim ishap As Documents.InlineShapes.IInlineShape
        For Each ishap In BookPages.WordApp.ActiveDocument.InlineShapes
            With ishap
                If .Range.ParagraphFormat.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                    .Range.ParagraphFormat.Alignment = Microsoft.Office.Interop.Word.WdParagraphAlignment.wdAlignParagraphCenter
                    .LockAspectRatio = Microsoft.Office.Core.MsoTriState.msoTrue
                End If
            End With
        Next
    End Sub
    ''' <summary>
    ''' Rewrites the image markup in sHtml according to the image note style and the page
    ''' progression and returns the result.
    ''' </summary>
    Public Function ApplyImageNoteStyle(ByVal sHtml As String) As String
        Dim sp As String = Space(2)
        ' The current book row's ImageNoteStyle wins; an empty cell falls back to the
        ' ImageNoteStyle value in the Options section of the config.
        BookPages.ImageNoteStyle = IIf(BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle") = "", BookPages.ReadConfigValue("Options", "ImageNoteStyle", Nothing), BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("ImageNoteStyle"))

        If BookPages.ImageNoteStyle = BookPages.DisplayStyle.Float Then
            ' Captures an image div's opening tag, its img, its closing tag and the imagenote
            ' paragraphs right after it, and rewrites them with the notes inside: div, img, /div,
            ' p imagenote becomes div, img, p imagenote, /div.
            Dim sPattern As String = "(?<divstart><div class\s*=\s*""[image|Divimage][^>]*\>)[\r\n]*(?<image>\<img.*/\>)[\r\n]*(?<divend>\<\/div\>)[\r\n]*(?<notes>(?<note>\<p class\s*=\s*""imagenote.*[\r\n]*)*)"
            Dim sReplace As String = "${divstart}" & vbCrLf _
                                & "${image}" & vbCrLf _
                                & "${notes}" & vbCrLf _
                                & "${divend}" & vbCrLf
            sHtml = Regex.Replace(sHtml, sPattern, sReplace)
        ElseIf BookPages.ImageNoteStyle = BookPages.DisplayStyle.NoFloat Then
            Dim sPattern As String = ""
            Dim sReplace As String = ""

            Dim spStart As String = "<div class = ""DivImageFloatNo"">" & vbCrLf
            Dim spEnd As String = "</div>" & vbCrLf

            ' An image div and its trailing notes are wrapped in a DivImageFloatNo div only when
            ' another image div follows. That next opening tag is consumed by the match, so
            ' ${divnext} writes it back after the wrapper.
            sPattern = "(?<divimage><div class\s*=\s*""[image|DivImage][^>]*\>[\r\n]*\<img.*/\>[\r\n]*\<\/div\>)[\r\n]*(?<notes>(?<note>\<p class\s*=\s*""imagenote.*[\r\n]*)*)[\r\n]*(?<divnext><div class\s*=\s*""[image|DivImage][^>]*\>)"
            sReplace = spStart & sp & "${divimage}" & vbCrLf _
                                & sp & "${notes}" & vbCrLf _
                                & spEnd & "${divnext}"
            If Regex.IsMatch(sHtml, sPattern) Then
                sHtml = Regex.Replace(sHtml, sPattern, sReplace)
            End If
        End If
        '处理标注图片
        BookPages.WriteTextFile("1.txt", BookPages.TempDirectory, sHtml)

        ' For DoubleDefault progression notes move inside the image div as in the Float case, but
        ' the class part excludes underscores, so a div such as image_left is left as it is. 2.txt
        ' is written only when this pass changes something.
        If BookPages.PageProgression = BookPages.WritingDirection.DoubleDefault Then
            Dim sPattern As String = ""
            Dim sReplace As String = ""

            sPattern = "(?<divstart><div class\s*=\s*""[image|Divimage][^>^_]*\>)[\r\n]*(?<image>\<img.*/\>)[\r\n]*(?<divend>\<\/div\>)[\r\n]*(?<notes>(?<note>\<p class\s*=\s*""imagenote.*[\r\n]*)*)"
            sReplace = "${divstart}" & vbCrLf _
                                & "${image}" & vbCrLf _
                                & "${notes}" & vbCrLf _
                                & "${divend}" & vbCrLf
            If Regex.IsMatch(sHtml, sPattern) Then
                sHtml = Regex.Replace(sHtml, sPattern, sReplace)
                BookPages.WriteTextFile("2.txt", BookPages.TempDirectory, sHtml)
            End If
        End If
        Return sHtml
    End Function
    ''' <summary>
    ''' Renames image references in order: the nth matching img tag gets BookPages.ImageFileNames(n
    ''' - 1), keeping the tag text before the name and after the extension. a.txt and b.txt hold the
    ''' HTML before and after.
    ''' </summary>
    Public Function RenameImageReferences(ByVal Html As String) As String
        BookPages.WriteTextFile("a.txt", BookPages.TempDirectory, Html)
        Dim ImageIndex As Integer = 1
        Dim Image1 As String = ""
        Dim strImage As String = ""
        Dim PrevImage As String = ""
        Dim Image2 As String = ""
        ' Matches an img whose src begins with ../Images/image, digits and an extension; image1
        ' keeps the tag up to the folder, image2 the rest from the closing quote.
        Dim strMatchImage As String = "(?<image1>\<img[^>]*src\s*=\s*""\.\./Images/)image(?<d>\d*)\.[^""]*(?<image2>[^>]*/\>)"
        Dim MatchImage As Match = Regex.Match(Html, strMatchImage)
        While MatchImage.Success
            Image1 = MatchImage.Groups(2).Value
            ' The match text goes through EscapeRegex and is used as the pattern, so every part of
            ' Html matching it gets the new name at once, not only this occurrence.
            PrevImage = MarkdownFormatter.EscapeRegex(MatchImage.Value)
            ' An empty ImageFileNames throws at the first match, since index 0 does not exist.
            Dim sImageCurrent As String = BookPages.ImageFileNames(ImageIndex - 1)
            Image2 = MatchImage.Groups("image1").Value & sImageCurrent & MatchImage.Groups("image2").Value
            Html = Regex.Replace(Html, PrevImage, Image2)
            ImageIndex = ImageIndex + 1

            ' The index is checked before the next lookup: with five names it reaches 5 after the
            ' fourth replacement and the loop ends.
            If ImageIndex > BookPages.ImageFileNames.Length - 1 Then Exit While
            ' NextMatch searches the string given to the first Regex.Match, so later matches come
            ' from Html as it was before any replacement.
            MatchImage = MatchImage.NextMatch
        End While
        BookPages.WriteTextFile("b.txt", BookPages.TempDirectory, Html)
        Return Html
    End Function

    ''' <summary>
    ''' Gathers each footnote's formatted paragraphs into an aside through
    ''' MarkdownFormatter.BuildFootnoteAside, writes them as one annotation page, then swaps the
    ''' body's reference marks for noteref links. Returns unchanged at Common level or when there
    ''' are no footnotes.
    ''' </summary>
    Public Sub ConvertFootnotesToEpub(ByVal CBH As BackgroundWorker)
        If BookPages.Edition.Level = BookPages.CssItem.Common Then Exit Sub
        If BookPages.WordDocument.Footnotes.Count = 0 Then Exit Sub

        Dim wc As Integer = BookPages.WordDocument.Footnotes.Count
        Dim FootnotesFileName As String = ""
        BookPages.WordApp.ScreenUpdating = False
        BookPages.WordApp.Visible = False
        Dim FC As Integer = 0
        ' FC counts footnotes in order and indexes Footnotes(FC) directly, Word collections being
        ' 1-based; the loop variable itself is not read.
        For Each f As ReferenceItems.IReferenceRange In BookPages.WordDocument.Footnotes
            FC = FC + 1
            BookPages.AddFootnotes = True
            Dim DocStr As String = ""
            For Each nRange As Paragraphs.IParagraph In BookPages.WordDocument.Footnotes(FC).Range.Paragraphs
                DocStr = DocStr & FormatParagraph2(nRange)
            Next

            FootnotesFileName = FootnotesFileName & MarkdownFormatter.BuildFootnoteAside(DocStr, FC, CBH)

            ' Progress reads like the localized footnote prompt followed by 3/12, from FC and the
            ' total taken before the loop.
            BookPages.ReportStepProgress(CBH, False, String.Format(UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) & ": {0}/{1}", FC, wc))
        Next
        ' Every ChrW(2) followed by a space is stripped from the collected markup before the page
        ' is written.
        FootnotesFileName = Regex.Replace(FootnotesFileName, ChrW(2) & " ", "")
        MarkdownFormatter.WriteAnnotationPage(FootnotesFileName, CBH)
        Dim fi As Integer = 1
        ' This second pass swaps each reference mark in the body for a noteref link. The fi
        ' numbering must match FC from the first pass so that ftnref_n and ftn_n link both ways. It
        ' walks a copy, since each swap removes the footnote from the collection.
        For Each fn As ReferenceItems.IReferenceRange In BookPages.WordDocument.Footnotes.Cast(Of ReferenceItems.IReferenceRange)().ToList()
            ' ProcessedCount is not reset here, so the cap counts from its value on entry: Pocket
            ' stops after 20 and Rising after 500, while Convenient and Touching have no cap.
            ProcessedCount = ProcessedCount + 1
            Select Case BookPages.Edition.Level
                Case BookPages.CssItem.Common
                    If ProcessedCount > 0 Then Exit For
                Case BookPages.CssItem.Pocket
                    If ProcessedCount > 20 Then Exit For
                Case BookPages.CssItem.Rising
                    If ProcessedCount > 500 Then Exit For
                Case BookPages.CssItem.Convenient
                Case BookPages.CssItem.Touching
            End Select
            With fn
                ' Replacing the text of the reference range removes the footnote mark and leaves a
                ' link; with fi = 3 it points to #ftn_3 and is itself ftnref_3, matching
                ' annotation entry 3.
                Dim rng As RangeInterop.IRange = BookPages.WordDocument.Range(.Reference.Start, .Reference.End)
                With rng
                    .Text = "<a epub:type=""noteref"" href = ""#ftn_" & fi & """ id = ""ftnref_" & fi & """><sup>[" & fi & "]</sup></a>"
                    .Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdRed
                End With
            End With
            fi = fi + 1
        Next
        BookPages.WordApp.Visible = False
    End Sub
    ''' <summary>
    ''' Builds the annotation page directly: each footnote becomes an aside with a back link to
    ''' #ftnref_n and id ftn_n, all under a heading whose level is BookPages.CutDepth. It is saved
    ''' as annotation.xhtml in OutputFolder3, and then the reference marks are replaced as in
    ''' ConvertFootnotesToEpub.
    ''' </summary>
    Public Sub BuildAnnotationPage(ByVal CBH As BackgroundWorker)
        If BookPages.Edition.Level = BookPages.CssItem.Common Then Exit Sub
        If BookPages.WordDocument.Footnotes.Count = 0 Then Exit Sub
        Dim wc As Integer = BookPages.WordDocument.Footnotes.Count
        Dim FootnotesStr As String = ""
        BookPages.WordApp.ScreenUpdating = False
        BookPages.WordApp.Visible = False
        Dim FC As Integer = 0
        For Each f As ReferenceItems.IReferenceRange In BookPages.WordDocument.Footnotes
            FC = FC + 1
            BookPages.AddFootnotes = True
            Dim strF As ReferenceItems.IReferenceRange = BookPages.WordDocument.Footnotes(FC)
            FootnotesStr = FootnotesStr & "<aside epub:type=""footnote"">" & vbCrLf
            ' HtmlEncode turns characters such as < and & in the raw footnote text into entities,
            ' so a<b becomes a&lt;b and stays text in the XHTML.
            FootnotesStr = FootnotesStr & vbTab & "<p class = ""annotation"">" & BookPages.BuildIndent("") & "<a href = ""#ftnref_" & FC & """ id = ""ftn_" & FC & """>[" & FC & "]</a> " & System.Net.WebUtility.HtmlEncode(strF.Range.Text) & "</p>" & vbCrLf
            FootnotesStr = FootnotesStr & "</aside>" & vbCrLf
            BookPages.ReportStepProgress(CBH, False, String.Format(UiLocalizer.Resources.GetString("PromptMTagFootnote", UiLocalizer.UiCulture) & ": {0}/{1}", FC, wc))
        Next
        ' With CutDepth 2 the localized annotation title is wrapped in h2 above the annotation
        ' div.
        FootnotesStr = "<h" & BookPages.CutDepth.ToString.Trim & ">" & UiLocalizer.Resources.GetString("strAnnotation", UiLocalizer.UiCulture) & "</h" & BookPages.CutDepth.ToString.Trim & ">" & vbCrLf _
            & "<div class = ""annotation"">" & vbCrLf _
            & FootnotesStr _
            & "</div>"
        ' The page is the XHTML header, a head with the localized title and a stylesheet link to
        ' StylesheetFolder/StylesheetName, then the body, closed by GetXhtmlFooter.
        Dim nHtml As String = BookPages.GetXhtmlHeader() & vbCrLf _
                & "<head>" & vbCrLf _
                & "  <title>" & UiLocalizer.Resources.GetString("strAnnotation", UiLocalizer.UiCulture) & "</title>" & vbCrLf _
                & "  <link href=""" & BookPages.StylesheetFolder & "/" & BookPages.StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf _
                & "</head>" & vbCrLf & vbCrLf _
                & "<body>" & vbCrLf
        Dim nHtml2 As String = nHtml & FootnotesStr & BookPages.GetXhtmlFooter()
        BookPages.WriteTextFile("annotation.xhtml", BookPages.OutputFolder3, nHtml2)
        Dim fi As Integer = 1
        For Each fn As ReferenceItems.IReferenceRange In BookPages.WordDocument.Footnotes
            ProcessedCount = ProcessedCount + 1
            Select Case BookPages.Edition.Level
                Case BookPages.CssItem.Common
                    If ProcessedCount > 0 Then Exit For
                Case BookPages.CssItem.Pocket
                    If ProcessedCount > 20 Then Exit For
                Case BookPages.CssItem.Rising
                    If ProcessedCount > 500 Then Exit For
                Case BookPages.CssItem.Convenient
                Case BookPages.CssItem.Touching
            End Select

            With fn
                Dim rng As RangeInterop.IRange = BookPages.WordDocument.Range(.Reference.Start, .Reference.End)
                With rng
                    ' fi counts in the same order as FC above, so link n and entry n point at each
                    ' other.
                    .Text = "<a epub:type=""noteref"" href = ""#ftn_" & fi & """ id = ""ftnref_" & fi & """><sup>[" & fi & "]</sup></a>"
                    .Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdRed
                End With
            End With
            fi = fi + 1
        Next

        BookPages.WordApp.Visible = False
    End Sub
End Module
End Namespace
