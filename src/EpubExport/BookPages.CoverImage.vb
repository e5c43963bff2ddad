' Draws book covers as JPEG files from the current book's metadata in BookInfo, in two ways.
' SaveCoverFromTable reads the canvas size, background colour and one comma-separated style spec
' per line from the BookTable row at CurrentRowIndex. It hands each spec to DrawCoverLine, which
' parses the font, colour and position and draws into a box clipped to the configured cover size.
' RenderDefaultCover paints a fixed 600×800 layout and lets the user adjust most lines' font and
' colour through a shared font dialog before saving. SplitNonEmpty and DrawFormattedLine use the
' same comma-compaction step so that empty fields in a spec are ignored.
Imports Ebook.Metadata

Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Returns an Object that is never assigned, so callers always receive Nothing; the JPEG on
    ''' disk is the real output.
    ''' </summary>
    Public Function SaveCoverFromTable(ByVal path As String)
        Dim result As Object = Nothing

        ' Every setting comes from the BookTable row at CurrentRowIndex, so that index must point
        ' at a valid row before the call.
        Dim width As Integer = BookTable.Rows(CurrentRowIndex)("CoverWidth")
        Dim height As Integer = BookTable.Rows(CurrentRowIndex)("CoverHeight")
        Dim backColor As String = BookTable.Rows(CurrentRowIndex)("CoverColor")
        Dim canvas As Graphics
        Dim cover As New Bitmap(width, height)
        canvas = Graphics.FromImage(cover)
        ' CoverColor holds hexadecimal digits without a prefix; "&H" is prepended so Val reads
        ' them as an ARGB number.
        canvas.Clear(Color.FromArgb(Val("&H" & backColor)))
        Dim spec As String
        Dim size As SizeF, text As String

        ' On the free edition a fixed logo text replaces the row's CoverLogoText.
        If (Edition.Level = CssItem.Free) Then
            text = "EpubST☆R"
        Else
            text = BookTable.Rows(CurrentRowIndex)("CoverLogoText")
        End If

        spec = BookTable.Rows(CurrentRowIndex)("CoverLogo")
        size = DrawCoverLine(canvas, text, spec)

        text = BookInfo.Publisher
        ' Ten copies of the publisher are joined into one string and drawn with the CoverBackgroud
        ' spec as a repeated background band of text.
        text = text + text + text + text + text + text + text + text + text + text

        spec = BookTable.Rows(CurrentRowIndex)("CoverBackgroud")
        size = DrawCoverLine(canvas, text, spec)

        text = BookInfo.Title
        spec = BookTable.Rows(CurrentRowIndex)("CoverBookName")
        size = DrawCoverLine(canvas, text, spec)

        ' For the five Chinese culture names the name is followed by a full-width space and a
        ' suffix; other cultures get an English prefix. An empty field yields an empty string,
        ' which DrawCoverLine still draws but which leaves no mark.
        If (Localization.UiLocalizer.UiCulture.Name = "zh-CN" Or Localization.UiLocalizer.UiCulture.Name = "zh-SG" Or Localization.UiLocalizer.UiCulture.Name = "zh-TW" Or Localization.UiLocalizer.UiCulture.Name = "zh-HK" Or Localization.UiLocalizer.UiCulture.Name = "zh-MO") Then
            text = IIf(BookInfo.Language = "", "", BookInfo.Language + "　著")
        Else
            text = IIf(BookInfo.Language = "", "", "By " & BookInfo.Language)
        End If

        spec = BookTable.Rows(CurrentRowIndex)("CoverAuthor")
        size = DrawCoverLine(canvas, text, spec)


        '翻译
        If (Localization.UiLocalizer.UiCulture.Name = "zh-CN" Or Localization.UiLocalizer.UiCulture.Name = "zh-SG" Or Localization.UiLocalizer.UiCulture.Name = "zh-TW" Or Localization.UiLocalizer.UiCulture.Name = "zh-HK" Or Localization.UiLocalizer.UiCulture.Name = "zh-MO") Then
            text = IIf(BookInfo.Identifier = "", "", BookInfo.Identifier + "　译")
        Else
            text = IIf(BookInfo.Identifier = "", "", "Translated by " & BookInfo.Identifier)
        End If

        spec = BookTable.Rows(CurrentRowIndex)("CoverTranslator")
        size = DrawCoverLine(canvas, text, spec)

        '出版
        text = IIf(BookInfo.Subject = "", "", BookInfo.Subject)
        spec = BookTable.Rows(CurrentRowIndex)("CoverPublisher")
        size = DrawCoverLine(canvas, text, spec)

        '出版时间
        text = IIf(BookInfo.Relation = "", "", BookInfo.Relation)
        spec = BookTable.Rows(CurrentRowIndex)("CoverPubdate")
        size = DrawCoverLine(canvas, text, spec)

        'Created by
        If (Localization.UiLocalizer.UiCulture.Name = "zh-CN" Or Localization.UiLocalizer.UiCulture.Name = "zh-SG" Or Localization.UiLocalizer.UiCulture.Name = "zh-TW" Or Localization.UiLocalizer.UiCulture.Name = "zh-HK" Or Localization.UiLocalizer.UiCulture.Name = "zh-MO") Then
            text = IIf(BookInfo.SeriesIndex = "", "", BookInfo.SeriesIndex + "　制作")
        Else
            'english
            text = IIf(BookInfo.SeriesIndex = "", "", "Created by " & BookInfo.SeriesIndex)
        End If

        spec = BookTable.Rows(CurrentRowIndex)("CoverContributor")
        size = DrawCoverLine(canvas, text, spec)

        ' The maker line is always drawn, whatever the culture, with no empty check.
        text = "By " + GeneratorName + " " + GeneratorVersion + " " + BookInfo.Editor
        spec = BookTable.Rows(CurrentRowIndex)("CoverMaker")
        size = DrawCoverLine(canvas, text, spec)

        Try
            ' Backslashes become the platform separator before saving. A save failure only shows a
            ' message box, and execution continues so the canvas and bitmap are still disposed.
            cover.Save(Replace(path, "\", IO.Path.DirectorySeparatorChar), Imaging.ImageFormat.Jpeg)

        Catch ex As Exception
            MsgBox("Cover creating Err...Please Insert your Cover image to try again.")
        End Try
        canvas.Dispose()
        cover.Dispose()

        ' result is still Nothing here.
        Return result
    End Function

    ''' <summary>
    ''' Spec fields by position: 0 font family, 1 size, 2 FontStyle as an integer, 3 GraphicsUnit as
    ''' an integer, 4 hexadecimal colour, 5 x, 6 y. On any parse or drawing error it shows a message
    ''' and returns an empty SizeF. Callers store the size but never use it.
    ''' </summary>
    Private Function DrawCoverLine(ByVal canvas As Graphics, ByVal text As String, ByVal spec As String) As SizeF

        Try
            Dim coverWidth As Integer = ReadConfigValue("Cover", "Width", Nothing)
            Dim coverHeight As Integer = ReadConfigValue("Cover", "Height", Nothing)
            ' This is a plain split, so an empty field such as "Arial,,12" shifts every later
            ' index, unlike SplitNonEmpty.
            Dim parts As String() = Split(spec, ",")
            Dim style As Integer = parts(2)
            Dim unit As Integer = parts(3)
            Dim textFont As New Font(parts(0), parts(1), style, unit)
            Dim textColor As Color = Color.FromArgb(Val("&H" & parts(4)))
            Dim textBrush As New SolidBrush(textColor)
            Dim textSize As SizeF = canvas.MeasureString(text, textFont)
            Dim x As Integer = parts(5)
            Dim y As Integer = parts(6)
            ' The box runs from (x, y) to the cover size in the "Cover" config section, not to the
            ' bitmap's own size. For example, a configured width of 600 and x = 100 give a box 500
            ' wide, and DrawString wraps the text inside it.
            Dim bounds As New RectangleF(x, y, coverWidth - x, coverHeight - y)
            canvas.DrawString(text, textFont, textBrush, bounds)
            textFont.Dispose()
            textBrush.Dispose()
            Return textSize
        Catch ex As Exception
            ' Catching here lets SaveCoverFromTable go on to the next line after one bad spec.
            MsgBox(Localization.UiLocalizer.Resources.GetString("PromptErrer") & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Splits on commas and drops empty pieces, keeping order. For example, "a,,b," splits into
    ''' "a", "", "b", "" and becomes "a", "b". An empty string leaves no pieces, so an empty array
    ''' is returned.
    ''' </summary>
    Public Function SplitNonEmpty(ByVal text As String) As String()
        Dim parts As String() = Split(text, ",")
        Dim lastIndex As Integer = -1
        Dim firstIndex As Integer = 0
        Dim index As Integer
        ' Each non-empty piece is copied down to the next free slot, lastIndex; because lastIndex
        ' never passes index, no unread piece is overwritten.
        For index = firstIndex To parts.Length - 1
            If parts(index) <> "" Then
                lastIndex += 1
                parts(lastIndex) = parts(index)
            End If
        Next
        ' Truncating to lastIndex keeps only the compacted pieces; when lastIndex is -1 the array
        ' becomes empty.
        ReDim Preserve parts(lastIndex)
        Return parts
    End Function

    ''' <summary>
    ''' Unlike DrawCoverLine, the spec is compacted first, so repeated commas are tolerated. The
    ''' caller supplies the layout box, so positions in the spec are not read.
    ''' </summary>
    Private Function DrawFormattedLine(ByVal canvas As Graphics, ByVal text As String, ByVal spec As String, ByVal bounds As RectangleF) As SizeF

        Dim parts As String() = Split(spec, ",")
        Dim lastIndex As Integer = -1
        Dim firstIndex As Integer = 0
        Dim index As Integer
        For index = firstIndex To parts.Length - 1
            If parts(index) <> "" Then
                lastIndex += 1
                parts(lastIndex) = parts(index)
            End If
        Next
        ReDim Preserve parts(lastIndex)
        Dim style As Integer = parts(2)
        Dim unit As Integer = parts(3)
        Dim textFont As Font = New Font(parts(0), parts(1), style, unit)
        ' The colour field is read as HTML notation, such as "#RRGGBB" or a colour name, rather
        ' than as bare hexadecimal digits.
        Dim textColor As Color = ColorTranslator.FromHtml(parts(4))
        Dim textBrush As SolidBrush = New SolidBrush(textColor)
        Dim textSize As SizeF = canvas.MeasureString(text, textFont)
        canvas.DrawString(text, textFont, textBrush, bounds)
        Return textSize
    End Function

    ''' <summary>
    ''' The text argument is overwritten before first use, so its value never affects the cover.
    ''' Each preset font and colour below can be replaced from CssDiyForm.FontDialog1, so the call
    ''' blocks on a dialog for each line that has one.
    ''' </summary>
    Public Function RenderDefaultCover(ByVal text As String, ByVal path As String)
        Dim result As Object = Nothing
        Dim width As Integer = 600
        Dim height As Integer = 800
        Dim cover As New Bitmap(width, height)
        Dim canvas As Graphics = Graphics.FromImage(cover)
        canvas.Clear(Color.Bisque)
        ' Integer conversion rounds these values: 600 × 0.382 = 229.2 becomes 229, 800 × 0.382 =
        ' 305.6 becomes 306, and 800 − 38.2 = 761.8 becomes 762.
        Dim titleLeft As Integer = width * 0.382
        Dim titleTop As Integer = height * 0.382
        Dim marginLeft As Integer = width * 0.382
        Dim footerTop As Integer = height - 38.2
        ' The logo text is the generator name on the free edition, otherwise the LogoText config
        ' value.
        If (Edition.Level = CssItem.Free) Then
            text = GeneratorName
        Else
            text = ReadConfigValue("Cover", "LogoText", Nothing)
        End If

        'LOGO
        Dim logoSpec As String = ReadConfigValue("Cover", "Logo", Nothing)
        ' The Logo config spec is compacted like SplitNonEmpty, so it needs at least five
        ' non-empty fields: font, size, style, unit and colour.
        Dim parts As String() = Split(logoSpec, ",")
        Dim lastIndex As Integer = -1
        Dim firstIndex As Integer = 0
        Dim endIndex As Integer = parts.Length - 1
        Dim index As Integer = firstIndex
        Do While index <= endIndex
            If parts(index) <> "" Then
                lastIndex += 1
                parts(lastIndex) = parts(index)
            End If
            index += 1
        Loop
        ReDim Preserve parts(lastIndex)

        Dim style As Integer = CInt(parts(2))
        Dim unit As Integer = CInt(parts(3))
        Dim textFont As New Font(parts(0), CSng(parts(1)), CType(style, FontStyle), CType(unit, GraphicsUnit))
        Dim colorValues As Array = [Enum].GetValues(GetType(KnownColor))
        ' VB array bounds are inclusive, so this array has one more slot than there are KnownColor
        ' values; that last slot keeps the default value.
        Dim knownColors(colorValues.Length) As KnownColor
        Array.Copy(colorValues, knownColors, colorValues.Length)
        Dim x As Single = 10
        Dim y As Single
        Dim firstColor As Integer = 0
        Dim lastColor As Integer = knownColors.Length - 1
        Dim colorIndex As Integer = firstColor
        Do While colorIndex <= lastColor
            ' The colour names form columns of 30 rows. y goes 15, 30, … 450 for indexes 0 to 29,
            ' then index 30 starts a new column at x = 115, y = 15, and each later column is 105
            ' further right.
            If (colorIndex > 0 And colorIndex Mod 30 = 0) Then
                x += 105
                y = 15
            Else
                y += 15
            End If
            Dim nameBrush As New SolidBrush(Color.FromName((knownColors(colorIndex)).ToString))
            canvas.DrawString((knownColors(colorIndex)).ToString, textFont, nameBrush, x, y)
            nameBrush.Dispose()
            colorIndex += 1
        Loop

        ' parts(4) is passed to Val without the "&H" prefix used elsewhere, so it is read as a
        ' decimal number unless the config value carries its own prefix.
        Dim textColor As Color = Color.FromArgb(Val(parts(4)))
        Dim textBrush As New SolidBrush(textColor)
        ' The logo box starts at (229, 38.2) and is 371 wide, so long logo text wraps within the
        ' right-hand part of the cover.
        Dim bounds As New RectangleF(marginLeft, 38.2, width - marginLeft, height - 38.2)
        canvas.DrawString(text, textFont, textBrush, bounds)

        text = BookInfo.Publisher
        ' Here the publisher is repeated eleven times and drawn in AliceBlue into the title box at
        ' (229, 306).
        text = text + text + text + text + text + text + text + text + text + text + text

        textFont.Dispose()
        textBrush.Dispose()
        textFont = New Font("微软雅黑", 12, FontStyle.Bold)
        textBrush = New SolidBrush(Color.AliceBlue)
        bounds = New RectangleF(titleLeft, titleTop, width - titleLeft, height - titleTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        'Title
        text = BookInfo.Title
        textFont = New Font("方正兰亭特黑长_GBK", 38.2, FontStyle.Regular, GraphicsUnit.Point)
        textBrush = New SolidBrush(Color.DarkMagenta)
        ' If the dialog is cancelled, the preset font and colour are kept; otherwise the user's
        ' choice replaces both. Seven such dialogs run, one after another.
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        bounds = New RectangleF(titleLeft, titleTop, width - titleLeft, height - titleTop)
        canvas.DrawString(text, textFont, textBrush, bounds)


        ' Unlike SaveCoverFromTable, the Chinese suffixes are always added and nothing is checked
        ' for empty, so a blank field still prints its suffix.
        text = BookInfo.Language + "　著"
        textFont = New Font("楷体", 16, FontStyle.Bold)
        textBrush = New SolidBrush(Color.Tomato)
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        ' Lines stack below the title at fixed offsets: author at 426, translator at 456, subject
        ' at 486 and relation at 516, each 30 apart.
        bounds = New RectangleF(titleLeft, titleTop + 120, width - titleLeft, height - titleTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        text = BookInfo.Identifier + "　译"
        textFont = New Font("楷体", 16)
        textBrush = New SolidBrush(Color.Crimson)
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        bounds = New RectangleF(titleLeft, titleTop + 120 + 30, width - titleLeft, height - titleTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        text = BookInfo.Subject
        textFont = New Font("黑体", 16)
        textBrush = New SolidBrush(Color.DarkOrchid)
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        bounds = New RectangleF(titleLeft, titleTop + 120 + 30 + 30, width - titleLeft, height - titleTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        text = BookInfo.Relation
        textFont = New Font("宋体", 16)
        textBrush = New SolidBrush(Color.BlueViolet)
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        bounds = New RectangleF(titleLeft, titleTop + 120 + 30 + 30 + 30, width - titleLeft, height - titleTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        text = BookInfo.SeriesIndex + "　制作"
        textFont = New Font("楷体", 10.5)
        textBrush = New SolidBrush(Color.Turquoise)
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        ' The last two lines sit near the bottom edge, at y = 762 and 782.
        bounds = New RectangleF(marginLeft, footerTop, width - marginLeft, height - footerTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        ' The maker text matches the one built in SaveCoverFromTable.
        text = "By " + GeneratorName + " " + GeneratorVersion + " " + BookInfo.Editor
        textFont = New Font("arial", 10.5)
        textBrush = New SolidBrush(Color.DarkGray)
        With My.Forms.CssDiyForm
            .FontDialog1.ShowColor = True
            .FontDialog1.Font = textFont
            .FontDialog1.Color = textBrush.Color
            If .FontDialog1.ShowDialog <> DialogResult.Cancel Then
                textFont = .FontDialog1.Font
                textColor = .FontDialog1.Color
                textBrush = New SolidBrush(textColor)
            End If
        End With
        bounds = New RectangleF(marginLeft, footerTop + 20, width - marginLeft, height - footerTop)
        canvas.DrawString(text, textFont, textBrush, bounds)

        ' This save has no Catch, so a failure throws to the caller, unlike SaveCoverFromTable.
        Try
            cover.Save(path, Imaging.ImageFormat.Jpeg)
        Finally
            canvas.Dispose()
            cover.Dispose()
        End Try
        Return result
    End Function
End Module
End Namespace
