' Builds a scaled on-screen preview of the cover for the book at CurrentRowIndex in BookTable, and
' writes label edits back to that row. Each cover element has its own column holding a
' comma-separated style string: font name, size, style, unit, hex color, X and Y. ApplyLabelStyle
' reads the first five fields, PositionCoverLabels reads the last two, and EditLabelFont writes
' all seven in that order. FitCoverPadToPanel must run first because it sets PreviewScale, which
' turns stored sizes and positions into screen values and, when saving, back again.
' LoadBookDetails fills the detail grids and ends by refreshing the cover label texts.
Imports Ebook.Metadata

Namespace EpubExport
Partial Module BookPages
    ''' <summary>
    ''' Factor from stored cover units to preview pixels. It is set by FitCoverPadToPanel and read
    ''' by every other routine here, and it stays 0 until a fit succeeds.
    ''' </summary>
    Public PreviewScale As Decimal

    Public Sub LoadCoverPreview()
        '---------------------
        '显示封面相关信息
        '---------------------
        Dim width, height As Integer
        Dim fcolor As String
        ' Cover size in stored units; the pad and every label are scaled from these numbers.
        width = BookTable.Rows(CurrentRowIndex).Item("CoverWidth")
        height = BookTable.Rows(CurrentRowIndex).Item("CoverHeight")
        ' CoverColor holds hex digits, and the "&H" prefix lets Val read them as a hex number for
        ' Color.FromArgb.
        fcolor = BookTable.Rows(CurrentRowIndex).Item("CoverColor")
        ' Runs before any ApplyLabelStyle call because it sets the PreviewScale those calls
        ' multiply font sizes by.
        FitCoverPadToPanel(width, height)
        '背景色
        ExportSettingsForm.PanelCoverPad.BackColor = Color.FromArgb(Val("&H" & fcolor))

        'logo
        ExportSettingsForm.TextBoxCoverLogoText.Text = BookTable.Rows(CurrentRowIndex).Item("CoverLogoText")
        Dim coverLogoText As String = ""
        Dim cData As String = ""

        ' At this edition level the logo shows GeneratorName instead of the book's own
        ' CoverLogoText, although the text box above still shows the stored value.
        If Edition.Level = CssItem.键 Then
            coverLogoText = GeneratorName
        Else
            coverLogoText = BookTable.Rows(CurrentRowIndex).Item("CoverLogoText")
        End If
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverLogo")

        ' Sets the font, color and text of the logo label from the CoverLogo style string.
        ApplyLabelStyle(ExportSettingsForm.LabelCoverLogo, coverLogoText, cData)

        '背景文本
        coverLogoText = BookInfo.Publisher
        ' Ten copies of the publisher text fill the background label with repeated text.
        coverLogoText = coverLogoText & coverLogoText & coverLogoText & coverLogoText & coverLogoText & coverLogoText & coverLogoText & coverLogoText & coverLogoText & coverLogoText
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverBackgroud")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverBackgroud, coverLogoText, cData)

        '书名
        coverLogoText = BookInfo.Title
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverBookName")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverBookname, coverLogoText, cData)

        '作者
        coverLogoText = IIf(BookInfo.Language = "", "", BookInfo.Language & "　著")
        ' An empty source field gives an empty label rather than a bare suffix such as 著 or 译, and
        ' the labels below follow the same pattern.
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverAuthor")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverAuthor, coverLogoText, cData)

        '译者
        coverLogoText = IIf(BookInfo.Identifier = "", "", BookInfo.Identifier & "　译")
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverTranslator")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverTranslator, coverLogoText, cData)

        '责任编辑
        coverLogoText = IIf(BookInfo.Subject = "", "", BookInfo.Subject)
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverPublisher")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverPublisher, coverLogoText, cData)

        '发行时间
        coverLogoText = IIf(BookInfo.Relation = "", "", BookInfo.Relation)
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverPubdate")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverPubdate, coverLogoText, cData)

        '制作
        coverLogoText = IIf(BookInfo.SeriesIndex = "", "", BookInfo.SeriesIndex & "　制作")
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverContributor")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverContributor, coverLogoText, cData)

        '制作人
        coverLogoText = "By " & GeneratorName & " " & GeneratorVersion & " " & BookInfo.Editor
        ' The maker line is always built from generator name, version and editor, never from a
        ' stored column.
        cData = BookTable.Rows(CurrentRowIndex).Item("CoverMaker")
        ApplyLabelStyle(ExportSettingsForm.LabelCoverMaker, coverLogoText, cData)


    End Sub
    ''' <summary>
    ''' Applies fields 0 to 4 of a style string to a control. If a field is missing or fails to
    ''' convert, the exception is swallowed before any assignment, so the control keeps its old
    ''' font, color and text.
    ''' </summary>
    Private Sub ApplyLabelStyle(ByVal n1 As Control, ByVal cText As String, ByVal cData As String)
        '转换 控件Text cData 字体设置cData 到实体上

        Try
            Dim fc As String() = Split(cData, ",")
            Dim fName As String = fc(0)
            ' Example: for "Arial,24,1,3,...", this gives size 24, style 1 (Bold) and unit 3
            ' (Point). The numeric strings convert implicitly.
            Dim fSize As Single = fc(1)
            Dim fStyle As Integer = fc(2)
            Dim fUnit As Integer = fc(3)
            Dim fcolor As Color = Color.FromArgb(Val("&H" & fc(4)))

            ' Stored sizes are in cover units; at PreviewScale 0.45 a 24-point font is drawn at
            ' 10.8 points.
            Dim fontx As New Font(fName, fSize * PreviewScale, fStyle, fUnit)

            '得到label设置
            n1.Font = fontx
            n1.ForeColor = fcolor
            n1.Text = cText
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Resizes and centres PanelCoverPad inside PanelCoverDiy to match the cover's aspect ratio,
    ''' sets PreviewScale, and then repositions the labels.
    ''' </summary>
    Public Sub FitCoverPadToPanel(ByVal width As Integer, ByVal height As Integer)
        Dim ys1, ys2 As Decimal

        Try


            Dim newwidth As Integer
            newwidth = ExportSettingsForm.PanelCoverPad.Width
            ' The ratios start from the pad's current size, so the result depends on earlier fits.
            ' A zero width or height makes a Double infinity that cannot convert to Decimal, and
            ' the catch then leaves the layout and PreviewScale unchanged.
            ys1 = newwidth / width
            Debug.Print("FormMain.PanelCoverPad.Width:" & ExportSettingsForm.PanelCoverPad.Width)
            Dim newHeight As Integer
            newHeight = ExportSettingsForm.PanelCoverPad.Height
            ys2 = newHeight / height

            ' The larger ratio is chosen, so the pad first grows to cover its current size in both
            ' directions; the checks below then shrink it to fit.
            PreviewScale = IIf(ys1 > ys2, ys1, ys2)

            newwidth = PreviewScale * width
            ' Example: cover 600×800 and pad 300×400 give scale 0.5. If PanelCoverDiy is 280 wide,
            ' the width clamps to 270 and the scale becomes 0.45.
            If newwidth >= ExportSettingsForm.PanelCoverDiy.Width Then
                newwidth = ExportSettingsForm.PanelCoverDiy.Width - 10
                PreviewScale = newwidth / width
                newHeight = PreviewScale * height
            End If
            ' Height is recomputed from the possibly reduced scale before its own clamp, so the
            ' two dimensions always keep the cover's proportions.
            newHeight = PreviewScale * height
            If newHeight >= ExportSettingsForm.PanelCoverDiy.Height Then
                newHeight = ExportSettingsForm.PanelCoverDiy.Height - 10
                PreviewScale = newHeight / height
                newwidth = PreviewScale * width
            End If

            ExportSettingsForm.PanelCoverPad.Width = newwidth
            ExportSettingsForm.PanelCoverPad.Height = newHeight
            ' Centring: a 270×360 pad in a 280×500 area lands at Left 5 and Top 70.
            ExportSettingsForm.PanelCoverPad.Left = (ExportSettingsForm.PanelCoverDiy.Width - ExportSettingsForm.PanelCoverPad.Width) / 2
            ExportSettingsForm.PanelCoverPad.Top = (ExportSettingsForm.PanelCoverDiy.Height - ExportSettingsForm.PanelCoverPad.Height) / 2


            ' This call sits inside the Try, so a malformed position string does not escape from
            ' here.
            PositionCoverLabels()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Places each label at its stored X and Y (fields 5 and 6) times PreviewScale. Nothing catches
    ''' errors here, so a style string with fewer than seven fields throws to the caller.
    ''' </summary>
    Public Sub PositionCoverLabels()
        '重新布置封面各label

        Dim ctrlsAry() As Control
        Dim ctrlsXPosition() As String
        With ExportSettingsForm
            ctrlsAry = New Control() {.LabelCoverLogo, .LabelCoverBackgroud, _
                                      .LabelCoverBookname, .LabelCoverAuthor, .LabelCoverTranslator, .LabelCoverPublisher, _
                                      .LabelCoverPubdate, .LabelCoverContributor, .LabelCoverMaker}
            ' Column names are matched to the controls above by index, so both arrays must keep
            ' the same order and length.
            ctrlsXPosition = New String() {"CoverLogo", "CoverBackgroud", _
                                            "CoverBookName", "CoverAuthor", "CoverTranslator", "CoverPublisher", _
                                            "CoverPubdate", "CoverContributor", "CoverMaker"}

            For indexX As Integer = 0 To ctrlsAry.Count - 1
                Dim s() As String = Split(BookTable.Rows(CurrentRowIndex).Item(ctrlsXPosition(indexX)), ",")
                Dim newX, newy As Decimal
                newX = Val(s(5))
                newy = Val(s(6))
                ' Example: a stored X of 300 with scale 0.45 puts the label 135 pixels from the
                ' pad's left edge.
                ctrlsAry(indexX).Left = newX * PreviewScale
                ctrlsAry(indexX).Top = newy * PreviewScale


            Next
        End With

    End Sub

    ''' <summary>
    ''' Fills the label texts from the row's own columns, overwriting the BookInfo-based texts that
    ''' LoadCoverPreview set.
    ''' </summary>
    Public Sub FillCoverLabels()
        '显示封面文本信息
        Try
            With ExportSettingsForm
                .LabelCoverBookname.Text = BookTable.Rows(CurrentRowIndex).Item("Title")
                .LabelCoverAuthor.Text = BookTable.Rows(CurrentRowIndex).Item("Author")
                .LabelCoverTranslator.Text = BookTable.Rows(CurrentRowIndex).Item("Translator")
                .LabelCoverPublisher.Text = BookTable.Rows(CurrentRowIndex).Item("Publisher")
                .LabelCoverPubdate.Text = BookTable.Rows(CurrentRowIndex).Item("Pubdate")
                .LabelCoverContributor.Text = BookTable.Rows(CurrentRowIndex).Item("contributor")
                Dim bookText As String = BookTable.Rows(CurrentRowIndex).Item("Description")
                ' Doubling ten times gives 1024 copies; a 2-character description becomes 2048
                ' characters.
                For index = 0 To 9
                    bookText &= bookText
                Next
                .LabelCoverBackgroud.Text = bookText
                .LabelCoverMaker.Text = "By " & GeneratorName & " " & GeneratorVersion & " " & BookInfo.Editor
                .KeepCoverBackgroundBehind()
            End With
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Lets the user change a label's font and color, then stores the full seven-field style string
    ''' in column cText. Nothing happens at the two edition levels that the first check excludes.
    ''' </summary>
    Public Sub EditLabelFont(ByVal n1 As Control, ByVal cText As String)
        '保存 控件n1 的字体、颜色和位置到当前书目的 cText 列

        If Edition.Level = CssItem.键 Or Edition.Level = CssItem.文 Then Exit Sub
        With ExportSettingsForm
            .FontDialog1.ShowColor = True
            '得到label设置
            Dim fO As Font = n1.Font
            ' The dialog is shown the unscaled size, so the user edits the size that is stored and
            ' not the preview size.
            Dim fontx As New Font(fO.Name, fO.Size / PreviewScale, fO.Style, fO.Unit)
            .FontDialog1.Font = fontx
            .FontDialog1.Color = n1.ForeColor
            ' On Cancel the dialog keeps the font set above, so the string saved below matches the
            ' label's current state.
            If .FontDialog1.ShowDialog() <> DialogResult.Cancel Then
                Dim f As Font = .FontDialog1.Font
                Dim fx As New Font(f.Name, f.Size * PreviewScale, f.Style, f.Unit)
                n1.Font = fx
                n1.ForeColor = .FontDialog1.Color
            End If

            ' The save runs whether or not the dialog was cancelled, and it also records the
            ' label's current position.
            Dim newf As Font = .FontDialog1.Font
            Dim newFcolor As Color = .FontDialog1.Color
            Dim newText As String

            Dim fName As String = newf.Name.ToString
            Dim fSize As String = newf.Size.ToString
            ' Assigning the FontStyle and GraphicsUnit enums to String gives their numeric values,
            ' which ApplyLabelStyle reads back as integers.
            Dim fStyle As String = newf.Style
            Dim fUnit As String = newf.Unit
            ' Hex of the ARGB integer gives the digits that the "&H" prefix turns back into a
            ' color on load.
            Dim fColor As String = Hex(newFcolor.ToArgb).ToString
            ' Positions are divided by the scale to get cover units. Digit grouping is turned off
            ' so a value such as 1,234.00 cannot add an extra comma to the string.
            Dim oldX As String = FormatNumber(n1.Location.X / PreviewScale, 2, , , TriState.False)
            Dim oldY As String = FormatNumber(n1.Location.Y / PreviewScale, 2, , , TriState.False)

            ' The field order must match what ApplyLabelStyle and PositionCoverLabels index.
            newText = fName & "," & fSize & "," & fStyle & "," & fUnit & "," & fColor & "," & oldX & "," & oldY

            BookTable.Rows(CurrentRowIndex).Item(cText) = newText
        End With

    End Sub
    ''' <summary>
    ''' On Error Resume Next skips any line that fails, such as a missing column or grid row, and
    ''' continues with the rest.
    ''' </summary>
    Public Sub LoadBookDetails()

        '显示正在修改的电子书信息
        On Error Resume Next
        ' Grid rows are filled by fixed index, so this order must match the row layout of each
        ' grid.
        With ExportSettingsForm.DataGridViewBook
            .Rows(0).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Title")
            .Rows(1).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Author")
            .Rows(2).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Translator")
            .Rows(3).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Publisher")
            .Rows(4).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Pubdate")
            .Rows(5).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Format")
            .Rows(6).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Pages")
            .Rows(7).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Wordcounts")
            .Rows(8).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("isbn")
            .Rows(9).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Price")
            .Rows(10).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Type")
            .Rows(11).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Description")
            .Rows(12).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("Notice")
        End With
        With ExportSettingsForm.DataGridViewMaking
            ' IIf evaluates both branches, so the stored value is read even when it is empty.
            ' Empty values fall back to defaults: 2, 2, "100" and "chapter".
            .Rows(0).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("depth") = "", 2, BookTable.Rows(CurrentRowIndex).Item("depth"))
            .Rows(1).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("cutDepth") = "", 2, BookTable.Rows(CurrentRowIndex).Item("cutDepth"))
            .Rows(2).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("CutParagraphs") = "", "100", BookTable.Rows(CurrentRowIndex).Item("CutParagraphs"))
            .Rows(3).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("CutPrefix") = "", "chapter", BookTable.Rows(CurrentRowIndex).Item("CutPrefix"))
            .Rows(4).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("team")
            .Rows(5).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("contributor")
            .Rows(6).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("bookver")
            .Rows(7).Cells(0).Value = BookTable.Rows(CurrentRowIndex).Item("createdate")
            ' For the style rows an empty value falls back to the Options setting of the same
            ' name. Because IIf evaluates both branches, ReadConfigValue is called even when the
            ' row has a value.
            .Rows(8).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("InitialStyle") = "", ReadConfigValue("Options", "InitialStyle", Nothing), BookTable.Rows(CurrentRowIndex).Item("InitialStyle"))
            .Rows(9).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("IndentStyle") = "", ReadConfigValue("Options", "IndentStyle", Nothing), BookTable.Rows(CurrentRowIndex).Item("IndentStyle"))
            .Rows(10).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("ImageNoteStyle") = "", ReadConfigValue("Options", "ImageNoteStyle", Nothing), BookTable.Rows(CurrentRowIndex).Item("ImageNoteStyle"))
            .Rows(11).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("AnnotationStyle") = "", ReadConfigValue("Options", "AnnotationStyle", Nothing), BookTable.Rows(CurrentRowIndex).Item("AnnotationStyle"))
            .Rows(12).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("HtmlStyle") = "", ReadConfigValue("Options", "HtmlStyle", Nothing), BookTable.Rows(CurrentRowIndex).Item("HtmlStyle"))
            .Rows(13).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("WritingMode") = "", ReadConfigValue("Options", "WritingMode", Nothing), BookTable.Rows(CurrentRowIndex).Item("WritingMode"))
            .Rows(14).Cells(0).Value = IIf(BookTable.Rows(CurrentRowIndex).Item("ExportFormat") = "", ReadConfigValue("Options", "ExportFormat", Nothing), BookTable.Rows(CurrentRowIndex).Item("ExportFormat"))
        End With


        ExportSettingsForm.LabelBookName.Text = BookTable.Rows(CurrentRowIndex).Item("Title")


        ExportSettingsForm.LabelAuthor.Text = BookTable.Rows(CurrentRowIndex).Item("Author")
        ' An empty Coverfile clears the picture box instead of keeping the previous book's image.
        If BookTable.Rows(CurrentRowIndex).Item("Coverfile") = "" Then
            ExportSettingsForm.PictureBoxCover.ImageLocation = ""
        Else
            ExportSettingsForm.PictureBoxCover.ImageLocation = BookTable.Rows(CurrentRowIndex).Item("Coverfile")
        End If
        ' Refreshes the cover label texts for the newly shown book.
        FillCoverLabels()
    End Sub
End Module
End Namespace
