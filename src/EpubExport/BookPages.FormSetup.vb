' Fills the main form's grids, style list, cover settings and status bar from localized resources,
' config values and XML data files when the program starts. LoadProjectSettings drives the
' sequence: it builds grid row headers, loads the style list through LoadStylesXml, copies and
' reads the book XML, fills both grids, applies the export format and cover values, picks the
' source kind, and finally copies grid values into a new BookInfo. The shared state is
' ExportFormat and CurrentSourceKind. Every time the format changes, RefreshView copies it into
' the format menu checks, grid row 14, the status label and the save path's extension. Each grid
' is filled by fixed row index, so row order in the resource header lists must match the config
' keys used here.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Namespace EpubExport
Partial Module BookPages
#Region "全局变量"
    '------------------------------
    '组件声明
    '------------------------------
    Public CopyrightText As String
    ''' <summary>
    ''' One tooltip instance serves controls on both CssDiyForm and AboutBox. Its timing is set in
    ''' ConfigureToolTips and its texts in SetToolTips.
    ''' </summary>
    Public ToolTipHelper As New System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Holds the table read from the book XML file. LoadProjectSettings reads its "epub" table into
    ''' BookTable.
    ''' </summary>
    Public BookDataSet As New DataSet
    ''' <summary>
    ''' 变量：目标电子书格式
    ''' </summary>
    Public ExportFormat As ExportFormat2
#End Region

#Region "界面初始化"
    '-----------------------------------------------------------------------------------
    '------------------------------界面初始化与调整函数---------------------------------
    '-----------------------------------------------------------------------------------

    ''' <summary>
    ''' 初始化界面
    ''' </summary>
    Sub LoadProjectSettings()
        ' The header lists come from comma-separated resource strings. The number of entries sets
        ' how many rows each grid has, and later code addresses rows 0 to 14 of DataGridViewMaking
        ' by index.
        Dim rowHeaders() As String
        Dim i, coverHeight, coverWidth As Integer, coverColor As String
        Dim s1, s2 As String
        Dim bookRow As DataGridViewRow
        Dim padColor As Color

        rowHeaders = Regex.Split(Localization.UiLocalizer.Resources.GetString("DataGridViewBookRowHeader", Localization.UiLocalizer.UiCulture), ",")
        For i = 0 To rowHeaders.Length - 1
            With My.Forms.CssDiyForm.DataGridViewBook
                ' A row is appended only when the localizer reports it is initialized. Otherwise
                ' row i must already exist, because the header is then written by index and a
                ' missing row would throw.
                If Localization.UiLocalizer.Initialized Then
                    .Rows.Add()
                End If
                .Rows(i).HeaderCell.Value = Trim(rowHeaders(i))
            End With
        Next

        'DataGridViewMaking
        With My.Forms.CssDiyForm.DataGridViewMaking
            s1 = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingRowHeader", Localization.UiLocalizer.UiCulture)
            rowHeaders = Regex.Split(s1, ",")
            For i = 0 To rowHeaders.Length - 1
                If Localization.UiLocalizer.Initialized Then
                    .Rows.Add()
                End If
                .Rows(i).HeaderCell.Value = Trim(rowHeaders(i))
            Next
            ' Tooltips go on column 0 of rows 0 to 14. This needs at least fifteen entries in the
            ' DataGridViewMakingRowHeader resource string.
            .Item(0, 0).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText0", Localization.UiLocalizer.UiCulture)
            .Item(0, 1).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText1", Localization.UiLocalizer.UiCulture)
            .Item(0, 2).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText2", Localization.UiLocalizer.UiCulture)
            .Item(0, 3).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText3", Localization.UiLocalizer.UiCulture)
            .Item(0, 4).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText4", Localization.UiLocalizer.UiCulture)
            .Item(0, 5).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText5", Localization.UiLocalizer.UiCulture)
            .Item(0, 6).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText6", Localization.UiLocalizer.UiCulture)
            .Item(0, 7).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText7", Localization.UiLocalizer.UiCulture)
            .Item(0, 8).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText8", Localization.UiLocalizer.UiCulture)
            .Item(0, 9).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText9", Localization.UiLocalizer.UiCulture)
            .Item(0, 10).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText10", Localization.UiLocalizer.UiCulture)
            .Item(0, 11).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText11", Localization.UiLocalizer.UiCulture)
            .Item(0, 12).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText12", Localization.UiLocalizer.UiCulture)
            .Item(0, 13).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText13", Localization.UiLocalizer.UiCulture)
            .Item(0, 14).ToolTipText = Localization.UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText14", Localization.UiLocalizer.UiCulture)
        End With

        ' Layout is set before LoadStylesXml fills ComboBoxCssSelect. The SelectedIndex read from
        ' config further down depends on that list already being filled.
        My.Forms.CssDiyForm.InitializeLayout()
        'Load styles.xml
        LoadStylesXml()
        My.Forms.CssDiyForm.TabPageCover.ToolTipText = Localization.UiLocalizer.Resources.GetString("TabPageCoverToolTipText", Localization.UiLocalizer.UiCulture)

        ' The template is copied over EpubXmlPath with overwrite enabled, so each start reads a
        ' fresh copy of the template rather than whatever the previous session left at that path.
        If My.Computer.FileSystem.FileExists(TemplateEpubXmlPath) Then
            My.Computer.FileSystem.CopyFile(TemplateEpubXmlPath, EpubXmlPath, True)
        Else
            s1 = Localization.UiLocalizer.Resources.GetString("PromptEpubxmlres", Localization.UiLocalizer.UiCulture)
            MsgBox(s1, MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
            HtmlExport.DocumentExporter.ReleaseWordObjects()
            My.Forms.CssDiyForm.Close()
        End If

        If My.Computer.FileSystem.FileExists(EpubXmlPath) Then
            BookDataSet.ReadXml(EpubXmlPath)
        Else
            s1 = Localization.UiLocalizer.Resources.GetString("PromptEpubxml", Localization.UiLocalizer.UiCulture)
            MsgBox(s1 & vbCrLf & EpubXmlPath, MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
            HtmlExport.DocumentExporter.ReleaseWordObjects()
            My.Forms.CssDiyForm.Close()
        End If
        ' BookTable takes the "epub" table by name. LoadBookDetails, called below, runs after this
        ' assignment.
        BookTable = BookDataSet.Tables("epub")

        With My.Forms.CssDiyForm.DataGridViewBookList
            .Visible = False
            .Visible = True
        End With

        LoadBookDetails()

        Dim p As String
        With My.Forms.CssDiyForm.DataGridViewBook
            .Rows(0).Cells(0).Value = ReadConfigValue("Bookinfo", "Title", Nothing)
            .Rows(1).Cells(0).Value = ReadConfigValue("Bookinfo", "Author", Nothing)
            .Rows(2).Cells(0).Value = ReadConfigValue("Bookinfo", "Translator", Nothing)
            .Rows(3).Cells(0).Value = ReadConfigValue("Bookinfo", "Publisher", Nothing)
            .Rows(4).Cells(0).Value = ReadConfigValue("Bookinfo", "Pubdate", Nothing)
            .Rows(5).Cells(0).Value = ReadConfigValue("Bookinfo", "Format", Nothing)
            .Rows(6).Cells(0).Value = ReadConfigValue("Bookinfo", "Pages", Nothing)
            .Rows(7).Cells(0).Value = ReadConfigValue("Bookinfo", "Wordcounts", Nothing)
            .Rows(8).Cells(0).Value = ReadConfigValue("Bookinfo", "isbn", Nothing)
            .Rows(9).Cells(0).Value = ReadConfigValue("Bookinfo", "Price", Nothing)
            .Rows(10).Cells(0).Value = ReadConfigValue("Bookinfo", "Type", Nothing)
            .Rows(11).Cells(0).Value = ReadConfigValue("Bookinfo", "Description", Nothing)
            p = ReadConfigValue("Bookinfo", "Notice", Nothing)
            ' An empty or missing Notice falls back to the localized default text. In VB a Nothing
            ' string compares equal to "", so both cases take the default. IIf evaluates both
            ' branches, so the resource lookup always runs.
            .Rows(12).Cells(0).Value = IIf(p = "", Localization.UiLocalizer.Resources.GetString("strNoticeText", Localization.UiLocalizer.UiCulture), p)
        End With

        With My.Forms.CssDiyForm.DataGridViewMaking
            .Rows(0).Cells(0).Value = ReadConfigValue("Options", "TocDepth", Nothing)
            .Rows(1).Cells(0).Value = ReadConfigValue("Options", "CutDepth", Nothing)
            .Rows(2).Cells(0).Value = ReadConfigValue("Options", "CutParagraphs", Nothing)
            .Rows(3).Cells(0).Value = ReadConfigValue("Options", "CutFileName", Nothing)
            .Rows(4).Cells(0).Value = ReadConfigValue("Options", "Team", Nothing)
            p = ReadConfigValue("Options", "Creator", Nothing)
            ' VB string comparison treats "" as equal to Nothing, so an empty Creator value also
            ' falls back to the Windows login name.
            If p = Nothing Then p = Environment.UserName '获取负责制作人初始默认为当前系统登录用户
            .Rows(5).Cells(0).Value = p
            .Rows(6).Cells(0).Value = ReadConfigValue("Options", "BookVer", Nothing)
            ' The production date is never read from config. It is always today's date in the
            ' current culture's long date pattern.
            .Rows(7).Cells(0).Value = Date.Today.ToString("D")
            .Rows(8).Cells(0).Value = ReadConfigValue("Options", "InitialStyle", Nothing)
            .Rows(9).Cells(0).Value = ReadConfigValue("Options", "IndentStyle", Nothing)
            .Rows(10).Cells(0).Value = ReadConfigValue("Options", "ImageNoteStyle", Nothing)
            .Rows(11).Cells(0).Value = ReadConfigValue("Options", "AnnotationStyle", Nothing)
            .Rows(12).Cells(0).Value = ReadConfigValue("Options", "HtmlStyle", Nothing)
            .Rows(13).Cells(0).Value = ReadConfigValue("Options", "WritingMode", Nothing)
            ' Row 14 first shows the raw config text. RefreshView below overwrites it with
            ' Val(ExportFormat), so after loading it holds the numeric enum value.
            .Rows(14).Cells(0).Value = ReadConfigValue("Options", "ExportFormat", Nothing)    '保存文件格式初始化
            ' In the bdINI edition the first four making rows (TocDepth, CutDepth, CutParagraphs,
            ' CutFileName) are locked against editing.
            If Edition.Level = CssItem.bdINI Then
                .Rows(0).ReadOnly = True
                .Rows(1).ReadOnly = True
                .Rows(2).ReadOnly = True
                .Rows(3).ReadOnly = True
            End If
        End With

        ' With Option Strict Off, the config string is converted implicitly to the enum. A numeric
        ' text such as "1" becomes that enum member, while non-numeric text would throw an
        ' InvalidCastException.
        ExportFormat = ReadConfigValue("Options", "ExportFormat", Nothing) '保存文件格式初始化
        RefreshView()

        With My.Forms.CssDiyForm
            .ComboBoxCssDiyPageUp.Text = ReadConfigValue("diy", "bodyMargin-top", Nothing)
            .ComboBoxCssDiyPageRight.Text = ReadConfigValue("diy", "bodyMargin-right", Nothing)
            .ComboBoxCssDiyPageBottom.Text = ReadConfigValue("diy", "bodyMargin-bottom", Nothing)
            .ComboBoxCssDiyPageLeft.Text = ReadConfigValue("diy", "bodyMargin-left", Nothing)
            .ComboBoxCssDiyLineHeightOld.Text = ReadConfigValue("diy", "line-height", Nothing)
            .ComboBoxCssDiyPMarginTop.Text = ReadConfigValue("diy", "pMargin-top", Nothing)
            .ComboBoxCssDiyPMarginBottom.Text = ReadConfigValue("diy", "pMargin-bottom", Nothing)
            .ComboBoxCssDiyTextFontSizeOld.Text = ReadConfigValue("diy", "font-size", Nothing)
            .ComboBoxCssDiyTextFontColor.Text = ReadConfigValue("diy", "font-color", Nothing)
            .ComboBoxCssDiyTextIndentOld.Text = ReadConfigValue("diy", "text-indent", Nothing)
            .ComboBoxCssDiyTextAlignOld.Text = ReadConfigValue("diy", "text-align", Nothing)
            If Edition.Level = CssItem.bdINI Then
                .SplitContainerssCssDiyAdvance.Enabled = False
                .RadioButtonCssDiyAdvance.Enabled = False
            End If
        End With

        ' The index from config is applied to the list that LoadStylesXml and PopulateCssList
        ' filled earlier. It must lie within the item count, or the setter throws.
        My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex = ReadConfigValue("Style", "DefaultID", Nothing)
        ' The width and height are converted implicitly to Integer. They go to the up-down boxes
        ' as text and to FitCoverPadToPanel, which sizes the preview pad.
        coverWidth = ReadConfigValue("Cover", "Width", Nothing)
        coverHeight = ReadConfigValue("Cover", "Height", Nothing)
        My.Forms.CssDiyForm.DomainUpDownCoverWidth.Text = CStr(coverWidth)
        My.Forms.CssDiyForm.DomainUpDownCoverHeight.Text = CStr(coverHeight)
        FitCoverPadToPanel(coverWidth, coverHeight)
        '设置封面背景色
        coverColor = ReadConfigValue("Cover", "Color", Nothing)
        ' Val parses the stored text as hexadecimal, and FromArgb takes the alpha value from the
        ' top byte. Stored text "FFFFFFFF" gives -1, which is opaque white. Six-digit text such as
        ' "FF0000" gives 16711680, which is red with alpha 0, so it is fully transparent.
        padColor = Color.FromArgb(Val("&H" & coverColor))
        My.Forms.CssDiyForm.PanelCoverPad.BackColor = padColor
        RefreshCoverPreview()
        '======
        'Word源文件支持判断
        '======
        If CanCreateWord() Then
            'Word检测通过
            '初始化为Word to Epub
            CurrentSourceKind = ExportMode.Doc
            My.Forms.CssDiyForm.ToolStripStatusLabelEpubMod.Text = "Word to Epub"
        Else
            'Word环境检测不通过
            s2 = Localization.UiLocalizer.Resources.GetString("PromptWordsetup", Localization.UiLocalizer.UiCulture)
            MsgBox(s2, MsgBoxStyle.Information)
            CurrentSourceKind = ExportMode.Txt
            My.Forms.CssDiyForm.ToolStripStatusLabelEpubMod.Text = "Text to Epub"
        End If
        '==================
        '程序初始化时新建对象
        BookInfo = Nothing
        ' A new metadata object is built on each load, so values from any earlier load are dropped
        ' before the grid values are copied in.
        BookInfo = New Ebook.Metadata.BookMetadata
        '将DataGridViewBook的数据放入BookInfo中
        For Each bookRow In My.Forms.CssDiyForm.DataGridViewBook.Rows
            ' Rows are matched by their header text, which came from the localized resource
            ' string. A row whose header equals none of these labels is skipped and leaves its
            ' BookInfo property at its default.
            Select Case bookRow.HeaderCell.Value
                Case "书名", "报刊"
                    BookInfo.Title = bookRow.Cells(0).Value
                Case "作者"
                    BookInfo.Language = bookRow.Cells(0).Value
                Case "译者"
                    BookInfo.Identifier = bookRow.Cells(0).Value
                Case "刊期"
                    BookInfo.Coverage = bookRow.Cells(0).Value
                Case "出版"
                    BookInfo.Subject = bookRow.Cells(0).Value
                Case "出版日期"
                    BookInfo.Relation = bookRow.Cells(0).Value
                Case "开本"
                    BookInfo.Date = bookRow.Cells(0).Value
                Case "页码"
                    BookInfo.Pages = bookRow.Cells(0).Value
                Case "字数"
                    BookInfo.Format = bookRow.Cells(0).Value
                Case "ISBN"
                    BookInfo.Rights = bookRow.Cells(0).Value
                Case "定价"
                    BookInfo.Contributor = bookRow.Cells(0).Value
                Case "类别"
                    BookInfo.SeriesName = bookRow.Cells(0).Value
                Case "编校团队"
                    BookInfo.TocPath = bookRow.Cells(0).Value
                Case "排版制作"
                    BookInfo.SeriesIndex = bookRow.Cells(0).Value
                Case "制作版本"
                    BookInfo.FilePath = bookRow.Cells(0).Value
                Case "制作时间"
                    BookInfo.SortKey = bookRow.Cells(0).Value
            End Select
        Next
    End Sub

    ''' <summary>
    ''' 调用语言设置、单上下文菜单及域功能禁用
    ''' </summary>
    Sub UpdateMenuStates()
        ' The language menus are updated before the feature menus. The two calls share no state,
        ' so their order does not affect the result.
        UpdateLanguageMenus()
        UpdateFeatureMenus()
    End Sub

    ''' <summary>
    ''' 启用app支持的语言
    ''' </summary>
    Sub UpdateLanguageMenus()
        With My.Forms.CssDiyForm
            ' Only the listed edition levels change the menu state. Any other Edition.Level value
            ' leaves each language item as it was.
            Select Case Edition.Level
                Case CssItem.bdINI
                    .ToolStripMenuItemLanguageZhCN.Enabled = False
                    .ToolStripMenuItemLanguageZhTW.Enabled = False
                    .ToolStripMenuItemLanguageZhHK.Enabled = False
                    .ToolStripMenuItemLanguageZhMO.Enabled = False
                    .ToolStripMenuItemLanguageZhSG.Enabled = False
                    .ToolStripMenuItemLanguageEn.Enabled = False
                    .ToolStripMenuItemLanguageDe.Enabled = False
                    .ToolStripMenuItemLanguageEs.Enabled = False
                    .ToolStripMenuItemLanguageOS.Enabled = False
                Case CssItem.bdLite, CssItem.bdStandard, CssItem.bdPro, CssItem.bdFull
                    .ToolStripMenuItemLanguageZhCN.Enabled = True
                    .ToolStripMenuItemLanguageZhTW.Enabled = True
                    .ToolStripMenuItemLanguageZhHK.Enabled = True
                    .ToolStripMenuItemLanguageZhMO.Enabled = True
                    .ToolStripMenuItemLanguageZhSG.Enabled = True
                    .ToolStripMenuItemLanguageEn.Enabled = True
                    .ToolStripMenuItemLanguageDe.Enabled = True
                    .ToolStripMenuItemLanguageEs.Enabled = True
                    .ToolStripMenuItemLanguageOS.Enabled = True
            End Select
        End With
    End Sub

    ''' <summary>
    ''' 单上下文菜单启用禁用、域功能启用禁用
    ''' </summary>
    Sub UpdateFeatureMenus()
        ' The wallpaper, save-INI and default items are disabled only in the bdINI edition and
        ' enabled in every other edition.
        My.Forms.CssDiyForm.ToolStripMenuItemWallpaper.Enabled = IIf(Edition.Level = CssItem.bdINI, False, True)
        My.Forms.CssDiyForm.ToolStripMenuItemSaveINI.Enabled = IIf(Edition.Level = CssItem.bdINI, False, True)
        My.Forms.CssDiyForm.ToolStripMenuItemDefault.Enabled = IIf(Edition.Level = CssItem.bdINI, False, True)
    End Sub

    ''' <summary>
    ''' 托付执行按钮提示
    ''' </summary>
    Sub ConfigureToolTips()
        With ToolTipHelper
            ' The delays are in milliseconds. ShowAlways lets tooltips appear even when the form
            ' is not the active window.
            .AutoPopDelay = 5000
            .InitialDelay = 1000
            .ReshowDelay = 500
            .ShowAlways = True
            SetToolTips()
        End With
    End Sub

    ''' <summary>
    ''' 设置保存文件格式、txt to Word将s从word设置项中传入
    ''' </summary>
    Sub SetExportFormat(ByVal s As String)
        ' Matching ignores case, so "EPUB3" selects Epub3. An unrecognized string leaves
        ' ExportFormat unchanged, but RefreshView still runs. A Nothing argument throws at
        ' ToLower.
        Select Case s.ToLower
            Case "epub2"
                ExportFormat = ExportFormat2.Epub2
            Case "epub3"
                ExportFormat = ExportFormat2.Epub3
            Case "epub32"
                ExportFormat = ExportFormat2.Epub32
            Case "mobi6"
                ExportFormat = ExportFormat2.Mobi6
            Case "mobi8"
                ExportFormat = ExportFormat2.Mobi8
        End Select
        RefreshView()
    End Sub

    ''' <summary>
    ''' 最终执行转换格式代码分拆
    ''' </summary>
    Sub RefreshView()
        ' Each step reads the shared ExportFormat or CurrentSourceKind, so all four must run after
        ' either value changes to keep the menu, grid, status bar and path in agreement.
        My.Forms.CssDiyForm.RefreshExportFormatChecks() '同步菜单
        UpdateFormatRow() '同步设定变量
        UpdateStatusLabel() '同步状态栏
        UpdateSavePath() '同步路径
    End Sub

    ''' <summary>
    ''' 设置项同步设定变量
    ''' </summary>
    Sub UpdateFormatRow()
        ' Val turns the enum into its numeric value, which is the same numeric form that
        ' LoadProjectSettings reads back from the ExportFormat config key.
        My.Forms.CssDiyForm.DataGridViewMaking.Rows(14).Cells(0).Value = Val(ExportFormat)
    End Sub

    ''' <summary>
    ''' 同步变量至状态栏
    ''' </summary>
    Sub UpdateStatusLabel()
        Dim t1, t2 As String
        t1 = ""
        t2 = ""
        ' Doc and Wps both show as "Word". A source kind not listed leaves t1 empty, giving a
        ' label such as " to EPUB".
        Select Case CurrentSourceKind
            Case ExportMode.Doc, ExportMode.Wps
                t1 = "Word"
            Case ExportMode.Txt
                t1 = "Text"
            Case ExportMode.Texts
                t1 = "Texts"
            Case ExportMode.Markdown
                t1 = "Markdown"
            Case ExportMode.Html
                t1 = "Html"
            Case ExportMode.Chm
                t1 = "Chm"
        End Select
        t2 = ""
        ' All three EPUB variants share one label, and both Mobi variants share another. Any other
        ' value leaves t2 empty.
        Select Case ExportFormat
            Case ExportFormat2.Epub2, ExportFormat2.Epub3, ExportFormat2.Epub32
                t2 = "EPUB"
            Case ExportFormat2.Mobi6, ExportFormat2.Mobi8
                t2 = "Mobi"
        End Select
        My.Forms.CssDiyForm.ToolStripStatusLabelEpubMod.Text = t1 & " to " & t2
    End Sub

    ''' <summary>
    ''' 同步状态栏，修改路径中的文件后缀名
    ''' </summary>
    Sub UpdateSavePath()
        Dim t1, t2 As String
        t1 = ""
        ' An export format not listed leaves t1 empty. The replacement then strips the extension
        ' text, so "a.epub" would become "a.".
        Select Case ExportFormat
            Case ExportFormat2.Epub2, ExportFormat2.Epub3, ExportFormat2.Epub32
                t1 = "epub"
            Case ExportFormat2.Mobi6, ExportFormat2.Mobi8
                t1 = "mobi"
        End Select
        t2 = My.Forms.CssDiyForm.tbPathSave.Text.Trim
        ' The pattern matches the run after the last dot, so "C:\Books\a.epub"
        ' becomes "C:\Books\a.mobi". A name with no dot, such as "C:\Books\name", is
        ' left as it is. A path ending in a dot or separator is
        ' left as it is, and an empty box stays empty.
        t2 = IIf(t2 = "", "", Regex.Replace(t2, "(?<=\.)[^\.\\/:*?""<>|\r\n]+$", t1))
        ' The result is trimmed again before being written back, so the box never keeps leading or
        ' trailing spaces after a format change.
        My.Forms.CssDiyForm.tbPathSave.Text = t2.Trim
    End Sub

    ''' <summary>
    ''' 设置默认翻译
    ''' </summary>
    Sub SetToolTips()
        ' Texts are read from resources under the current UI culture, so this must run again after
        ' a language change to update the tooltips.
        With ToolTipHelper
            .SetToolTip(My.Forms.CssDiyForm.ComboBoxCssSelect, Localization.UiLocalizer.Resources.GetString("ComboBoxCssSelectToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.CssDiyForm.TextBoxCssSelectFile, Localization.UiLocalizer.Resources.GetString("TextBoxCssSelectFileToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.CssDiyForm.ButtonCSSDowndoad, Localization.UiLocalizer.Resources.GetString("ButtonCSSDowndoadToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.CssDiyForm.ButtonCssAdd, Localization.UiLocalizer.Resources.GetString("ButtonCssAddToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.CssDiyForm.ToolStripAD, Localization.UiLocalizer.Resources.GetString("ToolStripADToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.CssDiyForm.ComboBoxCssDiyTextIndentOld, Localization.UiLocalizer.Resources.GetString("ComboBoxCssDiyTextIndentOldToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.CssDiyForm.PictureBoxCover, Localization.UiLocalizer.Resources.GetString("PictureBoxCoverToolTipText", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.AboutBox.LabelCopyright, CopyrightText)
            .SetToolTip(My.Forms.AboutBox.LabelCompanyName, Localization.UiLocalizer.Resources.GetString("AboutLabelCompanyNameToolTip", Localization.UiLocalizer.UiCulture))
            .SetToolTip(My.Forms.AboutBox.TextBoxDescription, Localization.UiLocalizer.Resources.GetString("AboutTextBoxDescriptionToolTip", Localization.UiLocalizer.UiCulture))
        End With
    End Sub
#End Region

#Region "默认样式表初始化"
    '-----------------------------------------------------------------------------------
    '--------------------------------默认样式表初始化-----------------------------------
    '-----------------------------------------------------------------------------------
    ''' <summary>
    ''' 读取默认设置的style.xml设置到界面中
    ''' </summary>
    Sub LoadStylesXml()
        '读取默认设置的style.xml

        If My.Computer.FileSystem.FileExists(StylesXmlPath) Then
            ' ReadXml fills CssDataSet, whose "Style" table becomes StyleTable below. Both
            ' LoadStyleMetadataAndUpdate and PopulateCssList read that table, so the order
            ' matters.
            CssDataSet.ReadXml(StylesXmlPath)
        Else
            Dim s = Localization.UiLocalizer.Resources.GetString("PromptFileErrer", Localization.UiLocalizer.UiCulture)
            MsgBox(s & vbCrLf & AppDirectory & "\styles.xml", MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
            HtmlExport.DocumentExporter.ReleaseWordObjects()
            My.Forms.CssDiyForm.Close()
        End If

        '读取控件状态，放到内存
        StyleTable = CssDataSet.Tables("Style")

        ' Style metadata is processed before the combo box is rebuilt, so the list shows the rows
        ' as that step leaves them.
        LoadStyleMetadataAndUpdate()
        PopulateCssList()
    End Sub

    ''' <summary>
    ''' Rebuilds the style combo box with one item per StyleTable row, in row order, and keeps the
    ''' current selection. When nothing is selected yet, as on the first fill, it uses DefaultID
    ''' from config instead.
    ''' </summary>
    Sub PopulateCssList()
        ' The index is captured before Items.Clear, because clearing resets SelectedIndex to -1.
        Dim selectedIndex As Integer = My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex
        If selectedIndex < 0 Then selectedIndex = ReadConfigValue("Style", "DefaultID", Nothing)
        My.Forms.CssDiyForm.ComboBoxCssSelect.Items.Clear()
        '作者、时间、自定义、版本
        Dim authorInfo, itemText As String
        authorInfo = Nothing : itemText = Nothing
        Dim diyName, diyNames As String
        diyName = Localization.UiLocalizer.Resources.GetString("strCssDiy", Localization.UiLocalizer.UiCulture)
        ' The list joins the localized DIY name with fixed DIY names in other languages. This lets
        ' a DIY style be recognized by its stored name whatever the UI language.
        diyNames = diyName & ",自定义,自訂,EpubSTAR-DIY"
        For Each dr As DataRow In StyleTable.Rows
            ' Each row is replaced by its localized form before its name, author, date and version
            ' are read.
            dr = Localization.UiLocalizer.LocalizeCssRow(dr)
            ' A row whose trimmed name is found in the DIY list by ContainsToken shows only the
            ' localized DIY label. Any other row shows name, version, then author and date in
            ' parentheses. For example, name "Classic", version "1.2", author "X" and date "D"
            ' give "Classic 1.2 (X,D)".
            If Ebook.Text.FileEncodings.ContainsToken(Trim(dr("cssname")), diyNames) Then
                itemText = diyName
            Else
                authorInfo = " (" & dr("cssauthor") & "," & dr("cssdate") & ")"
                itemText = dr("cssname") & " " & dr("cssver") & authorInfo
            End If
            My.Forms.CssDiyForm.ComboBoxCssSelect.Items.Add(itemText)
        Next
        ' The restored index must be below the new item count, or the ComboBox setter throws
        ' ArgumentOutOfRangeException. This matters when the style table has fewer rows than
        ' before.
        My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex = selectedIndex
    End Sub

#End Region

End Module

End Namespace
