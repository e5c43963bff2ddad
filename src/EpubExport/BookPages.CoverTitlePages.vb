' Produces the cover and title-page files of an EPUB export from the shared BookInfo fields.
' RenderCoverImage paints those fields onto a 600×800 GDI+ bitmap and saves it as a JPEG at the
' caller's path. InsertCoverPage and InsertTitlePage build XHTML strings, type them into a
' temporary Word document while Word is hidden, and have SaveDocumentAs write the result into
' OutputFolder3. WriteTitlePageXhtml builds its title page the same way but writes it straight to
' disk with a StreamWriter. Both title-page routines use the name titlepage.xhtml in
' OutputFolder3, so whichever runs last decides that file.
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text

Namespace EpubExport
Partial Module BookPages
#Region "BookInfo"
#End Region
''' <summary>
''' Each text layer gets a new font and brush, and the previous pair is disposed first. All layers
''' paint onto one Graphics, so where rectangles overlap a later DrawString lands on top of an
''' earlier one.
''' </summary>
Public Function RenderCoverImage(ByVal title As String, ByVal savePath As String) As Object
    Dim FirstImg As Object = Nothing

    Dim picWidth As Integer = 600
    Dim picHeight As Integer = 800

    Dim objBmp As New Bitmap(picWidth, picHeight)
    Dim objGraphics As Graphics
    objGraphics = Graphics.FromImage(objBmp)
    objGraphics.Clear(Color.Bisque)

    ' Anchors sit at 0.382 of each side. 600*0.382 = 229.2 becomes 229, and 800*0.382 = 305.6
    ' becomes 306, so the main block starts at (229, 306) and spans 371×494 pixels. Yheight2 is
    ' 800-38.2 = 761.8, which CInt rounds to 762.
    Dim Xwidth1 As Integer = (CInt((picWidth * 0.382)))
    Dim Yheight1 As Integer = (CInt((picHeight * 0.382)))
    Dim Xwidth2 As Integer = (CInt((picWidth * 0.382)))
    Dim Yheight2 As Integer = (CInt((picHeight - 38.2)))

    ' DrawString wraps text inside the RectangleF and clips whatever overflows it. This first
    ' layer fills the right-hand 371-pixel band that starts 38.2 pixels from the top.
    title = GeneratorName
    Dim font As New Font("arial", 30.0!, FontStyle.Bold)
    Dim solidBrush As New SolidBrush(Color.WhiteSmoke)
    Dim rect2 As New RectangleF(Xwidth2, 38.2, picWidth - Xwidth2, picHeight - 38.2)
    objGraphics.DrawString(title, font, solidBrush, rect2)

    title = BookInfo.Publisher
    ' Eleven copies of the publisher string are joined, so the 12-point text wraps over several
    ' lines of the same rectangle the title uses next.
    title = title & title & title & title & title & title & title & title & title & title & title
    font.Dispose() : font = New Font("微软雅黑", 12.0!, FontStyle.Bold)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.AliceBlue)
    Dim rect As New RectangleF(Xwidth1, Yheight1, picWidth - Xwidth1, picHeight - Yheight1)
    objGraphics.DrawString(title, font, solidBrush, rect)

    title = BookInfo.Title
    font.Dispose() : font = New Font("方正兰亭特黑长_GBK", 38.2!, FontStyle.Regular, GraphicsUnit.Point)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.DarkMagenta)
    rect = New RectangleF(Xwidth1, Yheight1, picWidth - Xwidth1, picHeight - Yheight1)
    objGraphics.DrawString(title, font, solidBrush, rect)

    ' The credit lines step down from the title block, 30 pixels apart. Language starts at 306+120
    ' = 426, Identifier at 456, Subject at 486 and Relation at 516.
    title = BookInfo.Language & "　著"
    font.Dispose() : font = New Font("楷体", 16.0!, FontStyle.Bold)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.Tomato)
    rect = New RectangleF(Xwidth1, Yheight1 + 120, picWidth - Xwidth1, picHeight - Yheight1)
    objGraphics.DrawString(title, font, solidBrush, rect)

    title = BookInfo.Identifier & "　译"
    font.Dispose() : font = New Font("楷体", 16.0!)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.Crimson)
    rect = New RectangleF(Xwidth1, Yheight1 + 120 + 30, picWidth - Xwidth1, picHeight - Yheight1)
    objGraphics.DrawString(title, font, solidBrush, rect)

    title = BookInfo.Subject
    font.Dispose() : font = New Font("黑体", 16.0!)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.DarkOrchid)
    rect = New RectangleF(Xwidth1, Yheight1 + 120 + 30 + 30, picWidth - Xwidth1, picHeight - Yheight1)
    objGraphics.DrawString(title, font, solidBrush, rect)

    title = BookInfo.Relation
    font.Dispose() : font = New Font("宋体", 16.0!)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.BlueViolet)
    rect = New RectangleF(Xwidth1, Yheight1 + 120 + 30 + 30 + 30, picWidth - Xwidth1, picHeight - Yheight1)
    objGraphics.DrawString(title, font, solidBrush, rect)

    ' The two footer lines start at y 762 and 782. Their rectangles are only 38 pixels tall, so
    ' any text that wraps or passes the bitmap's 800-pixel edge is cut off.
    title = BookInfo.SeriesIndex & "　制作"
    font.Dispose() : font = New Font("楷体", 10.5!)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.Turquoise)
    rect = New RectangleF(Xwidth2, Yheight2, picWidth - Xwidth2, picHeight - Yheight2)
    objGraphics.DrawString(title, font, solidBrush, rect)

    title = "By " & GeneratorName & " " & GeneratorVersion & " " & BookInfo.Editor
    font.Dispose() : font = New Font("arial", 10.5!)
    solidBrush.Dispose() : solidBrush = New SolidBrush(Color.DarkGray)
    rect = New RectangleF(Xwidth2, Yheight2 + 20, picWidth - Xwidth2, picHeight - Yheight2)
    objGraphics.DrawString(title, font, solidBrush, rect)

    ' The Finally block releases the last font and brush, the Graphics and the bitmap whether or
    ' not the JPEG save throws.
    Try
        objBmp.Save(savePath, System.Drawing.Imaging.ImageFormat.Jpeg)
    Finally
        font.Dispose()
        solidBrush.Dispose()
        objGraphics.Dispose()
        objBmp.Dispose()
    End Try
    Return FirstImg
End Function

''' <summary>
''' Builds the cover page from four pieces in order: the shared header, a head block linking the
''' stylesheet, one image div and the shared footer. The image is referenced as ../Images/cover.jpg
''' at height 720, so a picture appears only when cover.jpg exists at that relative path.
''' </summary>
Public Sub InsertCoverPage()
    WordApp.Visible = False

    Dim img As String
    img = "" + "<div class=""cover"">" & _
          "<img alt=""" & BookInfo.Title & "封面"" class=""cover"" height=""720"" src=""../Images/cover.jpg"" />" & _
          "</div>"

    Dim htmCoverInfo As String
    htmCoverInfo = "<head>" + vbCrLf + _
                   "  <title>封面</title>" + vbCrLf + _
                   "  <link href=""" + StylesheetFolder + "/" + StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf + _
                   "</head>" + vbCrLf + vbCrLf + _
                   "<body>" + vbCrLf

    Dim tmpDoc As Interop.WordDocument = WordApp.Documents.Add()
    ' InsertAfter extends the selection over the new text. Collapsing to its end before each
    ' insert makes every piece follow the previous one instead of landing inside it.
    With CObj(tmpDoc).Selection
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(GetXhtmlHeader())
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(htmCoverInfo)
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(img)
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(GetXhtmlFooter())
    End With

    SaveDocumentAs("cover.xhtml", OutputFolder3)
    tmpDoc.Close()
    tmpDoc = Nothing
    WordApp.Visible = True

End Sub

''' <summary>
''' Each optional BookInfo field becomes a paragraph only when it is neither empty nor the
''' placeholder 无. The paragraphs are joined inside a titlepages div. Chinese UI cultures get the
''' full-width-space suffixes also used on the cover, and other cultures get "By" and "Translated
''' by" wording.
''' </summary>
Public Sub WriteTitlePageXhtml()
    Dim strHeadingTitlePage As String = Localization.UiLocalizer.Resources.GetString("strHeadingTitlePage", Localization.UiLocalizer.UiCulture)
    Dim strBooktitle, strBooksubtitle, strBookauthor2, strBooktranslator As String
    Dim strBookpub, strBookpub2, strBookpub3 As String
    Dim strCreatorteam, strCreator, strNotice, strMaker, strBeginPart, strEndPart, strHtmTitles, strBookauthor11 As String
    Dim strCssCode As String = "<head>" + vbCrLf & _
                "  <title>" + System.Security.SecurityElement.Escape(BookInfo.Title) + strHeadingTitlePage + "</title>" + vbCrLf & _
                "  <link href=""" + StylesheetFolder + "/" + StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf & _
                "</head>" + vbCrLf + vbCrLf & _
                "<body>" + vbCrLf

    strBooktitle = ""
    strBooksubtitle = ""
    strBookauthor2 = ""
    strBooktranslator = ""
    strBookpub = ""
    strBookpub2 = ""
    strBookpub3 = ""
    strNotice = ""
    strCreatorteam = ""
    strCreator = ""
    strMaker = ""
    strBookauthor11 = ""

    ' A missing or placeholder title falls back to DefaultTitle, so the booktitle paragraph is
    ' always present.
    If BookInfo.Title = "" Or BookInfo.Title = "无" Then
        strBooktitle = "  <p class=""booktitle"">" & DefaultTitle & "</p>" & vbCrLf
    Else
        strBooktitle = "  <p class=""booktitle"">" & System.Security.SecurityElement.Escape(BookInfo.Title) & "</p>" & vbCrLf
    End If
    If (BookInfo.Creator <> "" And BookInfo.Creator <> "无") Then
        strBooksubtitle = "  <p class=""booksubtitle"">" & BookInfo.Creator & "</p>" & vbCrLf
    End If

    If (BookInfo.Language <> "" And BookInfo.Language <> "无") Then
        ' Only these five culture names select the Chinese wording. Any other culture, including
        ' the neutral "zh", takes the English form.
        If Localization.UiLocalizer.UiCulture.Name = "zh-CN" Or Localization.UiLocalizer.UiCulture.Name = "zh-SG" Or Localization.UiLocalizer.UiCulture.Name = "zh-TW" Or Localization.UiLocalizer.UiCulture.Name = "zh-HK" Or Localization.UiLocalizer.UiCulture.Name = "zh-MO" Then
            strBookauthor2 = "  <p class=""bookauthor"">" & System.Security.SecurityElement.Escape(BookInfo.Language) & "　著</p>" & vbCrLf
        Else
            strBookauthor2 = "  <p class=""bookauthor"">By " & System.Security.SecurityElement.Escape(BookInfo.Language) & "</p>" & vbCrLf
        End If
    Else
        ' When Language is empty or the placeholder, the bookauthor paragraph is still written. It
        ' holds that same value followed by a full-width space.
        strBookauthor2 = "  <p class=""bookauthor"">" & System.Security.SecurityElement.Escape(BookInfo.Language) & "　</p>" & vbCrLf
    End If
    If (BookInfo.Identifier <> "" And BookInfo.Identifier <> "无") Then
        If Localization.UiLocalizer.UiCulture.Name = "zh-CN" Or Localization.UiLocalizer.UiCulture.Name = "zh-SG" Or Localization.UiLocalizer.UiCulture.Name = "zh-TW" Or Localization.UiLocalizer.UiCulture.Name = "zh-HK" Or Localization.UiLocalizer.UiCulture.Name = "zh-MO" Then
            strBooktranslator = "  <p class=""booktranslator"">" & BookInfo.Identifier & "　译</p>" & vbCrLf
        Else
            strBooktranslator = "  <p class=""booktranslator"">Translated by " & BookInfo.Identifier & "</p>" & vbCrLf
        End If
    End If
    If (BookInfo.Coverage <> "" And BookInfo.Coverage <> "无") Then
        strBookpub = "  <p class=""bookpub"">" & BookInfo.Coverage & "</p>" & vbCrLf
    End If
    If (BookInfo.Subject <> "" And BookInfo.Subject <> "无") Then
        strBookpub2 = "  <p class=""bookpub"">" & BookInfo.Subject & "</p>" & vbCrLf
    End If
    If (BookInfo.Relation <> "" And BookInfo.Relation <> "无") Then
        strBookpub3 = "  <p class=""bookpub"">" & BookInfo.Relation & "</p>" & vbCrLf
    End If
    ' The rule, maker and generator lines are always written. The team and notice lines appear
    ' only for a non-empty TocPath or Version, each after a localized label and a slash.
    strCreatorteam = "  <hr class=""titlepage"" />" & vbCrLf
    If (BookInfo.TocPath <> "") Then
        strCreator = "<p class=""creator"">" & Localization.UiLocalizer.Resources.GetString("strTeam", Localization.UiLocalizer.UiCulture) & "/" & BookInfo.TocPath & "</p>" & vbCrLf
    End If
    strMaker = "  <p class=""creator"">" & Localization.UiLocalizer.Resources.GetString("strCreator", Localization.UiLocalizer.UiCulture) & "/" & BookInfo.SeriesIndex & "</p>" & vbCrLf
    If (BookInfo.Version <> "") Then
        strNotice = "  <p class=""copyrightnotice"">" & Localization.UiLocalizer.Resources.GetString("strNotice", Localization.UiLocalizer.UiCulture) & "/" & BookInfo.Version & "</p>" & vbCrLf
    End If
    strBookauthor11 = "  <p class=""maker"">By " & GeneratorName & " " & GeneratorVersion & " " & BookInfo.Editor & "</p>" & vbCrLf

    strBeginPart = "  <div class=""titlepages"">" & vbCrLf

    strEndPart = "  </div>"

    ' The concatenation order here is the on-page order. For example, with only Title and Language
    ' set, the div holds the title, author, rule, maker and generator lines.
    strHtmTitles = strBeginPart & strBooktitle & strBooksubtitle & strBookauthor2 & strBooktranslator & strBookpub & strBookpub2 & strBookpub3 & strCreatorteam & strCreator & strMaker & strNotice & strBookauthor11 & strEndPart

    ' File.CreateText replaces any existing titlepage.xhtml and writes UTF-8. The header, head
    ' block, body and footer go out in that order.
    Dim objSW As StreamWriter = File.CreateText(OutputFolder3 + "\titlepage.xhtml")
    objSW.WriteLine(GetXhtmlHeader())       'ChDoc3
    objSW.WriteLine(strCssCode)       'ChDoc3
    objSW.WriteLine(strHtmTitles)       'ChDoc5
    objSW.WriteLine(GetXhtmlFooter())       'ChDoc6
    objSW.Close()
End Sub

''' <summary>
''' This Word-based variant always uses the Chinese suffixes, whatever the UI culture. It uses the
''' classes bookname, titlepage and titlepagemaker, and adds no wrapping div.
''' </summary>
Public Sub InsertTitlePage()
    WordApp.Visible = False
    Dim htmTitlePage As String

    Dim strCssCode As String = "<head>" + vbCrLf + _
                   "  <title>" + System.Security.SecurityElement.Escape(BookInfo.Title) + "扉页</title>" + vbCrLf + _
                   "  <link href=""" + StylesheetFolder + "/" + StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" + vbCrLf + _
                   "</head>" + vbCrLf + vbCrLf + _
                   "<body>" + vbCrLf

    Dim strBooktitle, strBookauthor, strBookpub, strBookpub3, strBookpub2, strBookauthor2, strMaker, strBookauthor11 As String
    strBooktitle = ""
    strBookauthor2 = ""
    strBookauthor = ""
    strBookpub = ""
    strBookpub2 = ""
    strBookpub3 = ""
    strMaker = ""
    strBookauthor11 = ""

    If (BookInfo.Title <> "" And BookInfo.Title <> "无") Then
        strBooktitle = "  <p class=""bookname"">" & System.Security.SecurityElement.Escape(BookInfo.Title) & "</p>" & vbCrLf
    Else
        strBooktitle = "  <p class=""bookname"">" & DefaultTitle & "</p>" & vbCrLf
    End If

    If (BookInfo.Language <> "" And BookInfo.Language <> "无") Then
            strBookauthor2 = "  <p class=""bookauthor"">" & System.Security.SecurityElement.Escape(BookInfo.Language) & "　著</p>" & vbCrLf
    Else
        strBookauthor2 = "  <p class=""bookauthor"">" & System.Security.SecurityElement.Escape(BookInfo.Language) & "　</p>" & vbCrLf
    End If
    If (BookInfo.Identifier <> "" And BookInfo.Identifier <> "无") Then
            strBookauthor = "  <p class=""booktranslator"">" & BookInfo.Identifier & "　译</p>" & vbCrLf
    End If
    If (BookInfo.Coverage <> "" And BookInfo.Coverage <> "无") Then
        strBookpub = "  <p class=""bookpub"">" & BookInfo.Coverage & "</p>" & vbCrLf
    End If
    If (BookInfo.Subject <> "" And BookInfo.Subject <> "无") Then
        strBookpub2 = "  <p class=""bookpub"">" & BookInfo.Subject & "</p>" & vbCrLf
    End If
    If (BookInfo.Relation <> "" And BookInfo.Relation <> "无") Then
        strBookpub3 = "  <p class=""bookpub"">" & BookInfo.Relation & "</p>" & vbCrLf
    End If
    ' The maker label is written inline after the rule, with no resource lookup. This version has
    ' no team or notice line.
    strMaker = "  <hr class=""titlepage"" />" + vbCrLf + _
            "  <p class=""titlepage"">排版制作/" & BookInfo.SeriesIndex & "</p>" & vbCrLf
    strBookauthor11 = "  <p class=""titlepagemaker"">By " & GeneratorName & " " & GeneratorVersion & " " & BookInfo.Editor & "</p>" & vbCrLf

    htmTitlePage = strBooktitle & strBookauthor2 & strBookauthor & strBookpub & strBookpub2 & strBookpub3 & strMaker & strBookauthor11
    Dim tmpDoc As Interop.WordDocument = WordApp.Documents.Add()

    With CObj(tmpDoc).Selection
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(GetXhtmlHeader())
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(strCssCode)
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(htmTitlePage)
        .Collapse([Direction]:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        .InsertAfter(GetXhtmlFooter())
    End With

    SaveDocumentAs("titlepage.xhtml", OutputFolder3)
    tmpDoc.Close()
    tmpDoc = Nothing
    WordApp.Visible = True

End Sub

End Module
End Namespace
