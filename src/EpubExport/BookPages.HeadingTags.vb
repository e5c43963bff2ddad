' Turns a Word document into HTML-ready text by writing tags and notes straight into the active
' document through Word ranges. ApplyHeadingTag works on one paragraph at a time: it maps the
' paragraph's local style name to an h1–h6 tag or a p tag with a class, and wraps the text in that
' tag. AddFootnoteNotes moves each footnote's text into the body at its reference, inside a red
' marker. Both methods edit ActiveDocument in place and rely on WordApp and ActiveDocument from
' the rest of the module.
Imports RangeInterop
Imports Documents.Word
Imports ReferenceItems
Imports Paragraphs

Namespace EpubExport
Partial Module BookPages

#Region "converting"

    ' Wraps the paragraph in the HTML tag that matches its style name.
    Public Sub ApplyHeadingTag(ByVal para As IParagraph)
        Dim rng As IRange
        ' The style name is matched by exact text, including spaces and full-width characters, so
        ' any style whose local name differs even slightly falls through to the plain p branch at
        ' the end.
        Dim styleName As Object = para.Style.NameLocal

        If styleName = "标题 1" Then
            ' para.Range is read again after the insert, so it already includes the opening tag.
            ' End - 1 drops the paragraph mark, which keeps the closing tag inside the paragraph.
            ' For example, "Title¶" at 0–6 becomes "<h1>Title¶" at 0–10, the range is 0–9, and the
            ' result is "<h1>Title</h1>¶".
            para.Range.InsertBefore("<h1>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h1>")
        ElseIf styleName = "标题 2" OrElse styleName = "标题 2,文标题" OrElse styleName = "TOC 标题" OrElse styleName = "简介标题" OrElse styleName = "说明标题" OrElse styleName = "老牛读书　快乐生活" Then
            para.Range.InsertBefore("<h2>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h2>")
        ElseIf styleName = "标题 3" Then
            para.Range.InsertBefore("<h3>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h3>")
        ElseIf styleName = "标题 4" Then
            para.Range.InsertBefore("<h4>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h4>")
        ElseIf styleName = "标题 5" Then
            para.Range.InsertBefore("<h5>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h5>")
        ElseIf styleName = "标题 6" Then
            para.Range.InsertBefore("<h6>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h6>")
        ElseIf styleName = "标题 7" Then
            ' Styles 7 to 9 collapse to h6 because HTML has only six heading levels.
            para.Range.InsertBefore("<h6>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h6>")
        ElseIf styleName = "标题 8" Then
            para.Range.InsertBefore("<h6>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h6>")
        ElseIf styleName = "标题 9" Then
            para.Range.InsertBefore("<h6>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</h6>")
        ElseIf styleName = "副标题" Then
            ' Non-heading styles become p elements whose class names a CSS rule, and each branch
            ' repeats the same insert-then-close pattern as the heading branches.
            para.Range.InsertBefore("<p class = ""h2sub"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "作者" Then
            para.Range.InsertBefore("<p class = ""author"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "讲话者／作者" Then
            ' This style shares the "author" class with the previous branch, so both render alike.
            para.Range.InsertBefore("<p class = ""author"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "新闻作者" Then
            para.Range.InsertBefore("<p class = ""newsauthor"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "编标题块" Then
            para.Range.InsertBefore("<p class = ""h1note"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "题注" Then
            para.Range.InsertBefore("<p class = ""h2note"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "编者按" Then
            para.Range.InsertBefore("<p class = ""editornote"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "插文" Then
            para.Range.InsertBefore("<p class = ""box"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "插文标题" Then
            para.Range.InsertBefore("<p class = ""boxtitle"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "引用" Then
            para.Range.InsertBefore("<p class = ""quote"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "引用标题" Then
            para.Range.InsertBefore("<p class = ""quotetitle"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "强调" Then
            para.Range.InsertBefore("<p class = ""heavy"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "评论" Then
            para.Range.InsertBefore("<p class = ""review"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "落款" Then
            para.Range.InsertBefore("<p class = ""signature"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "落款日期" Then
            para.Range.InsertBefore("<p class = ""date"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "原载报刊" Then
            para.Range.InsertBefore("<p class = ""from"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "文尾作者说明" Then
            para.Range.InsertBefore("<p class = ""endauthornote"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "文尾" Then
            para.Range.InsertBefore("<p class = ""end"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "注释" Then
            para.Range.InsertBefore("<p class = ""annotation"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "注释标题" Then
            para.Range.InsertBefore("<p class = ""annotationtitle"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "图片" Then
            para.Range.InsertBefore("<p class = ""image"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "图片说明" Then
            para.Range.InsertBefore("<p class = ""imagenote"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "分割线" Then
            para.Range.InsertBefore("<p class = ""divline"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        ElseIf styleName = "前言正文" Then
            para.Range.InsertBefore("<p class = ""preface"">")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        Else
            ' Every style not listed above, including ordinary body text, gets a bare p tag.
            para.Range.InsertBefore("<p>")
            rng = ActiveDocument.Range(para.Range.Start, para.Range.End - 1)
            rng.InsertAfter("</p>")
        End If
    End Sub

    ' Copies the text of every footnote into the body at its reference mark.
    Public Sub AddFootnoteNotes()
        ' Word stays hidden while the loop edits the document and is shown again only after the
        ' last footnote.
        WordApp.Visible = False
        Dim fontName As String
        Dim fontSize As Single
        Dim refRange As IRange
        ' The loop runs from the last footnote to the first. Replacing a reference mark removes
        ' that footnote, so counting down keeps the lower indices valid, and edits later in the
        ' text leave earlier positions unchanged.
        For i As Integer = ActiveDocument.Footnotes.Count To 1 Step -1
            Dim footnote As IReferenceRange = ActiveDocument.Footnotes(i)
            With footnote
                ' A separate range over the reference mark is built so that rewriting its text
                ' does not disturb the footnote object still being read.
                refRange = ActiveDocument.Range(.Reference.Start, .Reference.End)
                ' The footnote's formatted text goes to the system clipboard and replaces whatever
                ' the clipboard held before.
                .Range.Copy()
                With refRange
                    ' Overwriting the reference mark with the bracketed marker removes the
                    ' footnote. refRange now spans those four full-width characters.
                    .Text = "（注：）"
                    ' The marker takes on the font of the body text around it, and the size read
                    ' here is reapplied after the paste.
                    fontName = .Font.Name
                    fontSize = .Font.Size
                    ' The paste goes at End - 1, just before the closing bracket, so the note text
                    ' lands after "注：". If the marker starts at s, the paste point is s + 3, and
                    ' the pasted text falls inside refRange, which grows to cover it.
                    ActiveDocument.Range(.End - 1, .End - 1).Paste()
                    ' The font, size and colour are set after the paste so they cover both the
                    ' marker and the pasted note. The size is reset to the captured body size so
                    ' the note matches the text around it rather than the footnote's own size.
                    .Font.Name = "楷体"
                    .Font.Size = fontSize
                    .Font.ColorIndex = Microsoft.Office.Interop.Word.WdColorIndex.wdRed
                End With
            End With
        Next
        WordApp.Visible = True
    End Sub

#End Region

End Module
End Namespace
