Imports System.Text.RegularExpressions
Imports EpubExport

Namespace Localization
''' <summary>
''' Its public fields are shared by every member here: InitializeCulture sets Resources,
''' CurrentCulture and UiCulture, and IsMultiFileMode switches the CSS lookups to the "_Multi" keys.
''' </summary>
Module UiLocalizer

#Region "主窗体用变量"  '请与Cs.vb同步

    '语言相关属性
    '予设语言
    Public Initialized As Boolean

    '主窗体多语言
    Public Resources As System.Resources.ResourceManager

    '当前语言
    Public CurrentCulture As System.Globalization.CultureInfo

    '界面显示语言
    Public UiCulture As System.Globalization.CultureInfo

    '多语言属性相关
    Public IsMultiFileMode As Boolean

#End Region

#Region "LanguageSub"
    '语言文件集合调用
    '根据语言不同更换语言文件集合调用
    Public Sub InitializeCulture()
        '根据系统属性的CurrentCulture,创建一个新的CultureInfo对象,并赋值给CurrentUICulture

        '设定变量
        CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture

        'As Resources语言文件集合名称
        Dim ra As String = CurrentCulture.Name

        '强制当前线程使用 ra 文化信息  EpubSTAR.resources en-US.resources zh-CN.resources
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(ra)
        '界面显示语言
        '设定变量
        UiCulture = System.Threading.Thread.CurrentThread.CurrentUICulture

        '非中文语言 默认英文
        If UiCulture.TwoLetterISOLanguageName = "zh" Then
        Else
            '默认英文
            My.Forms.CssDiyForm.SetLanguage("en")
        End If

        '语言栏设置 CurrentCulture
        CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture

        '非中文语言
        If CurrentCulture.TwoLetterISOLanguageName = "zh" Then
            '默认zh-cn
        Else
            '默认英文en
            Dim ci As New System.Globalization.CultureInfo("en")
            ' The thread culture is replaced after UiCulture was captured, so for a system culture
            ' such as "de-DE" UiCulture stays "de-DE" while the thread formats as neutral "en".
            ' The CurrentCulture field was read before this assignment, so it still holds the
            ' original culture, not "en".
            System.Threading.Thread.CurrentThread.CurrentCulture = ci
        End If

        '调用指定的资源集
        Resources = New System.Resources.ResourceManager("EpubSTAR.resources", System.Reflection.Assembly.GetExecutingAssembly())

        ' Debug methods are conditional on the DEBUG symbol, so this prints only in debug builds;
        ' it shows the base name the manager will search satellite resources under.
        System.Diagnostics.Debug.Print("rm:" & Resources.BaseName)
    End Sub

    '根据语言不同更换语言窗体控件
    Public Sub ApplyLocalizedUi(ByVal MultiLingualTempIni As Boolean)

        '主窗体多语言
        '设定变量
        'logo,NewVersionInfo Info
        Dim logo As Image
        ' This second manager holds per-language images and long texts under suffixed key names,
        ' so here the key, not the thread UI culture, chooses the variant.
        Dim rm As System.Resources.ResourceManager = EpubStar.LocalizedStrings.ResourceManager

        'Select Case 检测语言 zh-CN和zh-SG显示中文
        Select Case System.Threading.Thread.CurrentThread.CurrentUICulture.Name
            ' Matching is on the exact culture name: "zh-CN" and "zh-SG" get the simplified
            ' assets, while a neutral "zh" or "zh-Hans" name matches no Chinese case and falls
            ' through to the English branch.
            Case "zh-CN", "zh-SG"

                ' GetObject returns Nothing for a missing key, which CType passes through, so a
                ' missing image leaves the toolbar with no background rather than failing here.
                logo = CType(rm.GetObject("EpubSTARlogo_zh_CN"), Image)
                BookPages.CopyrightYear = "[C]2010-2013, Sample Maker(示例作者). All rights reserved."
                BookPages.AboutText = rm.GetObject("about_zh_CN")
                BookPages.CopyrightText = rm.GetObject("author_zh_CN")

                '创建Word文件用的模板文件不同，主要是繁简不同造成的
                BookPages.WordTemplatePath = """" & BookPages.DataFolder & "\EpubSTARWordTemplate.zh-Hans.dot" & """"

            ' Only these three traditional-script regions get the traditional assets; for example
            ' "zh-TW" selects the "_zh_TW" keys and the zh-Hant template.
            Case "zh-TW", "zh-HK", "zh-MO" '繁体 添加可制作繁体epub文字的地区，其他不作考虑
                logo = CType(rm.GetObject("EpubSTARlogo_zh_TW"), Image)
                BookPages.CopyrightYear = "[C]2010-2013, Sample Maker(示例作者). All rights reserved."
                BookPages.AboutText = rm.GetObject("about_zh_TW")
                BookPages.CopyrightText = rm.GetObject("author_zh_TW")

                ' The path is stored with literal quote characters around it: with DataFolder
                ' "C:\Data" the value is the quoted string
                ' "C:\Data\EpubSTARWordTemplate.zh-Hant.dot", so any code needing the bare path
                ' must strip the quotes.
                BookPages.WordTemplatePath = """" & BookPages.DataFolder & "\EpubSTARWordTemplate.zh-Hant.dot" & """"

            ' Every culture not listed above, including neutral and invariant cultures, gets the
            ' English logo, texts and template.
            Case Else '英语
                logo = CType(rm.GetObject("EpubSTARlogo_en"), Image)
                BookPages.CopyrightYear = "[C]2010-2013, Sample Maker(Sam Example). All rights reserved."
                BookPages.AboutText = rm.GetObject("about_en")
                BookPages.CopyrightText = rm.GetObject("author_en")

                BookPages.WordTemplatePath = """" & BookPages.DataFolder & "\EpubSTARWordTemplate.en.dot" & """"

        End Select

        ' Every branch of the Select assigns logo, so the assignment never sees an unset variable.
        My.Forms.CssDiyForm.ToolStripTop.BackgroundImage = logo

        '窗体控件
        With My.Forms.CssDiyForm
            ' GetString without a culture argument resolves against the thread CurrentUICulture
            ' set in InitializeCulture. Resources must already exist, so calling this Sub before
            ' InitializeCulture fails on the first caption. A key absent from every resource set
            ' returns Nothing and leaves the control text empty.
            .btCoverOpen.Text = Resources.GetString("btCoverOpen")
            .butExit.Text = Resources.GetString("butExit")
            .butObject.Text = Resources.GetString("butObject")
            .butOneClick.Text = Resources.GetString("butOneClick")
            .butSource.Text = Resources.GetString("butSource")
            .ButtonAdd.Text = Resources.GetString("ButtonAdd")
            .ButtonApply.Text = Resources.GetString("ButtonApply")
            .ButtonBookInfoMore.Text = Resources.GetString("ButtonBookInfoMore")
            .ButtonBookMakingMore.Text = Resources.GetString("ButtonBookMakingMore")
            .ButtonCancel.Text = Resources.GetString("ButtonCancel")
            .ButtonCover.Text = Resources.GetString("ButtonCover")
            .ButtonCssAdd.Text = Resources.GetString("ButtonCssAdd")
            .ButtonCssDiySave.Text = Resources.GetString("ButtonCssDiySave")
            .ButtonCssDiySaveSimple.Text = Resources.GetString("ButtonCssDiySaveSimple")
            .ButtonCSSDowndoad.Text = Resources.GetString("ButtonCSSDowndoad")
            .ButtonSave.Text = Resources.GetString("ButtonSave")
            .CheckBoxAboutPage.Text = Resources.GetString("CheckBoxAboutPage")
            .CheckBoxContentsPage.Text = Resources.GetString("CheckBoxContentsPage")
            .CheckBoxCopyrightPage.Text = Resources.GetString("CheckBoxCopyrightPage")
            .CheckBoxCoverPage.Text = Resources.GetString("CheckBoxCoverPage")
            .CheckBoxHowtoreadPage.Text = Resources.GetString("CheckBoxHowtoreadPage")
            .CheckBoxTitlePage.Text = Resources.GetString("CheckBoxTitlePage")
            .GroupBoxCssDiyLineHeight.Text = Resources.GetString("GroupBoxCssDiyLineHeight")
            .GroupBoxCssDiyPage.Text = Resources.GetString("GroupBoxCssDiyPage")
            .GroupBoxCssDiyText.Text = Resources.GetString("GroupBoxCssDiyText")
            .Label1.Text = Resources.GetString("Label1")
            .Label11.Text = Resources.GetString("Label11")
            .Label12.Text = Resources.GetString("Label12")
            .Label13.Text = Resources.GetString("Label13")
            .Label15.Text = Resources.GetString("Label15")
            .Label16.Text = Resources.GetString("Label16")
            .Label17.Text = Resources.GetString("Label17")
            .Label18.Text = Resources.GetString("Label18")
            .Label19.Text = Resources.GetString("Label19")
            .Label2.Text = Resources.GetString("Label2")
            .Label20.Text = Resources.GetString("Label20")
            .Label21.Text = Resources.GetString("Label21")
            .Label22.Text = Resources.GetString("Label22")
            .Label23.Text = Resources.GetString("Label23")
            .Label24.Text = Resources.GetString("Label24")
            .Label25.Text = Resources.GetString("Label25")
            .Label26.Text = Resources.GetString("Label26")
            .Label27.Text = Resources.GetString("Label27")
            .Label28.Text = Resources.GetString("Label28")
            .Label29.Text = Resources.GetString("Label29")
            .Label3.Text = Resources.GetString("Label3")
            .Label30.Text = Resources.GetString("Label30")
            .Label31.Text = Resources.GetString("Label31")
            .Label32.Text = Resources.GetString("Label32")
            .Label34.Text = Resources.GetString("Label34")
            .Label36.Text = Resources.GetString("Label36")
            .Label37.Text = Resources.GetString("Label37")
            .Label6.Text = Resources.GetString("Label6")
            .Label9.Text = Resources.GetString("Label9")
            .LabelAuthor.Text = Resources.GetString("LabelAuthor")
            .LabelBookAdd1.Text = Resources.GetString("LabelBookAdd1")
            .LabelBookAdd2.Text = Resources.GetString("LabelBookAdd2")
            .LabelBookAdd3.Text = Resources.GetString("LabelBookAdd3")
            .LabelBookName.Text = Resources.GetString("LabelBookName")
            .LabelCoverAuthor.Text = Resources.GetString("LabelCoverAuthor")
            .LabelCoverBackgroud.Text = Resources.GetString("LabelCoverBackgroud")
            .LabelCoverBookname.Text = Resources.GetString("LabelCoverBookname")
            .LabelCoverContributor.Text = Resources.GetString("LabelCoverContributor")
            .LabelCoverHeight.Text = Resources.GetString("LabelCoverHeight")
            .LabelCoverLogo.Text = Resources.GetString("LabelCoverLogo")
            .LabelCoverLogoText.Text = Resources.GetString("LabelCoverLogoText")
            .LabelCoverMaker.Text = Resources.GetString("LabelCoverMaker")
            .LabelCoverPubdate.Text = Resources.GetString("LabelCoverPubdate")
            .LabelCoverPublisher.Text = Resources.GetString("LabelCoverPublisher")
            .LabelCoverSelectorCoverTip.Text = Resources.GetString("LabelCoverSelectorCoverTip")
            .LabelCoverTranslator.Text = Resources.GetString("LabelCoverTranslator")
            .LabelCoverWidth.Text = Resources.GetString("LabelCoverWidth")
            .LabelCssDiyBackgroundColor.Text = Resources.GetString("LabelCssDiyBackgroundColor")
            .LabelCssDiyBorderBottomColor.Text = Resources.GetString("LabelCssDiyBorderBottomColor")
            .LabelCssDiyBorderBottomStyle.Text = Resources.GetString("LabelCssDiyBorderBottomStyle")
            .LabelCssDiyBorderBottomWidth.Text = Resources.GetString("LabelCssDiyBorderBottomWidth")
            .LabelCssDiyBorderLeftColor.Text = Resources.GetString("LabelCssDiyBorderLeftColor")
            .LabelCssDiyBorderLeftStyle.Text = Resources.GetString("LabelCssDiyBorderLeftStyle")
            .LabelCssDiyBorderLeftWidth.Text = Resources.GetString("LabelCssDiyBorderLeftWidth")
            .LabelCssDiyBorderRightColor.Text = Resources.GetString("LabelCssDiyBorderRightColor")
            .LabelCssDiyBorderRightStyle.Text = Resources.GetString("LabelCssDiyBorderRightStyle")
            .LabelCssDiyBorderRightWidth.Text = Resources.GetString("LabelCssDiyBorderRightWidth")
            .LabelCssDiyBorderTopColor.Text = Resources.GetString("LabelCssDiyBorderTopColor")
            .LabelCssDiyBorderTopStyle.Text = Resources.GetString("LabelCssDiyBorderTopStyle")
            .LabelCssDiyBorderTopWidth.Text = Resources.GetString("LabelCssDiyBorderTopWidth")
            .LabelCssDiyColor.Text = Resources.GetString("LabelCssDiyColor")
            .LabelCssDiyFloat.Text = Resources.GetString("LabelCssDiyFloat")
            .LabelCssDiyFontFamily.Text = Resources.GetString("LabelCssDiyFontFamily")
            .LabelCssDiyFontSize.Text = Resources.GetString("LabelCssDiyFontSize")
            .LabelCssDiyFontStyle.Text = Resources.GetString("LabelCssDiyFontStyle")
            .LabelCssDiyMarginBottom.Text = Resources.GetString("LabelCssDiyMarginBottom")
            .LabelCssDiyMarginLeft.Text = Resources.GetString("LabelCssDiyMarginLeft")
            .LabelCssDiyMarginRight.Text = Resources.GetString("LabelCssDiyMarginRight")
            .LabelCssDiyMarginTop.Text = Resources.GetString("LabelCssDiyMarginTop")
            .LabelCssDiyTextAlign.Text = Resources.GetString("LabelCssDiyTextAlign")
            .LabelCssDiyTextIndent.Text = Resources.GetString("LabelCssDiyTextIndent")
            .LabelCssFontWeight.Text = Resources.GetString("LabelCssFontWeight")
            .LabelLineHeight.Text = Resources.GetString("LabelLineHeight")
            .LabelNewbiePadAuthor.Text = Resources.GetString("LabelNewbiePadAuthor")
            .LabelNewbiePadBookname.Text = Resources.GetString("LabelNewbiePadBookname")
            .LabelNewbiePadCreator.Text = Resources.GetString("LabelNewbiePadCreator")
            .LabelNewbiePadPubdate.Text = Resources.GetString("LabelNewbiePadPubdate")
            .LabelNewbiePadPublisher.Text = Resources.GetString("LabelNewbiePadPublisher")
            .LabelNewbiePadStep1.Text = Resources.GetString("LabelNewbiePadStep1")
            .LabelNewbiePadStep2.Text = Resources.GetString("LabelNewbiePadStep2")
            .LabelNewbiePadStep3.Text = Resources.GetString("LabelNewbiePadStep3")
            .LabelNewbiePadType.Text = Resources.GetString("LabelNewbiePadType")
            .LabelPublisher.Text = Resources.GetString("LabelPublisher")
            .RadioButtonCssDiyAdvance.Text = Resources.GetString("RadioButtonCssDiyAdvance")
            .RadioButtonCssDiySimple.Text = Resources.GetString("RadioButtonCssDiySimple")
            .RadioButtonCssDiySplitHorizon.Text = Resources.GetString("RadioButtonCssDiySplitHorizon")
            .RadioButtonCssDiySplitVertical.Text = Resources.GetString("RadioButtonCssDiySplitVertical")
            .StatusStrip1.Text = Resources.GetString("StatusStrip1")
            .TabPageBook.Text = Resources.GetString("TabPageBook")
            .TabPageContets.Text = Resources.GetString("TabPageContets")
            .TabPageCover.Text = Resources.GetString("TabPageCover")
            .TabPageCssDiyAdvance.Text = Resources.GetString("TabPageCssDiyAdvance")
            .TabPageCssDiySimple.Text = Resources.GetString("TabPageCssDiySimple")
            .TabPageMaking.Text = Resources.GetString("TabPageMaking")
            .TabPageOld.Text = Resources.GetString("TabPageOld")
            .TabPageStyle.Text = Resources.GetString("TabPageStyle")
            .TabPageTag.Text = Resources.GetString("TabPageTag")
            .ToolStripContainerMain.Text = Resources.GetString("ToolStripContainerMain")
            .ToolStripDropDownButtonEpubMod.Text = Resources.GetString("ToolStripDropDownButtonEpubMod")
            .ToolStripDropDownButtonFile.Text = Resources.GetString("ToolStripDropDownButtonFile")
            .ToolStripDropDownButtonHelp.Text = Resources.GetString("ToolStripDropDownButtonHelp")
            .ToolStripDropDownButtonOptionBook.Text = Resources.GetString("ToolStripDropDownButtonOptionBook")
            .ToolStripDropDownButtonSetings.Text = Resources.GetString("ToolStripDropDownButtonSetings")
            .ToolStripDropDownButtonView.Text = Resources.GetString("ToolStripDropDownButtonView")
            .ToolStripLabelAD.Text = Resources.GetString("ToolStripLabelAD")
            .ToolStripLabelAD1.Text = Resources.GetString("ToolStripLabelAD1")
            .ToolStripLabelAD2.Text = Resources.GetString("ToolStripLabelAD2")
            .ToolStripLabelAD3.Text = Resources.GetString("ToolStripLabelAD3")
            .ToolStripLabelAD4.Text = Resources.GetString("ToolStripLabelAD4")
            .ToolStripLabelAD5.Text = Resources.GetString("ToolStripLabelAD5")
            .ToolStripLabelAD6.Text = Resources.GetString("ToolStripLabelAD6")
            .ToolStripLabelADText.Text = Resources.GetString("ToolStripLabelADText")
            .ToolStripMenuItemAbout.Text = Resources.GetString("ToolStripMenuItemAbout")
            .ToolStripMenuItemBookInfo.Text = Resources.GetString("ToolStripMenuItemBookInfo")
            .ToolStripMenuItemCoverDIY.Text = Resources.GetString("ToolStripMenuItemCoverDIY")
            .ToolStripMenuItemCreate.Text = Resources.GetString("ToolStripMenuItemCreate")
            .ToolStripMenuItemDefault.Text = Resources.GetString("ToolStripMenuItemDefault")
            .ToolStripMenuItemDonate.Text = Resources.GetString("ToolStripMenuItemDonate")
            .ToolStripMenuItemEpubModChm.Text = Resources.GetString("ToolStripMenuItemEpubModChm")
            .ToolStripMenuItemEpubModTxt.Text = Resources.GetString("ToolStripMenuItemEpubModTxt")
            .ToolStripMenuItemEpubModTxts.Text = Resources.GetString("ToolStripMenuItemEpubModTxts")
            .ToolStripMenuItemEpubModWord.Text = Resources.GetString("ToolStripMenuItemEpubModWord")
            .ToolStripMenuItemFileCreateWord.Text = Resources.GetString("ToolStripMenuItemFileCreateWord")
            .ToolStripMenuItemFileExit.Text = Resources.GetString("ToolStripMenuItemFileExit")
            .ToolStripMenuItemFileNewProjext.Text = Resources.GetString("ToolStripMenuItemFileNewProjext")
            .ToolStripMenuItemFileOpenProjext.Text = Resources.GetString("ToolStripMenuItemFileOpenProjext")
            .ToolStripMenuItemHelp.Text = Resources.GetString("ToolStripMenuItemHelp")
            .ToolStripMenuItemHelpReadme.Text = Resources.GetString("ToolStripMenuItemHelpReadme")
            .ToolStripMenuItemHelpVerDescription.Text = Resources.GetString("ToolStripMenuItemHelpVerDescription")
            .ToolStripMenuItemHelpHomePage.Text = Resources.GetString("ToolStripMenuItemHelpHomePage")
            .ToolStripMenuItemLanguage.Text = Resources.GetString("ToolStripMenuItemLanguage")
            .ToolStripMenuItemLanguageZhCN.Text = Resources.GetString("ToolStripMenuItemLanguageZhCN")
            .ToolStripMenuItemLanguageZhTW.Text = Resources.GetString("ToolStripMenuItemLanguageZhTW")
            .ToolStripMenuItemLanguageZhHK.Text = Resources.GetString("ToolStripMenuItemLanguageZhHK")
            .ToolStripMenuItemLanguageZhMO.Text = Resources.GetString("ToolStripMenuItemLanguageZhMO")
            .ToolStripMenuItemLanguageZhSG.Text = Resources.GetString("ToolStripMenuItemLanguageZhSG")
            .ToolStripMenuItemLanguageEn.Text = Resources.GetString("ToolStripMenuItemLanguageEn")
            .ToolStripMenuItemLanguageDe.Text = Resources.GetString("ToolStripMenuItemLanguageDe")
            .ToolStripMenuItemLanguageEs.Text = Resources.GetString("ToolStripMenuItemLanguageEs")
            .ToolStripMenuItemLanguageOS.Text = Resources.GetString("ToolStripMenuItemLanguageOS")
            .ToolStripMenuItemMakingInfo.Text = Resources.GetString("ToolStripMenuItemMakingInfo")
            .ToolStripMenuItemNewBook.Text = Resources.GetString("ToolStripMenuItemNewBook")
            .ToolStripMenuItemRegistry.Text = Resources.GetString("ToolStripMenuItemRegistry")
            .ToolStripMenuItemSaveINI.Text = Resources.GetString("ToolStripMenuItemSaveINI")
            .ToolStripMenuItemSelectorTag.Text = Resources.GetString("ToolStripMenuItemSelectorTag")
            .ToolStripMenuItemStyles.Text = Resources.GetString("ToolStripMenuItemStyles")
            .ToolStripMenuItemViewBookList.Text = Resources.GetString("ToolStripMenuItemViewBookList")
            .ToolStripMenuItemViewBookOptions.Text = Resources.GetString("ToolStripMenuItemViewBookOptions")
            .ToolStripMenuItemViewExpert.Text = Resources.GetString("ToolStripMenuItemViewExpert")
            .ToolStripMenuItemViewNewbie.Text = Resources.GetString("ToolStripMenuItemViewNewbie")
            .ToolStripMenuItemWallpaper.Text = Resources.GetString("ToolStripMenuItemWallpaper")
            .ToolStripSplitButtonCreate.Text = Resources.GetString("ToolStripSplitButtonCreate")
            .ToolStripStatusLabel1.Text = Resources.GetString("ToolStripStatusLabel1")
            .ToolStripStatusLabel2.Text = Resources.GetString("ToolStripStatusLabel2")

            ' The tooltip key is the control name plus "ToolTipText", so it sits beside the
            ' caption keys in the same resource set.
            .ToolStripStatusLabelEpubMod.ToolTipText = Resources.GetString("ToolStripStatusLabelEpubModToolTipText")
            ' With the flag False the version label is rewritten; with True it keeps whatever text
            ' it had.
            If MultiLingualTempIni = False Then

                '更新版本信息
                UpdateVersionLabel()
            End If
            ' The toolbar caption is set after the version update, so an error inside
            ' UpdateVersionLabel would stop here before this line runs.
            .ToolStripTop.Text = Resources.GetString("ToolStripTop")

            '新消息Notice
            On Error Resume Next
            ' From the On Error statement above to the end of this Sub, any runtime error skips to
            ' the next statement, including errors raised inside the called refresh routines. For
            ' example, if the book grid has fewer than 13 rows, Rows(12) fails and the notice is
            ' simply left unset.
            Dim rs As String = BookPages.ReadConfigValue("Bookinfo", "Notice", Nothing)
            ' IIf evaluates both arguments, so the localized default is always fetched. A Notice
            ' value that is missing (Nothing) or empty both equal "" in VB and show that default,
            ' while any stored text is shown as is.
            .DataGridViewBook.Rows(12).Cells(0).Value = IIf(rs = "", Resources.GetString("strNoticeText", UiCulture), rs)

            ' The short date pattern comes from UiCulture, not from the thread culture, which
            ' InitializeCulture may have forced to "en".
            .DataGridViewMaking.Rows(7).Cells(0).Value = Date.Today.ToString("d", UiCulture)
        End With

        ' Indent values go into making-grid row 9 before the headers are refreshed.
        ' ApplyIndentSettings ignores its own errors, so a grid that does not have that row yet is
        ' tolerated.
        ApplyIndentSettings()
        ' The view is refreshed before the grid headers, so the headers and tooltips written next
        ' are not overwritten by that refresh.
        BookPages.RefreshView()
        ' The same flag is passed on. True makes RefreshGridHeaders add a row for each header
        ' label, and False relabels the rows already present and refreshes the CSS list itself.
        RefreshGridHeaders(MultiLingualTempIni)
        My.Forms.CssDiyForm.RefreshCssList()
        ' The stylesheet list is repopulated only on the False path, like the version label.
        If MultiLingualTempIni = False Then
            BookPages.PopulateCssList()
        End If
        ' The selector setup and tooltips are redone on both paths, after the captions have
        ' changed.
        BookPages.InitializeCssSelector()
        BookPages.SetToolTips()
        If MultiLingualTempIni = False Then
            ' The selector value comes from ResolveCssValue, so it depends on IsMultiFileMode and
            ' on UiCulture, which are both set before this point.
            My.Forms.CssDiyForm.ApplySelector(ResolveCssValue("Selector"))
        End If
        ' Layout runs last, after every caption and image has changed, so the tool strips are
        ' arranged for the new text widths.
        My.Forms.CssDiyForm.LayoutToolStrips()

    End Sub

    '根据语言和样式设定首行缩进
    Public Sub ApplyIndentSettings()
        ' Any error in this Sub is skipped, for example a CurrentRowIndex outside BookTable or a
        ' grid with fewer than ten rows, so the indent cells may simply keep their old values.
        On Error Resume Next

        ' The five Chinese culture names share one set of fixed values and every other culture
        ' shares another. Only the bundled stylesheets use these fixed values.
        Select Case UiCulture.Name
            Case "zh-CN", "zh-SG", "zh-TW", "zh-HK", "zh-MO"
                ' The stylesheet file of the currently selected book row decides whether fixed or
                ' user-configured indent values apply.
                Select Case BookPages.BookTable.Rows(BookPages.CurrentRowIndex).Item("cssfile")
                    Case "oxen.css", "EpubSTAR1_simple.css", "EpubSTAR2_fresh.css", "EpubSTAR3_passion.css", "EpubSTAR4_rugged.css"
                        ' For the bundled stylesheets under a Chinese interface, row 9 and the old
                        ' indent combo get fixed literal values instead of configuration values.
                        My.Forms.CssDiyForm.DataGridViewMaking.Rows(9).Cells(0).Value = "1"
                        My.Forms.CssDiyForm.ComboBoxCssDiyTextIndentOld.Text = "0"
                    Case Else
                        ' Non-bundled stylesheets read IndentStyle from section "Options" and
                        ' text-indent from section "diy", identically in both language groups.
                        My.Forms.CssDiyForm.DataGridViewMaking.Rows(9).Cells(0).Value = BookPages.ReadConfigValue("Options", "IndentStyle", Nothing)
                        My.Forms.CssDiyForm.ComboBoxCssDiyTextIndentOld.Text = BookPages.ReadConfigValue("diy", "text-indent", Nothing)
                End Select
            Case Else
                Select Case BookPages.BookTable.Rows(BookPages.CurrentRowIndex).Item("cssfile")
                    Case "oxen.css", "EpubSTAR1_simple.css", "EpubSTAR2_fresh.css", "EpubSTAR3_passion.css", "EpubSTAR4_rugged.css"
                        ' These are the bundled-stylesheet values for every non-Chinese culture,
                        ' and they differ from the Chinese pair above.
                        My.Forms.CssDiyForm.DataGridViewMaking.Rows(9).Cells(0).Value = "3"
                        My.Forms.CssDiyForm.ComboBoxCssDiyTextIndentOld.Text = "2"
                    Case Else
                        My.Forms.CssDiyForm.DataGridViewMaking.Rows(9).Cells(0).Value = BookPages.ReadConfigValue("Options", "IndentStyle", Nothing)
                        My.Forms.CssDiyForm.ComboBoxCssDiyTextIndentOld.Text = BookPages.ReadConfigValue("diy", "text-indent", Nothing)
                End Select
        End Select

    End Sub

    '状态栏版本信息
    Public Sub UpdateVersionLabel()
        ' Three cases are checked in priority order: a beta build wins over the new-version
        ' notice, which wins over the plain assembly version.
        With My.Forms.CssDiyForm.ToolStripStatusLabelVersion
            If BookPages.IsBetaBuild Then
                ' The beta number is appended directly after the localized prefix, with no
                ' separator added here.
                .Text = Resources.GetString("ToolStripStatusLabelVersionTest", UiCulture) & BookPages.BetaNumber
            ElseIf BookPages.DefaultTemplatePath IsNot Nothing Then
                ' The label shows the localized prompt, a colon, then the value of
                ' DefaultTemplatePath. This branch is taken whenever that value is not Nothing,
                ' even if it is empty.
                .Text = Resources.GetString("PromptNewVer", UiCulture) & ":" & BookPages.DefaultTemplatePath
                ' Only this branch sets ToolTipText, so after the other branches the label keeps
                ' whatever tooltip it had before.
                .ToolTipText = Resources.GetString("PromptNewVerToolTipText", UiCulture)
            Else
                .Text = Resources.GetString("ToolStripStatusLabelVersion") & My.Application.Info.Version.ToString()
            End If
        End With
    End Sub

#End Region

#Region "MultiLingualDef"  '请与Cs.vb同步

    '当前语言文件集合属性调用(Ini为主)
    Public Function GetIniText(ByVal ku As String) As String

        '设定变量
        '界面显示语言
        Select Case UiCulture.ToString
            ' For a Chinese interface the configuration section is the culture name itself, for
            ' example key ku read from section "zh-HK". The ResourceIni object from
            ' LanguageResources is passed as the third argument.
            Case "zh-CN", "zh-SG", "zh-TW", "zh-HK", "zh-MO"
                '使用该语言文件集合ini名称的内容
                GetIniText = BookPages.ReadConfigValue(UiCulture.ToString, ku, BookPages.LanguageResources.GetObject("ResourceIni"))
            ' Every other culture, for example "de-DE", reads section "en".
            Case Else
                '使用默认的ini内容
                GetIniText = BookPages.ReadConfigValue("en", ku, BookPages.LanguageResources.GetObject("ResourceIni"))
        End Select

    End Function

    '多语言文件Css值检测(Ini读取)
    Public Function ResolveCssByType(ByVal ku As String) As String

        '根据选定的样式类型，读取Css值
        '有Simple的样式
        Select Case BookPages.Edition.CssMode
            '0，1
            Case BookPages.CssItem.Standard, BookPages.CssItem.Simple
                '先读取更精确的值，如果获取不到再读取默认值

                '获取id_语言的ini值
                ResolveCssByType = BookPages.ReadConfigValue("Css", ku & "_" & UiCulture.ToString, Nothing)
                ' For ku "Selector" under "zh-CN", key "Selector_zh-CN" is tried first and
                ' "Selector" only if that comes back Nothing or empty, since both pass the = ""
                ' test.
                If ResolveCssByType = "" Then
                    '获取id的ini值
                    ResolveCssByType = BookPages.ReadConfigValue("Css", ku, Nothing)
                End If

                '2,3=multi 5=microsoft
            Case BookPages.CssItem.Multi, BookPages.CssItem.MultiSimple, BookPages.CssItem.Microsoft
                ' In multi-file mode only the "_Multi" key is read, with no fallback to the bare
                ' key. A CssMode outside both Case lists matches nothing, so the function returns
                ' Nothing.
                If IsMultiFileMode = True Then
                    '获取id_multi的ini值
                    ResolveCssByType = BookPages.ReadConfigValue("Css", ku & "_Multi", Nothing)
                Else
                    '先读取更精确的值，如果获取不到再读取默认值

                    '获取id_语言的ini值
                    ResolveCssByType = BookPages.ReadConfigValue("Css", ku & "_" & UiCulture.ToString, Nothing)
                    If ResolveCssByType = "" Then
                        '获取id的ini值
                        ResolveCssByType = BookPages.ReadConfigValue("Css", ku, Nothing)
                    End If
                End If
        End Select

    End Function

    '多语言文件Css值检测
    Public Function ResolveCssValue(ByVal ku As String) As String

        ' ro is 1 only when multi-file mode is on and CssMode is one of the three members listed
        ' below. Every other combination, including any mode missing from those lists, takes the
        ' culture lookup.
        Dim ro As Integer = 0
        '根据选定的样式类型，读取Css值
        If IsMultiFileMode = True AndAlso (BookPages.Edition.CssMode = BookPages.CssItem.Multi Or BookPages.Edition.CssMode = BookPages.CssItem.MultiSimple Or BookPages.Edition.CssMode = BookPages.CssItem.Microsoft) Then
            ' Unlike ResolveCssByType, any mode outside this group reaches the language lookup, so
            ' the mode alone never makes the result Nothing.
            ro = 1
        End If

        ' Case 1 reads only the "_Multi" key, and Case Else tries the culture-suffixed key and
        ' then the bare key.
        Select Case ro
            Case 1 '2,3=multi 5=microsoft
                '获取id_multi的ini值
                ResolveCssValue = BookPages.ReadConfigValue("Css", ku & "_Multi", Nothing)
            Case Else
                '先读取更精确的值，如果获取不到再读取默认值

                '获取id_语言的ini值
                ResolveCssValue = BookPages.ReadConfigValue("Css", ku & "_" & UiCulture.ToString, Nothing)
                ' A missing or empty culture-specific value falls back to the bare key; for
                ' example, with "en-US", "Selector_en-US" is tried before "Selector".
                If ResolveCssValue = "" Then
                    '获取id的ini值
                    ResolveCssValue = BookPages.ReadConfigValue("Css", ku, Nothing)
                End If

        End Select

    End Function

#End Region

#Region "Form"

#Region "Main"

    '表格标题和提示的多语言
    Public Sub RefreshGridHeaders(ByVal cx As Boolean)

        'Bookinfo
        With My.Forms.CssDiyForm.DataGridViewBook

            ' Row headers come from one comma-separated resource string, so the number of labelled
            ' rows equals the number of comma-separated parts.
            Dim ke As String = Resources.GetString("DataGridViewBookRowHeader", UiCulture)
            ' A comma is not a regex metacharacter, so this splits like a plain string split; an
            ' empty resource string yields one empty element and thus one row.
            Dim kf() As String = Regex.Split(ke, ",") '这里最常见的分隔符就是逗号
            ' With "A, B,C" three rows get the labels "A", "B" and "C" after Trim. When cx is True
            ' a row is added before each label, and when it is False the rows must already exist
            ' or Rows(ry) raises an error.
            For ry As Integer = 0 To kf.Length - 1
                If cx = True Then
                    .Rows.Add()
                End If
                ' An error raised here or in the split is not handled in this Sub before the On
                ' Error statement further down; it goes to the caller, which ignores errors when
                ' it is ApplyLocalizedUi.
                .Rows(ry).HeaderCell.Value = Trim(kf(ry))
            Next

            'BookInfo新消息Notice
            Dim kx As String = BookPages.ReadConfigValue("Bookinfo", "Notice", Nothing)
            ' Same notice rule as in ApplyLocalizedUi: a missing or empty configured Notice shows
            ' the localized default in row 12, which therefore must exist.
            .Rows(12).Cells(0).Value = IIf(kx = "", Resources.GetString("strNoticeText", UiCulture), kx)

            ' Header width is recomputed after all labels are set, so the longest translated label
            ' fits.
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

        End With

        'DataGridViewMaking
        With My.Forms.CssDiyForm.DataGridViewMaking

            ' The making grid uses the same comma-split scheme with its own resource key.
            Dim ke As String = Resources.GetString("DataGridViewMakingRowHeader", UiCulture)
            Dim kf() As String = Regex.Split(ke, ",") '这里最常见的分隔符就是逗号
            For ry As Integer = 0 To kf.Length - 1
                If cx = True Then
                    .Rows.Add()
                End If
                ' These header texts are trimmed, so spaces after commas in the resource string do
                ' not reach the row headers.
                .Rows(ry).HeaderCell.Value = Trim(kf(ry))
            Next

            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            ' Item takes the column first, so these ten tooltips go to column 0 of rows 0 to 9,
            ' and the grid must have at least ten rows.
            .Item(0, 0).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText0", UiCulture)
            .Item(0, 1).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText1", UiCulture)
            .Item(0, 2).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText2", UiCulture)
            .Item(0, 3).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText3", UiCulture)
            .Item(0, 4).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText4", UiCulture)
            .Item(0, 5).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText5", UiCulture)
            .Item(0, 6).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText6", UiCulture)
            .Item(0, 7).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText7", UiCulture)
            .Item(0, 8).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText8", UiCulture)
            .Item(0, 9).ToolTipText = Resources.GetString("DataGridViewMakingToolTipText9", UiCulture)

            ' The column-level tooltip for this grid reads a key from the selector-tag resource
            ' group rather than a making-grid key.
            .Columns(0).ToolTipText = Resources.GetString("DataGridViewSelectorTagColumnsToolTipText2", UiCulture)
        End With

        ' From here to the end of the Sub errors are skipped. For example, if the resource string
        ' has more parts than the grid has columns, the extra headers are dropped silently.
        On Error Resume Next
        With My.Forms.CssDiyForm.DataGridViewSelectorTag

            'Column
            '"ID", "标签(Tag)", "数值(Value)", "类", "附加信息"
            Dim cc As String = Resources.GetString("DataGridViewSelectorTagColumnHeader", UiCulture)
            Dim cd() As String = Regex.Split(cc, ",") '这里最常见的分隔符就是逗号
            For ry As Integer = 0 To cd.Length - 1
                ' These parts are not trimmed, unlike the row headers, so a space after a comma
                ' stays in the column header text.
                .Columns(ry).HeaderCell.Value = cd(ry)
            Next

        End With

        ' With cx False the CSS list is refreshed here as part of relabelling; with True it is
        ' left to the caller.
        If cx = False Then
            My.Forms.CssDiyForm.RefreshCssList()
        End If

    End Sub

    'CSS数据文件修改多语言 修改 佚名 ==>  Anonym 这样版本
    'CSS数据集合处理
    Public Function LocalizeCssRow(ByVal cp As DataRow) As DataRow

        ' Placeholder author names in either language, separated by commas, are passed as one
        ' token list.
        Dim cpp As String = "佚名,Anonym"
        ' When the helper matches the trimmed author against the placeholder list, the author
        ' becomes the localized anonymous label.
        If Ebook.Text.FileEncodings.ContainsToken(Trim(cp.Item("cssauthor")), cpp) = True Then
            '[无]数据 佚名
            cp.Item("cssauthor") = Resources.GetString("strCssAnonym", UiCulture)
        End If

        ' The bundled stylesheets get a localized display name and a common localized author,
        ' which overrides the anonymous replacement above. Any other file keeps its stored name.
        Select Case cp.Item("cssfile")
            Case "oxen.css"
                '国语名称
                cp.Item("cssname") = Resources.GetString("strCssNameOxen", UiCulture)
                '国语默认作者
                cp.Item("cssauthor") = Resources.GetString("strCssAuthorOxen", UiCulture)
            Case "EpubSTAR1_simple.css"
                '国语名称
                cp.Item("cssname") = Resources.GetString("strCssNameEpubSTAR1", UiCulture)
                '国语默认作者
                cp.Item("cssauthor") = Resources.GetString("strCssAuthorOxen", UiCulture)
            Case "EpubSTAR2_fresh.css"
                '国语名称
                cp.Item("cssname") = Resources.GetString("strCssNameEpubSTAR2", UiCulture)
                '国语默认作者
                cp.Item("cssauthor") = Resources.GetString("strCssAuthorOxen", UiCulture)
            Case "EpubSTAR3_passion.css"
                '国语名称
                cp.Item("cssname") = Resources.GetString("strCssNameEpubSTAR3", UiCulture)
                '国语默认作者
                cp.Item("cssauthor") = Resources.GetString("strCssAuthorOxen", UiCulture)
            Case "EpubSTAR4_rugged.css"
                '国语名称
                cp.Item("cssname") = Resources.GetString("strCssNameEpubSTAR4", UiCulture)
                '国语默认作者
                cp.Item("cssauthor") = Resources.GetString("strCssAuthorOxen", UiCulture)
        End Select

        ' The row is changed in place and the same object is returned, so the caller's table row
        ' already holds the localized values.
        Return cp

    End Function

#End Region

#End Region

End Module
End Namespace
