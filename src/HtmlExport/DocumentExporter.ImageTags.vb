' Turns the pictures in the Word document held by BookPages into HTML img markup written into the
' document's own text, so that later export steps find image tags where the pictures were.
' Floating shapes are handled first, with markup inserted before their anchor paragraph. Inline
' pictures follow, and the markup replaces each picture's range. The wrapper element comes from
' the wrap side, the outline level or the paragraph style name. ImageWidthClass maps an inline
' picture's size against the page to a CSS class. Both routines pair pictures with ImageFileNames
' in collection order, floating pictures first, and show any exception in a message box.
Imports System.Text
Imports System.Management
Imports System.ComponentModel
Imports System.ComponentModel.DescriptionAttribute
Imports EpubExport
Imports Localization
Imports Documents.Shapes
Imports Documents.InlineShapes

Namespace HtmlExport
Partial Module DocumentExporter

    ''' <summary>
    ''' Reports progress per shape through the worker and pairs each picture with the next entry of
    ''' ImageFileNames by the local counter i, stopping once the names run out.
    ''' </summary>
    Public Sub WrapImagesInHtml(ByVal worker As BackgroundWorker)
        Try
            Dim i, j, f As Integer
            Dim ishape As IInlineShape
            Dim shape As IShape
            Dim style, pic1 As String
            Dim name_o As String
            Dim name_t As String
            ' Plain-text output gets no image markup, and with no file names there is nothing to
            ' pair pictures with.
            If BookPages.Edition.BookForm = BookPages.CssItem.Txt Then Exit Sub
            If BookPages.ImageFileNames.Length = 0 Then Exit Sub
            f = 0
            ' j is only the total shown in the progress text, for example "3/12".
            j = BookPages.ImageFileNames.Count
            style = ""
            pic1 = ""
            name_o = ""
            name_t = ""
            ' i counts only pictures that received markup, so it is both the next file name's
            ' index and the progress numerator.
            i = 0
            For Each shape In BookPages.WordDocument.Shapes
                If i > BookPages.ImageFileNames.Length - 1 Then Exit For
                ' Progress is reported for every shape, including non-pictures, so the same number
                ' can appear more than once.
                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagPic", UiLocalizer.UiCulture) & " {0}/{1}", (i + 1).ToString, j))
                With shape
                    Select Case BookPages.Edition.BookForm
                        Case BookPages.CssItem.Txt
                            If BookPages.DefaultSelectionFlag > 0 Then Exit For
                        Case BookPages.CssItem.Rtf
                            ' Rtf forces wrapBoth before the limit check, so every floating
                            ' picture handled in Rtf falls into the image_left branch below.
                            .WrapFormat.Side = Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapBoth
                            ' DefaultSelectionFlag is not changed inside this loop, so this check
                            ' gives the same result for every shape: the loop either stops at the
                            ' first shape or never stops here.
                            If BookPages.DefaultSelectionFlag > 20 Then Exit For

                        Case BookPages.CssItem.Awe
                            If BookPages.DefaultSelectionFlag > 200 Then Exit For
                        Case BookPages.CssItem.Epub
                        Case BookPages.CssItem.Mobi
                    End Select
                    ' Only pictures consume a file name; other floating shapes are skipped.
                    If (.Type = Microsoft.Office.Core.MsoShapeType.msoPicture) Then
                        Dim txt As String
                        ' The alt text is escaped here, before the literal "Picture of ..." prefix
                        ' is added, and is not escaped again later.
                        txt = BookPages.EscapeHtml(.AlternativeText, True)
                        ' Both, right and largest wrapping map to image_left; left wrapping maps
                        ' to image_right; any other side gets a plain centered image block.
                        Select Case .WrapFormat.Side
                            Case Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapBoth, Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapRight, Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapLargest
                                style = "<div class = ""image_left"">"
                                pic1 = "Picture of left: " & txt
                            Case Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapLeft
                                style = "<div class = ""image_right"">"
                                pic1 = "Picture of right: " & txt
                            Case Else
                                style = "<div class = ""image"">"
                                pic1 = "Picture of body: " & txt
                        End Select
                        ' name_o briefly holds the closing tag and is then rebuilt into the full
                        ' markup around it.
                        name_o = "</div>"
                        name_t = BookPages.ImageFileNames(i)
                        name_o = style & "<img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/" & name_t & _
                            """ alt = """ & pic1 & """ />" & name_o
                        ' The markup plus a paragraph break is inserted as text before the anchor,
                        ' so it becomes its own paragraph; the floating shape itself is left in
                        ' place.
                        .Anchor.InsertBefore(name_o & vbCrLf)
                        i += 1
                    End If
                End With
            Next
            ' The inline pass continues with the file names after those used by floating pictures.
            For Each ishape In BookPages.WordDocument.InlineShapes
                If i > BookPages.ImageFileNames.Length - 1 Then Exit For
                BookPages.ReportStepProgress(worker, False, String.Format(UiLocalizer.Resources.GetString("PromptMTag", UiLocalizer.UiCulture) & ": " & UiLocalizer.Resources.GetString("PromptMTagPic", UiLocalizer.UiCulture) & " {0}/{1}", (i + 1).ToString, j))
                ' Non-picture inline shapes are skipped without using a file name, though progress
                ' was already reported for them.
                If (ishape.Type = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapePicture) Then
                    Select Case BookPages.Edition.BookForm
                        Case BookPages.CssItem.Txt
                            Exit For
                        Case BookPages.CssItem.Rtf
                            If BookPages.DefaultSelectionFlag > 20 Then Exit For
                        Case BookPages.CssItem.Awe
                            If BookPages.DefaultSelectionFlag > 200 Then Exit For
                        Case BookPages.CssItem.Epub
                        Case BookPages.CssItem.Mobi
                    End Select
                    With ishape
                        Dim j1 As String
                        ' The CSS class depends on the picture's share of the page, for example
                        ' height70 for a tall narrow picture, instead of the fixed width100 used
                        ' for floating shapes.
                        j1 = ImageWidthClass(.Width, .Height, BookPages.WordDocument.PageSetup.PageWidth, BookPages.WordDocument.PageSetup.PageHeight)
                        ' Pictures in heading paragraphs get an inline span. This test comes
                        ' first, so picture style names are ignored inside headings.
                        If .Range.ParagraphFormat.OutlineLevel <> Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                            style = "<span class = ""cr"">"
                            pic1 = "Picture of Headings: " & .AlternativeText
                            name_o = "</span>"
                        ' Style names are matched exactly against NameLocal, in simplified
                        ' Chinese, traditional Chinese and English forms.
                        ElseIf .Range.Style.NameLocal = "图片" Or .Range.Style.NameLocal = "圖片" Or .Range.Style.NameLocal = "image" Then
                            style = "<div class = ""image"">"
                            pic1 = "Picture of body: " & .AlternativeText
                            name_o = "</div>"
                        ElseIf .Range.Style.NameLocal = "图片_作者" Or .Range.Style.NameLocal = "圖片_作者" Or .Range.Style.NameLocal = "image_author" Then
                            style = "<div class = ""image_author""" & "" & ">"
                            pic1 = "Picture of Author: " & .AlternativeText
                            name_o = "</div>"
                        ElseIf .Range.Style.NameLocal = "图片_左浮" Or .Range.Style.NameLocal = "圖片_左浮" Or .Range.Style.NameLocal = "image_left" Then
                            ' Float classes are used only when BookForm is at or above Awe in the
                            ' enum's order; lower forms, such as Rtf, fall back to the plain image
                            ' block.
                            If BookPages.Edition.BookForm >= BookPages.CssItem.Awe Then
                                style = "<div class = ""image_left"">"
                                pic1 = "Picture of left: " & .AlternativeText
                                name_o = "</div>"
                            Else
                                style = "<div class = ""image"">"
                                pic1 = "Picture of body: " & .AlternativeText
                                name_o = "</div>"
                            End If
                        ElseIf .Range.Style.NameLocal = "图片_右浮" Or .Range.Style.NameLocal = "圖片_右浮" Or .Range.Style.NameLocal = "image_right" Then
                            If BookPages.Edition.BookForm >= BookPages.CssItem.Awe Then
                                style = "<div class = ""image_right"">"
                                pic1 = "Picture of right: " & .AlternativeText
                                name_o = "</div>"
                            Else
                                style = "<div class = ""image"">"
                                pic1 = "Picture of body: " & .AlternativeText
                                name_o = "</div>"
                            End If
                        ' This test is the negation of the first one, so one branch is always
                        ' taken and no wrapper carries over from the previous picture; body text
                        ' with any other style gets a bare img.
                        ElseIf .Range.ParagraphFormat.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                            style = ""
                            pic1 = "Picture in lines: " & .AlternativeText
                            name_o = ""
                        End If
                        ' Here EscapeHtml covers the prefix together with the alt text, unlike the
                        ' floating pass.
                        name_t = BookPages.ImageFileNames(i)
                        name_o = style & "<img class = """ & j1 & """ src = """ & BookPages.ImagesRelativePath & "/" & name_t & _
                            """ alt = """ & BookPages.EscapeHtml(pic1, True) & """ />" & name_o
                        ' Assigning the range text replaces the picture with the markup as plain
                        ' text.
                        .Range.Text = name_o
                        ' The document is saved to a file named 1 in TempDirectory after each
                        ' inline replacement, so the file on disk holds every change made so far.
                        BookPages.WordDocument.SaveAs(BookPages.TempDirectory & "\1")
                    End With
                    i += 1
                End If
            Next
            ' The flag is only read inside this method and is lowered once at the end.
            BookPages.DefaultSelectionFlag -= 1
        Catch ex As Exception
            ' Errors are not rethrown; the localized prompt, message and full exception text are
            ' shown, and markup already written stays in the document.
            MsgBox(UiLocalizer.Resources.GetString("PromptErrer", UiLocalizer.UiCulture) & vbCrLf & ex.Message & vbCrLf & ex.ToString)
        End Try
    End Sub

#Region "图片处理"

    ''' <summary>
    ''' 图片尺寸
    ''' </summary>
    Public Function ImageWidthClass(ByVal w1 As Integer, ByVal h1 As Integer, ByVal w2 As Integer, ByVal h2 As Integer) As String
        ' ww is the width as a whole percentage of the page width. Because the parameters are
        ' Integer, point sizes arrive already converted to whole numbers.
        Dim ww As Integer = CInt(Format(w1 / w2 * 100, "#0"))
        Dim hh As Integer = CInt(Format(h1 / h2 * 100, "#0"))
        Dim s As String
        ' Values below 10 are raised to 10, so any value under 100 has exactly two digits for the
        ' rounding below.
        If ww < 10 Then ww = 10
        If hh < 10 Then hh = 10

        ' The first and last digits are used to round a two-digit percentage to a multiple of ten.
        Dim ww1 As Integer = CInt(Left(ww.ToString, 1))
        Dim ww2 As Integer = CInt(Right(ww.ToString, 1))
        Dim hh1 As Integer = CInt(Left(hh.ToString, 1))
        Dim hh2 As Integer = CInt(Right(hh.ToString, 1))
        Dim j As Integer = ww - hh
        ' When width and height percentages are equal, the width branch wins.
        Select Case j
            Case Is >= 0
                If ww >= 100 Then
                    s = "width100"
                Else
                    ' The last digit rounds up only above 5: 47 gives width50, 45 gives width40,
                    ' and 96 gives "width" & 10 & "0", which is width100.
                    s = "width" & IIf(ww2 > 5, (ww1 + 1).ToString, ww1) & "0"
                End If
            Case Is < 0
                If hh >= 100 Then
                    ' A picture at least as tall as the page gets width100, not a height class.
                    s = "width100"
                Else
                    ' The height class is built from the height digits. For example, 30% wide
                    ' and 70% tall gives height70.
                    s = "height" & IIf(hh2 > 5, (hh1 + 1).ToString, hh1) & "0"
                End If
        End Select
        Return s
    End Function

    ''' <summary>
    ''' 图片处理
    ''' </summary>
    Public Sub WrapImagesWithoutProgress()

        ' Same markup rules without a progress worker, but the file name index comes from
        ' DefaultSelectionFlag used as a 1-based cursor (name index flag - 1). The flag must be at
        ' least 1 on entry, and the shown code does not check it against the length of
        ' ImageFileNames.
        Try
            Dim shape As IShape
            Dim ishape As IInlineShape
            Dim style, pic1 As String
            Dim name_o As String
            Dim name_t As String

            If BookPages.Edition.BookForm = BookPages.CssItem.Txt Then Exit Sub
            name_o = ""
            name_t = ""
            style = ""
            pic1 = ""
            For Each shape In BookPages.WordDocument.Shapes
                With shape
                    If .Type = Microsoft.Office.Core.MsoShapeType.msoPicture Then
                        ' Only right wrapping maps to image_left here; both and largest wrapping
                        ' fall to the plain image block, unlike WrapImagesInHtml.
                        Select Case .WrapFormat.Side
                            Case Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapRight
                                name_o = "<div class = ""image_left"">"
                                pic1 = "Picture of left: " & .AlternativeText
                            Case Microsoft.Office.Interop.Word.WdWrapSideType.wdWrapLeft
                                name_o = "<div class = ""image_right"">"
                                pic1 = "Picture of right: " & .AlternativeText
                            Case Else
                                name_o = "<div class = ""image"">"
                                pic1 = "Picture of body: " & .AlternativeText
                        End Select
                        name_t = "</div>"
                        ' style is reused to hold the file name taken at the cursor.
                        style = BookPages.ImageFileNames(BookPages.DefaultSelectionFlag - 1)
                        name_o = name_o & "<img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/" & style & """ alt = """ & BookPages.EscapeHtml(pic1, True) & """ />" & name_t
                        .Anchor.InsertBefore(name_o & vbCrLf)
                        ' Each floating picture advances the shared cursor, so floating pictures
                        ' count toward the inline limits below.
                        BookPages.DefaultSelectionFlag += 1
                    End If
                End With
            Next

            For Each ishape In BookPages.WordDocument.InlineShapes
                If (ishape.Type = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapePicture) Then
                    ' The cursor advances here, so the limits cap the total picture count. For
                    ' example, in Rtf starting at 1, pictures at flag values 1 to 20 are handled
                    ' and the loop stops when the flag reaches 21.
                    Select Case BookPages.Edition.BookForm
                        Case BookPages.CssItem.Txt
                            Exit For
                        Case BookPages.CssItem.Rtf
                            If BookPages.DefaultSelectionFlag > 20 Then Exit For
                        Case BookPages.CssItem.Awe
                            If BookPages.DefaultSelectionFlag > 200 Then Exit For
                        Case BookPages.CssItem.Epub
                        Case BookPages.CssItem.Mobi
                    End Select
                    With ishape
                        Dim W, H As Integer
                        W = CInt(.Width / BookPages.WordDocument.PageSetup.PageWidth * 100)
                        H = CInt(.Height / BookPages.WordDocument.PageSetup.PageHeight * 100)
                        If .Range.ParagraphFormat.OutlineLevel <> Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                            name_o = "<span class = ""cr"">"
                            pic1 = "Picture of Headings: " & .AlternativeText
                            name_t = "</span>"
                        ElseIf .Range.Style.NameLocal = "图片" Or .Range.Style.NameLocal = "圖片" Or .Range.Style.NameLocal = "image" Then
                            name_o = "<div class = ""image"">"
                            pic1 = "Picture of body: " & .AlternativeText
                            name_t = "</div>"
                        ElseIf .Range.Style.NameLocal = "图片_作者" Or .Range.Style.NameLocal = "圖片_作者" Or .Range.Style.NameLocal = "image_author" Then
                            name_o = "<div class = ""image_author""" & "" & ">"
                            pic1 = "Picture of Author: " & .AlternativeText
                            name_t = "</div>"
                        ElseIf .Range.Style.NameLocal = "图片_左浮" Or .Range.Style.NameLocal = "圖片_左浮" Or .Range.Style.NameLocal = "image_left" Then
                            If BookPages.Edition.BookForm >= BookPages.CssItem.Awe Then
                                name_o = "<div class = ""image_left"">"
                                pic1 = "Picture of left: " & .AlternativeText
                                name_t = "</div>"
                            Else
                                name_o = "<div class = ""image"">"
                                pic1 = "Picture of body: " & .AlternativeText
                                name_t = "</div>"
                            End If
                        ElseIf .Range.Style.NameLocal = "图片_右浮" Or .Range.Style.NameLocal = "圖片_右浮" Or .Range.Style.NameLocal = "image_right" Then
                            If BookPages.Edition.BookForm >= BookPages.CssItem.Awe Then
                                name_o = "<div class = ""image_right"">"
                                pic1 = "Picture of right: " & .AlternativeText
                                name_t = "</div>"
                            Else
                                name_o = "<div class = ""image"">"
                                pic1 = "Picture of body: " & .AlternativeText
                                name_t = "</div>"
                            End If
                        ' Always reached when no earlier branch matched, because it is the
                        ' negation of the first test.
                        ElseIf .Range.ParagraphFormat.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevelBodyText Then
                            name_o = ""
                            pic1 = "Picture in lines: " & .AlternativeText
                            name_t = ""
                        End If
                        style = BookPages.ImageFileNames(BookPages.DefaultSelectionFlag - 1)
                        ' This routine always uses width100 and does not call ImageWidthClass.
                        name_o = name_o & "<img class = ""width100"" src = """ & BookPages.ImagesRelativePath & "/" & style & """ alt = """ & BookPages.EscapeHtml(pic1, True) & """ />" & name_t
                        ' The inline picture is replaced by its markup text.
                        .Range.Text = name_o
                    End With
                    ' The cursor is advanced outside the With block, once per inline picture.
                    BookPages.DefaultSelectionFlag += 1
                End If
            Next
            ' Starting from s with n pictures processed, the flag ends at s + n - 1, the 1-based
            ' index of the last file name used.
            BookPages.DefaultSelectionFlag -= 1
        Catch ex As Exception
            ' Unlike WrapImagesInHtml, the error text is shown without the localized prompt.
            MsgBox(ex.Message & vbCrLf & ex.ToString)
        End Try

    End Sub

#End Region

End Module
End Namespace
