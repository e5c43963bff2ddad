' Moves one book's export settings between the settings form, the BookTable row that stores them
' and the module-level fields the export reads, then prepares the output folders and page framing.
' SaveBookSettings reads the form's grids and style controls into a row and writes the whole data
' set to EpubXmlPath, with BuildSelectorText packing the selector grid into one string.
' LoadMetadataFromRow and LoadMetadataFromForm fill BookInfo and the shared depth, prefix and page
' fields from either source. InitializeExportFolders builds the temp book tree and then calls
' CopyStyleSheet, which relies on StylesDirectory being set. GetXhtmlHeader and GetXhtmlFooter
' supply the text that opens and closes each XHTML page.
Imports Ebook.Metadata
Imports Ebook.Text
Imports Localization

Namespace EpubExport
Partial Module BookPages
    ''' <summary>
    ''' Full path of content.opf inside the OEBPS folder, set at the end of InitializeExportFolders.
    ''' </summary>
    Public ContentOpfPath As String
    ''' <summary>
    ''' Chapter split depth; both loaders assign it from text by implicit conversion, so a blank or
    ''' non-numeric value throws there.
    ''' </summary>
    Public CutDepth As Integer
    ''' <summary>
    ''' Page switches set only by LoadMetadataFromForm; IncludeCoverPage and CoverPageChecked both
    ''' copy the same cover check box, and AddBackCover reads CheckBoxCopyrightPage.
    ''' </summary>
    Public IncludeCoverPage As Boolean
    Public IncludeTitlePage As Boolean
    Public CoverPageChecked As Boolean
    Public AddCopyright As Boolean
    Public AddHowToRead As Boolean
    Public AddBackCover As Boolean

    '保存编辑新建制作表DataTable中的修改数据
    Public Sub SaveBookSettings(ByVal index As Integer)
        ' Any failure, such as an index outside BookTable or a grid with fewer rows than read
        ' here, is shown in a message box and ends the save before the counter or XML file is
        ' touched.
        Try
            Dim dr As DataRow = BookTable.Rows(index)
            '存数据到制作表
            dr("Title") = ExportSettingsForm.DataGridViewBook.Rows(0).Cells(0).Value
            dr("Author") = ExportSettingsForm.DataGridViewBook.Rows(1).Cells(0).Value
            dr("Translator") = ExportSettingsForm.DataGridViewBook.Rows(2).Cells(0).Value
            dr("Publisher") = ExportSettingsForm.DataGridViewBook.Rows(3).Cells(0).Value
            dr("Pubdate") = ExportSettingsForm.DataGridViewBook.Rows(4).Cells(0).Value
            dr("Format") = ExportSettingsForm.DataGridViewBook.Rows(5).Cells(0).Value
            dr("Pages") = ExportSettingsForm.DataGridViewBook.Rows(6).Cells(0).Value
            dr("Wordcounts") = ExportSettingsForm.DataGridViewBook.Rows(7).Cells(0).Value
            dr("isbn") = ExportSettingsForm.DataGridViewBook.Rows(8).Cells(0).Value
            dr("Price") = ExportSettingsForm.DataGridViewBook.Rows(9).Cells(0).Value
            dr("Type") = ExportSettingsForm.DataGridViewBook.Rows(10).Cells(0).Value
            dr("Description") = ExportSettingsForm.DataGridViewBook.Rows(11).Cells(0).Value
            dr("Notice") = ExportSettingsForm.DataGridViewBook.Rows(12).Cells(0).Value
            dr("depth") = ExportSettingsForm.DataGridViewMaking.Rows(0).Cells(0).Value
            dr("cutDepth") = ExportSettingsForm.DataGridViewMaking.Rows(1).Cells(0).Value
            dr("CutParagraphs") = ExportSettingsForm.DataGridViewMaking.Rows(2).Cells(0).Value
            dr("CutPrefix") = ExportSettingsForm.DataGridViewMaking.Rows(3).Cells(0).Value
            dr("team") = ExportSettingsForm.DataGridViewMaking.Rows(4).Cells(0).Value
            dr("contributor") = ExportSettingsForm.DataGridViewMaking.Rows(5).Cells(0).Value
            dr("bookver") = ExportSettingsForm.DataGridViewMaking.Rows(6).Cells(0).Value
            dr("createdate") = ExportSettingsForm.DataGridViewMaking.Rows(7).Cells(0).Value
            dr("InitialStyle") = ExportSettingsForm.DataGridViewMaking.Rows(8).Cells(0).Value
            dr("IndentStyle") = ExportSettingsForm.DataGridViewMaking.Rows(9).Cells(0).Value
            dr("ImageNoteStyle") = ExportSettingsForm.DataGridViewMaking.Rows(10).Cells(0).Value
            dr("AnnotationStyle") = ExportSettingsForm.DataGridViewMaking.Rows(11).Cells(0).Value
            dr("HtmlStyle") = ExportSettingsForm.DataGridViewMaking.Rows(12).Cells(0).Value
            dr("WritingMode") = ExportSettingsForm.DataGridViewMaking.Rows(13).Cells(0).Value
            dr("ExportFormat") = ExportSettingsForm.DataGridViewMaking.Rows(14).Cells(0).Value
            ' Stores the selector grid flattened into one string; BuildSelectorText defines the
            ' separators.
            dr("selector") = BuildSelectorText()
            dr("cssname") = ExportSettingsForm.ComboBoxCssSelect.Text
            dr("cssfile") = ExportSettingsForm.TextBoxCssSelectFile.Text
            dr("bodyMargin-top") = ExportSettingsForm.ComboBoxCssDiyPageUp.Text
            dr("bodyMargin-right") = ExportSettingsForm.ComboBoxCssDiyPageRight.Text
            dr("bodyMargin-bottom") = ExportSettingsForm.ComboBoxCssDiyPageBottom.Text
            dr("bodyMargin-left") = ExportSettingsForm.ComboBoxCssDiyPageLeft.Text
            dr("bodyline-height") = ExportSettingsForm.ComboBoxCssDiyLineHeightOld.Text
            dr("pMargin-top") = ExportSettingsForm.ComboBoxCssDiyPMarginTop.Text
            dr("pMargin-bottom") = ExportSettingsForm.ComboBoxCssDiyPMarginBottom.Text
            dr("bodyfont-size") = ExportSettingsForm.ComboBoxCssDiyTextFontSizeOld.Text
            dr("bodycolor") = ExportSettingsForm.ComboBoxCssDiyTextFontColor.Text
            dr("ptext-indent") = ExportSettingsForm.ComboBoxCssDiyTextIndentOld.Text
            dr("bodytext-align") = ExportSettingsForm.ComboBoxCssDiyTextAlignOld.Text

            ' Titles starting with this four-character prefix get fixed h1 and h2 images from a
            ' subfolder of the user's Pictures folder and clear the other four image fields; every
            ' other title takes all six from the diy section of the config.
            If Microsoft.VisualBasic.Left(DefaultTitle, 4) = "南方周末" Then
                dr("h1background-image") = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\book\南方周末\backgroundh1.png"
                dr("h2background-image") = System.Environment.GetFolderPath(Environment.SpecialFolder.MyPictures) & "\book\南方周末\backgroundh2.png"
                Debug.Print(dr("h1background-image"))
                Debug.Print(dr("h2background-image"))
                dr("h3background-image") = ""
                dr("titlepagebackground-image") = ""
                dr("backcoverbackground-image") = ""
                dr("copyrightbackground-image") = ""
            Else
                dr("h1background-image") = ReadConfigValue("diy", "h1background-image", Nothing)
                dr("h2background-image") = ReadConfigValue("diy", "h2background-image", Nothing)
                dr("h3background-image") = ReadConfigValue("diy", "h3background-image", Nothing)
                dr("titlepagebackground-image") = ReadConfigValue("diy", "titlepagebackground-image", Nothing)
                dr("backcoverbackground-image") = ReadConfigValue("diy", "backcoverbackground-image", Nothing)
                dr("copyrightbackground-image") = ReadConfigValue("diy", "copyrightbackground-image", Nothing)
            End If

            dr = Nothing
            ' Counts one more modification, then writes the whole BookDataSet, not only this row,
            ' to EpubXmlPath.
            Edition.CurModifiedIniCount += 1
            BookDataSet.WriteXml(EpubXmlPath)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    '生成css选择器
    Public Function BuildSelectorText() As String
        Dim SelectorTagTemp As String = Nothing
        Dim ss As String, tt As String
        Dim SelectorTagAll As String = Nothing
        ' A backtick joins a row's cells and a tilde joins rows, e.g. rows (p, text-indent, 2em)
        ' and (h1, color, red) in a three-column grid give "p`text-indent`2em~h1`color`red".
        ss = "~"
        tt = "`"
        For K As Integer = 0 To ExportSettingsForm.DataGridViewSelectorTag.RowCount - 1
            ' Rows whose first cell is empty or only spaces are skipped entirely.
            If Trim(CType(ExportSettingsForm.DataGridViewSelectorTag.Item(0, K).Value, String)) <> "" Then
                Dim ij As String
                For i = 0 To ExportSettingsForm.DataGridViewSelectorTag.ColumnCount - 1
                    ij = Trim(CType(ExportSettingsForm.DataGridViewSelectorTag.Item(i, K).Value, String))
                    SelectorTagTemp = IIf(i = ExportSettingsForm.DataGridViewSelectorTag.ColumnCount - 1, SelectorTagTemp & ij, SelectorTagTemp & ij & tt)
                Next
                ' Each trailing empty cell leaves one trailing backtick, so a row whose last four
                ' cells are blank is dropped; in a five-column grid that means only the first cell
                ' was filled.
                If SelectorTagTemp = "`````" Or Microsoft.VisualBasic.Right(SelectorTagTemp, 4) = "````" Then SelectorTagTemp = ""
                ' The tilde is left off only after the grid's final row; if that row is skipped,
                ' the previous row's tilde remains and is trimmed below.
                If SelectorTagTemp <> "" Then SelectorTagAll = IIf(K = ExportSettingsForm.DataGridViewSelectorTag.RowCount - 1, SelectorTagAll & SelectorTagTemp, SelectorTagAll & SelectorTagTemp & ss)
                ' Reset so the next row is built from empty instead of appending to this one.
                SelectorTagTemp = ""
            End If
        Next
        If Microsoft.VisualBasic.Right(SelectorTagAll, 1) = ss Then SelectorTagAll = Microsoft.VisualBasic.Left(SelectorTagAll, Len(SelectorTagAll) - 1)
        ' Returns Nothing when no row contributes.
        Return SelectorTagAll
    End Function

    ''' <summary>
    ''' Copies one BookTable row into BookInfo and the shared depth and prefix fields; columns pair
    ''' with fields exactly as written, e.g. Author fills BookInfo.Language and Description fills
    ''' Publisher, so changing either side must keep these pairs aligned.
    ''' </summary>
    Public Sub LoadMetadataFromRow(ByVal index As Integer)

        Dim dr As DataRow = BookTable.Rows(index)
        BookInfo.Title = Trim(dr("Title").ToString)
        BookInfo.Language = Trim(dr("Author").ToString)
        BookInfo.Identifier = Trim(dr("Translator").ToString)
        ' Description is not read from the row but stamped with the current date and time.
        BookInfo.Description = "EpubSTAR-" & Format(Now(), "General Date")
        BookInfo.Subject = Trim(dr("Publisher").ToString)
        BookInfo.Relation = Trim(dr("Pubdate").ToString)
        BookInfo.Date = Trim(dr("Format").ToString)
        BookInfo.Pages = Trim(dr("Pages").ToString)
        BookInfo.Format = Trim(dr("Wordcounts").ToString)
        BookInfo.Rights = Trim(dr("isbn").ToString)
        BookInfo.Contributor = Trim(dr("Price").ToString)
        BookInfo.SeriesName = Trim(dr("Type").ToString)
        BookInfo.Publisher = Trim(dr("Description").ToString)
        BookInfo.Version = Trim(dr("Notice").ToString)
        MaxDepth = Trim(dr("depth").ToString)
        ' CutDepth is an Integer, so a blank or non-numeric cutDepth cell throws here, and this
        ' method has no Try.
        CutDepth = Trim(dr("cutDepth").ToString)
        ChapterPrefix = Trim(dr("CutPrefix").ToString)
        ' The contributor column feeds both DefaultCreator and BookInfo.SeriesIndex.
        DefaultCreator = Trim(dr("contributor").ToString)
        BookInfo.TocPath = Trim(dr("team").ToString)
        BookInfo.SeriesIndex = Trim(dr("contributor").ToString)
        BookInfo.FilePath = Trim(dr("bookver").ToString)
        ' SortKey gets today's long date and Editor the current date and time.
        BookInfo.SortKey = Date.Today.ToString("D")
        BookInfo.Editor = Now().ToString()
        dr = Nothing
    End Sub

    ''' <summary>
    ''' Fills the same targets from the form's text boxes instead of a saved row; unlike
    ''' LoadMetadataFromRow it leaves Date, Pages, Format, Rights, Contributor and Version
    ''' unchanged, and only this loader sets the page flags.
    ''' </summary>
    Public Sub LoadMetadataFromForm()

        MaxDepth = Trim(ExportSettingsForm.cbShowDepth.Text)
        ' Same implicit conversion as in LoadMetadataFromRow: non-numeric text in cbCutDepth
        ' throws.
        CutDepth = Trim(ExportSettingsForm.cbCutDepth.Text)
        ChapterPrefix = Trim(ExportSettingsForm.cbCutPrefix.Text)
        DefaultCreator = Trim(ExportSettingsForm.tbCreator.Text)
        BookInfo.Title = Trim(ExportSettingsForm.tbBookName.Text)
        BookInfo.Language = Trim(ExportSettingsForm.tbAuthor.Text)
        BookInfo.Identifier = Trim(ExportSettingsForm.tbTranslator.Text)
        BookInfo.Description = "EpubStar-" & Format(Now(), "General Date")
        BookInfo.Subject = Trim(ExportSettingsForm.tbPublisher.Text)
        BookInfo.Relation = Trim(ExportSettingsForm.tbPubDate.Text)
        BookInfo.SeriesName = Trim(ExportSettingsForm.tbBookType.Text)
        BookInfo.Publisher = Trim(ExportSettingsForm.tbDescription.Text)
        BookInfo.SeriesIndex = Trim(ExportSettingsForm.tbCreator.Text)
        BookInfo.TocPath = Trim(ExportSettingsForm.tbTeam.Text)
        BookInfo.FilePath = Trim(ExportSettingsForm.tbBookVer.Text)
        ' Uses the default date format, not the long "D" format of LoadMetadataFromRow.
        BookInfo.SortKey = Date.Today.ToString()
        BookInfo.Editor = Now().ToString()
        IncludeCoverPage = ExportSettingsForm.CheckBoxCoverPage.Checked
        IncludeTitlePage = ExportSettingsForm.CheckBoxTitlePage.Checked
        CoverPageChecked = ExportSettingsForm.CheckBoxCoverPage.Checked
        AddCopyright = ExportSettingsForm.CheckBoxAboutPage.Checked
        AddHowToRead = ExportSettingsForm.CheckBoxHowtoreadPage.Checked
        AddBackCover = ExportSettingsForm.CheckBoxCopyrightPage.Checked

    End Sub

    '检测文件结构完整性，并进行补充,并返回OPF文件名称
    Public Sub InitializeExportFolders()
        ResetState()
        ImageStyle = ReadConfigValue("Options", "ImgStyle", Nothing)
        ' With ImgStyle 0 the ImageBasic setting becomes DefaultSelectionFlag with negatives
        ' raised to 0 (e.g. -1 gives 0, 2 stays 2); any other style forces 0.
        If ImageStyle = 0 Then
            Dim img As Integer = ReadConfigValue("Options", "ImageBasic", Nothing)
            DefaultSelectionFlag = IIf(img < 0, 0, img)
        Else
            DefaultSelectionFlag = 0
        End If

        ' StylesheetName keeps "style.css" as the copy target even though CopyStyleSheet later
        ' overwrites StyleFileName from the config.
        StyleFileName = "style.css"
        StylesheetName = StyleFileName
        ' These relative paths lead from a page in OEBPS\Text to its sibling folders.
        StylesheetFolder = "../Styles"
        ImagesRelativePath = "../Images"
        ContentBasePath = "../Text"
        TempDirectory = AppDirectory & "\temp"
        ' Dir returns an empty string for a missing folder, so each level is created only when
        ' absent, parent before child: temp\DefaultTitle with META-INF and OEBPS, then Images,
        ' Text and Styles under OEBPS.
        If Dir(TempDirectory, vbDirectory) = "" Then MkDir(TempDirectory)
        BookDirectory = TempDirectory & "\" & DefaultTitle
        If Dir(BookDirectory, vbDirectory) = "" Then MkDir(BookDirectory)
        MetaInfDirectory = BookDirectory & "\META-INF"
        If Dir(MetaInfDirectory, vbDirectory) = "" Then MkDir(MetaInfDirectory)
        OutputFolder2 = BookDirectory & "\OEBPS"
        If Dir(OutputFolder2, vbDirectory) = "" Then MkDir(OutputFolder2)
        ImagesDirectory = OutputFolder2 & "\Images"
        If Dir(ImagesDirectory, vbDirectory) = "" Then MkDir(ImagesDirectory)
        OutputFolder3 = OutputFolder2 & "\Text"
        If Dir(OutputFolder3, vbDirectory) = "" Then MkDir(OutputFolder3)
        StylesDirectory = OutputFolder2 & "\Styles"
        If Dir(StylesDirectory, vbDirectory) = "" Then MkDir(StylesDirectory)
        ' Must come after StylesDirectory is created, since that folder is the copy target.
        CopyStyleSheet(CurrentRowIndex)
        ContentOpfPath = OutputFolder2 & "\content.opf"
    End Sub

    ''' <summary>
    ''' Returns the start of an XHTML page up to the html start tag; callers add head and body, and
    ''' GetXhtmlFooter closes body and html.
    ''' </summary>
    Public Function GetXhtmlHeader() As String
        ' Reads ExportFormat from the current row on each call, updating the shared field; Val
        ' turns a blank cell into 0.
        ExportFormat = Val(BookTable.Rows(CurrentRowIndex).Item("ExportFormat"))
        Dim str As String
        Select Case ExportFormat
            Case ExportFormat2.Epub2, ExportFormat2.Mobi6
                ' EPUB 2 and MOBI 6 get the XHTML 1.1 doctype; xml:lang is the UI culture name,
                ' such as zh-CN, not the book's language.
                str = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & _
              "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.1//EN""" & vbCrLf & _
            """http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd"">" & vbCrLf & _
            "<html xmlns=""http://www.w3.org/1999/xhtml"" xml:lang=""" & UiLocalizer.UiCulture.Name.ToString & """ xmlns:xml=""http://www.w3.org/XML/1998/namespace"">" & vbCrLf
            ' EPUB 3, EPUB 3.2 and MOBI 8 use the HTML5 doctype and declare the epub namespace for
            ' epub: attributes.
            Case ExportFormat2.Epub3, ExportFormat2.Epub32, ExportFormat2.Mobi8
                str = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & _
              "<!DOCTYPE html>" & vbCrLf & _
            "<html xmlns=""http://www.w3.org/1999/xhtml"" xmlns:epub=""http://www.idpf.org/2007/ops"" xml:lang=""" & UiLocalizer.UiCulture.Name.ToString & """ xmlns:xml=""http://www.w3.org/XML/1998/namespace"">" & vbCrLf
        End Select
        ' For an ExportFormat matching no case, str is never assigned and Nothing is returned.
        Return str
    End Function

    Public Function GetXhtmlFooter() As String
        Return vbCrLf & " </body>" & vbCrLf & "</html>" & vbCrLf
    End Function

    ''' <summary>
    ''' Resolves the row's stylesheet, regenerates it first for custom styles, copies it into the
    ''' book's Styles folder and then applies the row's styles.
    ''' </summary>
    Public Sub CopyStyleSheet(ByVal index As Integer)
        StyleFileName = ReadConfigValue("Style", "DefaultName", Nothing)
        Dim dr As DataRow = BookTable.Rows(index)
        ' A blank cssfile falls back to the config's DefaultFile; either way the name is taken
        ' relative to CssDirectory.
        Dim strSourceCssPath As String = CssDirectory & "\" & IIf(Trim(dr("cssfile").ToString) = "", ReadConfigValue("Style", "DefaultFile", Nothing), Trim(dr("cssfile").ToString))
        Dim color As String = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture)
        Dim strCssList As String = color & ",自定义,自訂,EpubSTAR-DIY"
        ' When the row's cssname is found in this comma-separated list of custom-style names,
        ' WriteCssWithPageBody is called with the source path before the copy below.
        If FileEncodings.ContainsToken(dr("cssname").ToString, strCssList) = True Then
            WriteCssWithPageBody(index, strSourceCssPath)
        End If
        If FileIO.FileSystem.FileExists(strSourceCssPath) Then
            ' The copy is written under StylesheetName, not StyleFileName.
            FileSystem.FileCopy(strSourceCssPath, StylesDirectory & "\" & StylesheetName)
        Else
            ' A missing source only shows a warning naming the path; nothing is thrown, and
            ' ApplyAllStyles still runs.
            MsgBox(UiLocalizer.Resources.GetString("PromptFileNotFound", UiLocalizer.UiCulture) & vbCrLf & strSourceCssPath, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
        End If
        dr = Nothing
        Call ApplyAllStyles(index)
    End Sub

End Module
End Namespace
