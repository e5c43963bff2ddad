Namespace EpubStar
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module LocalizedStrings
        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EpubSTAR.Resources", GetType(LocalizedStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AboutEn() As String
            Get
                Return ResourceManager.GetString("about_en", Culture)
            End Get
        End Property

        Friend ReadOnly Property AboutZhCN() As String
            Get
                Return ResourceManager.GetString("about_zh_CN", Culture)
            End Get
        End Property

        Friend ReadOnly Property AboutZhTW() As String
            Get
                Return ResourceManager.GetString("about_zh_TW", Culture)
            End Get
        End Property

        Friend ReadOnly Property AboutLabelCompanyNameToolTip() As String
            Get
                Return ResourceManager.GetString("AboutLabelCompanyNameToolTip", Culture)
            End Get
        End Property

        Friend ReadOnly Property AboutTextBoxDescriptionToolTip() As String
            Get
                Return ResourceManager.GetString("AboutTextBoxDescriptionToolTip", Culture)
            End Get
        End Property

        Friend ReadOnly Property AuthorEn() As String
            Get
                Return ResourceManager.GetString("author_en", Culture)
            End Get
        End Property

        Friend ReadOnly Property AuthorZhCN() As String
            Get
                Return ResourceManager.GetString("author_zh_CN", Culture)
            End Get
        End Property

        Friend ReadOnly Property AuthorZhTW() As String
            Get
                Return ResourceManager.GetString("author_zh_TW", Culture)
            End Get
        End Property

        Friend ReadOnly Property BtCoverOpen() As String
            Get
                Return ResourceManager.GetString("btCoverOpen", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButExit() As String
            Get
                Return ResourceManager.GetString("butExit", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButObject() As String
            Get
                Return ResourceManager.GetString("butObject", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButOneClick() As String
            Get
                Return ResourceManager.GetString("butOneClick", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButOneClickCancel() As String
            Get
                Return ResourceManager.GetString("butOneClickCancel", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButSource() As String
            Get
                Return ResourceManager.GetString("butSource", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonAdd() As String
            Get
                Return ResourceManager.GetString("ButtonAdd", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonApply() As String
            Get
                Return ResourceManager.GetString("ButtonApply", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonBookInfoLess() As String
            Get
                Return ResourceManager.GetString("ButtonBookInfoLess", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonBookInfoMore() As String
            Get
                Return ResourceManager.GetString("ButtonBookInfoMore", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonBookMakingLess() As String
            Get
                Return ResourceManager.GetString("ButtonBookMakingLess", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonBookMakingMore() As String
            Get
                Return ResourceManager.GetString("ButtonBookMakingMore", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCancel() As String
            Get
                Return ResourceManager.GetString("ButtonCancel", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCover() As String
            Get
                Return ResourceManager.GetString("ButtonCover", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCssAdd() As String
            Get
                Return ResourceManager.GetString("ButtonCssAdd", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCssAddToolTipText() As String
            Get
                Return ResourceManager.GetString("ButtonCssAddToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCssDiySave() As String
            Get
                Return ResourceManager.GetString("ButtonCssDiySave", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCssDiySaveSimple() As String
            Get
                Return ResourceManager.GetString("ButtonCssDiySaveSimple", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCssDowndoad() As String
            Get
                Return ResourceManager.GetString("ButtonCSSDowndoad", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonCssDowndoadToolTipText() As String
            Get
                Return ResourceManager.GetString("ButtonCSSDowndoadToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonOK() As String
            Get
                Return ResourceManager.GetString("ButtonOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property ButtonSave() As String
            Get
                Return ResourceManager.GetString("ButtonSave", Culture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxAboutPage() As String
            Get
                Return ResourceManager.GetString("CheckBoxAboutPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxContentsPage() As String
            Get
                Return ResourceManager.GetString("CheckBoxContentsPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxCopyrightPage() As String
            Get
                Return ResourceManager.GetString("CheckBoxCopyrightPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxCoverPage() As String
            Get
                Return ResourceManager.GetString("CheckBoxCoverPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxHowtoreadPage() As String
            Get
                Return ResourceManager.GetString("CheckBoxHowtoreadPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property CheckBoxTitlePage() As String
            Get
                Return ResourceManager.GetString("CheckBoxTitlePage", Culture)
            End Get
        End Property

        Friend ReadOnly Property ComboBoxCssDiyTextIndentOldToolTipText() As String
            Get
                Return ResourceManager.GetString("ComboBoxCssDiyTextIndentOldToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ComboBoxCssSelectToolTipText() As String
            Get
                Return ResourceManager.GetString("ComboBoxCssSelectToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewBookRowHeader() As String
            Get
                Return ResourceManager.GetString("DataGridViewBookRowHeader", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingRowHeader() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingRowHeader", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText0() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText0", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText1() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText1", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText10() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText10", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText11() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText11", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText12() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText12", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText13() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText13", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText14() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText14", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText2() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText2", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText3() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText3", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText4() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText4", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText5() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText5", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText6() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText6", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText7() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText7", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText8() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText8", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewMakingToolTipText9() As String
            Get
                Return ResourceManager.GetString("DataGridViewMakingToolTipText9", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnHeader() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnHeader", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText0() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText0", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText1() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText1", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText2() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText2", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText3() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText3", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText4() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText4", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText5() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText5", Culture)
            End Get
        End Property

        Friend ReadOnly Property DataGridViewSelectorTagColumnsToolTipText6() As String
            Get
                Return ResourceManager.GetString("DataGridViewSelectorTagColumnsToolTipText6", Culture)
            End Get
        End Property

        Friend ReadOnly Property EpubStarIcon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("EpubSTARIcon", Culture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property EpubStarIcon2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("EpubSTARIcon2", Culture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property EpubStarIcon4() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("EpubSTARIcon4", Culture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property EpubStarLogoEn() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EpubSTARlogo_en", Culture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EpubStarLogoZhCN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EpubSTARlogo_zh_CN", Culture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EpubStarLogoZhTW() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EpubSTARlogo_zh_TW", Culture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FormCssAddTitle() As String
            Get
                Return ResourceManager.GetString("FormCssAddTitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryButtonRegistryClose() As String
            Get
                Return ResourceManager.GetString("FormRegistryButtonRegistryClose", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryButtonRegistryImport() As String
            Get
                Return ResourceManager.GetString("FormRegistryButtonRegistryImport", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryButtonRegitrySubmit() As String
            Get
                Return ResourceManager.GetString("FormRegistryButtonRegitrySubmit", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabel1() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabel1", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabel2() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabel2", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabel3() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabel3", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabel4() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabel4", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabel5() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabel5", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelAccountNum() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelAccountNum", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelAmountofMoney() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelAmountofMoney", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelAppName() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelAppName", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelAppVer() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelAppVer", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelCopies() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelCopies", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelEmailbox() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelEmailbox", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelHID() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelHID", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelOrderNum() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelOrderNum", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelOwner() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelOwner", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelPaymentType() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelPaymentType", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelPrice() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelPrice", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelRegistry1Note() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelRegistry1Note", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelRegistry2Note() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelRegistry2Note", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelRegistry3Note() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelRegistry3Note", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelRegistry4Note() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelRegistry4Note", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelRegistry5Note() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelRegistry5Note", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLabelRegistryTitle() As String
            Get
                Return ResourceManager.GetString("FormRegistryLabelRegistryTitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelBankABC() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelBankABC", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelBankCCB() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelBankCCB", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelBankCGB() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelBankCGB", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelBankCMB() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelBankCMB", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelBankICBC() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelBankICBC", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelBankPayPal() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelBankPayPal", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelRegistryJFB() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelRegistryJFB", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelRegistryLT() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelRegistryLT", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelRegistryTB() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelRegistryTB", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryLinkLabelVerDiscription() As String
            Get
                Return ResourceManager.GetString("FormRegistryLinkLabelVerDiscription", Culture)
            End Get
        End Property

        Friend ReadOnly Property FormRegistryText() As String
            Get
                Return ResourceManager.GetString("FormRegistryText", Culture)
            End Get
        End Property

        Friend ReadOnly Property GroupBoxCssDiyLineHeight() As String
            Get
                Return ResourceManager.GetString("GroupBoxCssDiyLineHeight", Culture)
            End Get
        End Property

        Friend ReadOnly Property GroupBoxCssDiyPage() As String
            Get
                Return ResourceManager.GetString("GroupBoxCssDiyPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property GroupBoxCssDiyText() As String
            Get
                Return ResourceManager.GetString("GroupBoxCssDiyText", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label1() As String
            Get
                Return ResourceManager.GetString("Label1", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label11() As String
            Get
                Return ResourceManager.GetString("Label11", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label12() As String
            Get
                Return ResourceManager.GetString("Label12", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label13() As String
            Get
                Return ResourceManager.GetString("Label13", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label15() As String
            Get
                Return ResourceManager.GetString("Label15", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label16() As String
            Get
                Return ResourceManager.GetString("Label16", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label17() As String
            Get
                Return ResourceManager.GetString("Label17", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label18() As String
            Get
                Return ResourceManager.GetString("Label18", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label19() As String
            Get
                Return ResourceManager.GetString("Label19", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label2() As String
            Get
                Return ResourceManager.GetString("Label2", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label20() As String
            Get
                Return ResourceManager.GetString("Label20", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label21() As String
            Get
                Return ResourceManager.GetString("Label21", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label22() As String
            Get
                Return ResourceManager.GetString("Label22", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label23() As String
            Get
                Return ResourceManager.GetString("Label23", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label24() As String
            Get
                Return ResourceManager.GetString("Label24", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label25() As String
            Get
                Return ResourceManager.GetString("Label25", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label26() As String
            Get
                Return ResourceManager.GetString("Label26", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label27() As String
            Get
                Return ResourceManager.GetString("Label27", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label28() As String
            Get
                Return ResourceManager.GetString("Label28", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label29() As String
            Get
                Return ResourceManager.GetString("Label29", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label3() As String
            Get
                Return ResourceManager.GetString("Label3", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label30() As String
            Get
                Return ResourceManager.GetString("Label30", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label31() As String
            Get
                Return ResourceManager.GetString("Label31", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label32() As String
            Get
                Return ResourceManager.GetString("Label32", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label34() As String
            Get
                Return ResourceManager.GetString("Label34", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label36() As String
            Get
                Return ResourceManager.GetString("Label36", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label37() As String
            Get
                Return ResourceManager.GetString("Label37", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label6() As String
            Get
                Return ResourceManager.GetString("Label6", Culture)
            End Get
        End Property

        Friend ReadOnly Property Label9() As String
            Get
                Return ResourceManager.GetString("Label9", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelAboutRegisteredto() As String
            Get
                Return ResourceManager.GetString("LabelAboutRegisteredto", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelAuthor() As String
            Get
                Return ResourceManager.GetString("LabelAuthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelBookName() As String
            Get
                Return ResourceManager.GetString("LabelBookName", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverAuthor() As String
            Get
                Return ResourceManager.GetString("LabelCoverAuthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverBackgroud() As String
            Get
                Return ResourceManager.GetString("LabelCoverBackgroud", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverBookname() As String
            Get
                Return ResourceManager.GetString("LabelCoverBookname", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverContributor() As String
            Get
                Return ResourceManager.GetString("LabelCoverContributor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverHeight() As String
            Get
                Return ResourceManager.GetString("LabelCoverHeight", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverLogo() As String
            Get
                Return ResourceManager.GetString("LabelCoverLogo", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverLogoText() As String
            Get
                Return ResourceManager.GetString("LabelCoverLogoText", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverMaker() As String
            Get
                Return ResourceManager.GetString("LabelCoverMaker", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverPubdate() As String
            Get
                Return ResourceManager.GetString("LabelCoverPubdate", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverPublisher() As String
            Get
                Return ResourceManager.GetString("LabelCoverPublisher", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverSelectorCoverTip() As String
            Get
                Return ResourceManager.GetString("LabelCoverSelectorCoverTip", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverTranslator() As String
            Get
                Return ResourceManager.GetString("LabelCoverTranslator", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCoverWidth() As String
            Get
                Return ResourceManager.GetString("LabelCoverWidth", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBackgroundColor() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBackgroundColor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderBottomColor() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderBottomColor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderBottomStyle() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderBottomStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderBottomWidth() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderBottomWidth", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderLeftColor() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderLeftColor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderLeftStyle() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderLeftStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderLeftWidth() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderLeftWidth", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderRightColor() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderRightColor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderRightStyle() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderRightStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderRightWidth() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderRightWidth", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderTopColor() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderTopColor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderTopStyle() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderTopStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyBorderTopWidth() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyBorderTopWidth", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyColor() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyColor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyFloat() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyFloat", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyFontFamily() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyFontFamily", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyFontSize() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyFontSize", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyFontStyle() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyFontStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyMarginBottom() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyMarginBottom", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyMarginLeft() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyMarginLeft", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyMarginRight() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyMarginRight", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyMarginTop() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyMarginTop", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyTextAlign() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyTextAlign", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssDiyTextIndent() As String
            Get
                Return ResourceManager.GetString("LabelCssDiyTextIndent", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelCssFontWeight() As String
            Get
                Return ResourceManager.GetString("LabelCssFontWeight", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelLineHeight() As String
            Get
                Return ResourceManager.GetString("LabelLineHeight", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadAuthor() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadAuthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadBookname() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadBookname", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadCreator() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadCreator", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadPubdate() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadPubdate", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadPublisher() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadPublisher", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadStep1() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadStep1", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadStep2() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadStep2", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadStep3() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadStep3", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelNewbiePadType() As String
            Get
                Return ResourceManager.GetString("LabelNewbiePadType", Culture)
            End Get
        End Property

        Friend ReadOnly Property LabelPublisher() As String
            Get
                Return ResourceManager.GetString("LabelPublisher", Culture)
            End Get
        End Property

        Friend ReadOnly Property PictureBoxCoverToolTipText() As String
            Get
                Return ResourceManager.GetString("PictureBoxCoverToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddCssFileNameDefault() As String
            Get
                Return ResourceManager.GetString("PromptAddCssFileNameDefault", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddCssFileNameEmpty() As String
            Get
                Return ResourceManager.GetString("PromptAddCssFileNameEmpty", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddcssLite() As String
            Get
                Return ResourceManager.GetString("PromptAddcssLite", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddCssNameDefault() As String
            Get
                Return ResourceManager.GetString("PromptAddCssNameDefault", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddCssNameEmpty() As String
            Get
                Return ResourceManager.GetString("PromptAddCssNameEmpty", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddCssOK() As String
            Get
                Return ResourceManager.GetString("PromptAddCssOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddcssPRO() As String
            Get
                Return ResourceManager.GetString("PromptAddcssPRO", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptAddcssSTD() As String
            Get
                Return ResourceManager.GetString("PromptAddcssSTD", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptBetaExpired() As String
            Get
                Return ResourceManager.GetString("PromptBetaExpired", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptCreateCancel() As String
            Get
                Return ResourceManager.GetString("PromptCreateCancel", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptCreateOK() As String
            Get
                Return ResourceManager.GetString("PromptCreateOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewBookAuthor() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewBookAuthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewBookTitle() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewBookTitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMaking() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMaking", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingChapterLevel() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingChapterLevel", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingChapterLevelNum() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingChapterLevelNum", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingIndentStyle() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingIndentStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingIndentStyleNum() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingIndentStyleNum", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingInitialStyle() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingInitialStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingInitialStyleNum() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingInitialStyleNum", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingTocLevel() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingTocLevel", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDataGridViewMakingTocLevelNum() As String
            Get
                Return ResourceManager.GetString("PromptDataGridViewMakingTocLevelNum", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptDonate() As String
            Get
                Return ResourceManager.GetString("PromptDonate", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptEpubxml() As String
            Get
                Return ResourceManager.GetString("PromptEpubxml", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptEpubxmlres() As String
            Get
                Return ResourceManager.GetString("PromptEpubxmlres", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptErrer() As String
            Get
                Return ResourceManager.GetString("PromptErrer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptFileErrer() As String
            Get
                Return ResourceManager.GetString("PromptFileErrer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptFileNotFound() As String
            Get
                Return ResourceManager.GetString("PromptFileNotFound", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptFileNotFoundVerDiscription() As String
            Get
                Return ResourceManager.GetString("PromptFileNotFoundVerDiscription", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptINI() As String
            Get
                Return ResourceManager.GetString("PromptINI", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptLoadCover() As String
            Get
                Return ResourceManager.GetString("PromptLoadCover", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptLoadCss() As String
            Get
                Return ResourceManager.GetString("PromptLoadCss", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptLoadCssFault() As String
            Get
                Return ResourceManager.GetString("PromptLoadCssFault", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptLoadCssOK() As String
            Get
                Return ResourceManager.GetString("PromptLoadCssOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMGetBookinfo() As String
            Get
                Return ResourceManager.GetString("PromptMGetBookinfo", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMGetPicinfo() As String
            Get
                Return ResourceManager.GetString("PromptMGetPicinfo", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageAbout() As String
            Get
                Return ResourceManager.GetString("PromptMPackageAbout", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageBackcover() As String
            Get
                Return ResourceManager.GetString("PromptMPackageBackcover", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageContainer() As String
            Get
                Return ResourceManager.GetString("PromptMPackageContainer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageContents() As String
            Get
                Return ResourceManager.GetString("PromptMPackageContents", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageCopyright() As String
            Get
                Return ResourceManager.GetString("PromptMPackageCopyright", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageCover() As String
            Get
                Return ResourceManager.GetString("PromptMPackageCover", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageHowtoread() As String
            Get
                Return ResourceManager.GetString("PromptMPackageHowtoread", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageMimetype() As String
            Get
                Return ResourceManager.GetString("PromptMPackageMimetype", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageOpf() As String
            Get
                Return ResourceManager.GetString("PromptMPackageOpf", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackagePack() As String
            Get
                Return ResourceManager.GetString("PromptMPackagePack", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageTitle() As String
            Get
                Return ResourceManager.GetString("PromptMPackageTitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPackageToc() As String
            Get
                Return ResourceManager.GetString("PromptMPackageToc", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreCheckheadings() As String
            Get
                Return ResourceManager.GetString("PromptMPreCheckheadings", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreCleanSeprators() As String
            Get
                Return ResourceManager.GetString("PromptMPreCleanSeprators", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreEscape() As String
            Get
                Return ResourceManager.GetString("PromptMPreEscape", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreHyperLinks() As String
            Get
                Return ResourceManager.GetString("PromptMPreHyperLinks", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreIni() As String
            Get
                Return ResourceManager.GetString("PromptMPreIni", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreList() As String
            Get
                Return ResourceManager.GetString("PromptMPreList", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreObjects() As String
            Get
                Return ResourceManager.GetString("PromptMPreObjects", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreOpensource() As String
            Get
                Return ResourceManager.GetString("PromptMPreOpensource", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreReaddata() As String
            Get
                Return ResourceManager.GetString("PromptMPreReaddata", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreRegModel() As String
            Get
                Return ResourceManager.GetString("PromptMPreRegModel", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreSoftReturn() As String
            Get
                Return ResourceManager.GetString("PromptMPreSoftReturn", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreTable() As String
            Get
                Return ResourceManager.GetString("PromptMPreTable", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreTabletotxt() As String
            Get
                Return ResourceManager.GetString("PromptMPreTabletotxt", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMPreTextBox() As String
            Get
                Return ResourceManager.GetString("PromptMPreTextBox", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMSplit() As String
            Get
                Return ResourceManager.GetString("PromptMSplit", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMSplitFile() As String
            Get
                Return ResourceManager.GetString("PromptMSplitFile", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMSplitTag() As String
            Get
                Return ResourceManager.GetString("PromptMSplitTag", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMTag() As String
            Get
                Return ResourceManager.GetString("PromptMTag", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMTagFootnote() As String
            Get
                Return ResourceManager.GetString("PromptMTagFootnote", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMTagPara() As String
            Get
                Return ResourceManager.GetString("PromptMTagPara", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMTagPic() As String
            Get
                Return ResourceManager.GetString("PromptMTagPic", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptMTagSave() As String
            Get
                Return ResourceManager.GetString("PromptMTagSave", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptNewVer() As String
            Get
                Return ResourceManager.GetString("PromptNewVer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptNewVerToolTipText() As String
            Get
                Return ResourceManager.GetString("PromptNewVerToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptPicErrer() As String
            Get
                Return ResourceManager.GetString("PromptPicErrer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegErrer() As String
            Get
                Return ResourceManager.GetString("PromptRegErrer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistryEmail() As String
            Get
                Return ResourceManager.GetString("PromptRegistryEmail", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistryEmailErrer() As String
            Get
                Return ResourceManager.GetString("PromptRegistryEmailErrer", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistryOK() As String
            Get
                Return ResourceManager.GetString("PromptRegistryOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistrySaveOK() As String
            Get
                Return ResourceManager.GetString("PromptRegistrySaveOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistrySendOK() As String
            Get
                Return ResourceManager.GetString("PromptRegistrySendOK", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistryTitleImport() As String
            Get
                Return ResourceManager.GetString("PromptRegistryTitleImport", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistryTitleSave() As String
            Get
                Return ResourceManager.GetString("PromptRegistryTitleSave", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRegistryUpdate() As String
            Get
                Return ResourceManager.GetString("PromptRegistryUpdate", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptRestoreDefault() As String
            Get
                Return ResourceManager.GetString("PromptRestoreDefault", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptSaveIni() As String
            Get
                Return ResourceManager.GetString("PromptSaveIni", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptSaveIniDefault() As String
            Get
                Return ResourceManager.GetString("PromptSaveIniDefault", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptSplitFileText() As String
            Get
                Return ResourceManager.GetString("PromptSplitFileText", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptSplitFileWord() As String
            Get
                Return ResourceManager.GetString("PromptSplitFileWord", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptUnregister() As String
            Get
                Return ResourceManager.GetString("PromptUnregister", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptWord() As String
            Get
                Return ResourceManager.GetString("PromptWord", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptWordsetup() As String
            Get
                Return ResourceManager.GetString("PromptWordsetup", Culture)
            End Get
        End Property

        Friend ReadOnly Property PromptWordVer() As String
            Get
                Return ResourceManager.GetString("PromptWordVer", Culture)
            End Get
        End Property

        Friend ReadOnly Property RadioButtonCssDiyAdvance() As String
            Get
                Return ResourceManager.GetString("RadioButtonCssDiyAdvance", Culture)
            End Get
        End Property

        Friend ReadOnly Property RadioButtonCssDiySimple() As String
            Get
                Return ResourceManager.GetString("RadioButtonCssDiySimple", Culture)
            End Get
        End Property

        Friend ReadOnly Property RadioButtonCssDiySplitHorizon() As String
            Get
                Return ResourceManager.GetString("RadioButtonCssDiySplitHorizon", Culture)
            End Get
        End Property

        Friend ReadOnly Property RadioButtonCssDiySplitVertical() As String
            Get
                Return ResourceManager.GetString("RadioButtonCssDiySplitVertical", Culture)
            End Get
        End Property

        Friend ReadOnly Property ResourceIni() As String
            Get
                Return ResourceManager.GetString("ResourceIni", Culture)
            End Get
        End Property

        Friend ReadOnly Property StatusStrip1() As String
            Get
                Return ResourceManager.GetString("StatusStrip1", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrAbout() As String
            Get
                Return ResourceManager.GetString("strAbout", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrAnnotation() As String
            Get
                Return ResourceManager.GetString("strAnnotation", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookAutor() As String
            Get
                Return ResourceManager.GetString("strBookAutor", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookBooktype() As String
            Get
                Return ResourceManager.GetString("strBookBooktype", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookFormat() As String
            Get
                Return ResourceManager.GetString("strBookFormat", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookIssues() As String
            Get
                Return ResourceManager.GetString("strBookIssues", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookPages() As String
            Get
                Return ResourceManager.GetString("strBookPages", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookPrice() As String
            Get
                Return ResourceManager.GetString("strBookPrice", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookPubdate() As String
            Get
                Return ResourceManager.GetString("strBookPubdate", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookPublisher() As String
            Get
                Return ResourceManager.GetString("strBookPublisher", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookSubTitle() As String
            Get
                Return ResourceManager.GetString("strBookSubTitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookTitle() As String
            Get
                Return ResourceManager.GetString("strBookTitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookTranslator() As String
            Get
                Return ResourceManager.GetString("strBookTranslator", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrBookWordCounts() As String
            Get
                Return ResourceManager.GetString("strBookWordCounts", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCreator() As String
            Get
                Return ResourceManager.GetString("strCreator", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssAnonym() As String
            Get
                Return ResourceManager.GetString("strCssAnonym", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssAuthor() As String
            Get
                Return ResourceManager.GetString("strCssAuthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssAuthorOxen() As String
            Get
                Return ResourceManager.GetString("strCssAuthorOxen", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDate() As String
            Get
                Return ResourceManager.GetString("strCssDate", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiy() As String
            Get
                Return ResourceManager.GetString("strCssDiy", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorBody() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorBody", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorBookauthor() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorBookauthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorBookMaker() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorBookMaker", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorBookPublisher() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorBookPublisher", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorBooktitle() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorBooktitle", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorBooktranslator() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorBooktranslator", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC1() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC1", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC2() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC2", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC3() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC3", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC4() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC4", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC5() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC5", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC6() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC6", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC7() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC7", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC8() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC8", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorC9() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorC9", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorColumn() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorColumn", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorContents() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorContents", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorContentsFrame() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorContentsFrame", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorCopyrightpage() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorCopyrightpage", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorCopyrightpages() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorCopyrightpages", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorDate() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorDate", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorGeneral() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorGeneral", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH1() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH1", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH2() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH2", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH3() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH3", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH4() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH4", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH5() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH5", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH6() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH6", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH7() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH7", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH8() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH8", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorH9() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorH9", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorHeadings() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorHeadings", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorImage() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorImage", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorImagenote() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorImagenote", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorOther() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorOther", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorP() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorP", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorPreface() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorPreface", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorSignature() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorSignature", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorTitlepage() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorTitlepage", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssDiySelectorTitlepages() As String
            Get
                Return ResourceManager.GetString("strCssDiySelectorTitlepages", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssFile() As String
            Get
                Return ResourceManager.GetString("strCssFile", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssFileFilter() As String
            Get
                Return ResourceManager.GetString("strCssFileFilter", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssFontQuote() As String
            Get
                Return ResourceManager.GetString("strCssFontQuote", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssName() As String
            Get
                Return ResourceManager.GetString("strCssName", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssNameEpubStar1() As String
            Get
                Return ResourceManager.GetString("strCssNameEpubSTAR1", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssNameEpubStar2() As String
            Get
                Return ResourceManager.GetString("strCssNameEpubSTAR2", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssNameEpubStar3() As String
            Get
                Return ResourceManager.GetString("strCssNameEpubSTAR3", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssNameEpubStar4() As String
            Get
                Return ResourceManager.GetString("strCssNameEpubSTAR4", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssNameOxen() As String
            Get
                Return ResourceManager.GetString("strCssNameOxen", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssNote() As String
            Get
                Return ResourceManager.GetString("strCssNote", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrCssVer() As String
            Get
                Return ResourceManager.GetString("strCssVer", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrDonate() As String
            Get
                Return ResourceManager.GetString("strDonate", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrFootnotes() As String
            Get
                Return ResourceManager.GetString("strFootnotes", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingAbout() As String
            Get
                Return ResourceManager.GetString("strHeadingAbout", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingBackcover() As String
            Get
                Return ResourceManager.GetString("strHeadingBackcover", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingBookBrief() As String
            Get
                Return ResourceManager.GetString("strHeadingBookBrief", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingBrief() As String
            Get
                Return ResourceManager.GetString("strHeadingBrief", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingBriefAuthor() As String
            Get
                Return ResourceManager.GetString("strHeadingBriefAuthor", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingBriefContent() As String
            Get
                Return ResourceManager.GetString("strHeadingBriefContent", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingBriefs() As String
            Get
                Return ResourceManager.GetString("strHeadingBriefs", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingContents() As String
            Get
                Return ResourceManager.GetString("strHeadingContents", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingCopyright() As String
            Get
                Return ResourceManager.GetString("strHeadingCopyright", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingCopyrightPage() As String
            Get
                Return ResourceManager.GetString("strHeadingCopyrightPage", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingCovr() As String
            Get
                Return ResourceManager.GetString("strHeadingCovr", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingHowtoread() As String
            Get
                Return ResourceManager.GetString("strHeadingHowtoread", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingNotes() As String
            Get
                Return ResourceManager.GetString("strHeadingNotes", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingNotesOfCreator() As String
            Get
                Return ResourceManager.GetString("strHeadingNotesOfCreator", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingNotesOfEditor() As String
            Get
                Return ResourceManager.GetString("strHeadingNotesOfEditor", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingOxenread() As String
            Get
                Return ResourceManager.GetString("strHeadingOxenread", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingPostScript() As String
            Get
                Return ResourceManager.GetString("strHeadingPostScript", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingPreface() As String
            Get
                Return ResourceManager.GetString("strHeadingPreface", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHeadingTitlePage() As String
            Get
                Return ResourceManager.GetString("strHeadingTitlePage", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrHiddenContentsItems() As String
            Get
                Return ResourceManager.GetString("strHiddenContentsItems", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrID() As String
            Get
                Return ResourceManager.GetString("strID", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingCreator() As String
            Get
                Return ResourceManager.GetString("strMakingCreator", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingCssname() As String
            Get
                Return ResourceManager.GetString("strMakingCssname", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingDate() As String
            Get
                Return ResourceManager.GetString("strMakingDate", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingInfo() As String
            Get
                Return ResourceManager.GetString("strMakingInfo", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingLast() As String
            Get
                Return ResourceManager.GetString("strMakingLast", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingNotice() As String
            Get
                Return ResourceManager.GetString("strMakingNotice", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingSoftware() As String
            Get
                Return ResourceManager.GetString("strMakingSoftware", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingTeam() As String
            Get
                Return ResourceManager.GetString("strMakingTeam", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrMakingVer() As String
            Get
                Return ResourceManager.GetString("strMakingVer", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrNotice() As String
            Get
                Return ResourceManager.GetString("strNotice", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrNoticeText() As String
            Get
                Return ResourceManager.GetString("strNoticeText", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrOpenCoverFilter() As String
            Get
                Return ResourceManager.GetString("strOpenCoverFilter", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrOpenOutputFilter() As String
            Get
                Return ResourceManager.GetString("strOpenOutputFilter", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrOpenSourceFilter() As String
            Get
                Return ResourceManager.GetString("strOpenSourceFilter", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrReadSelectorErrer() As String
            Get
                Return ResourceManager.GetString("strReadSelectorErrer", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrRegistry() As String
            Get
                Return ResourceManager.GetString("strRegistry", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrRegistryFileFilterImport() As String
            Get
                Return ResourceManager.GetString("strRegistryFileFilterImport", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrRegistryFileFilterSave() As String
            Get
                Return ResourceManager.GetString("strRegistryFileFilterSave", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrSelector() As String
            Get
                Return ResourceManager.GetString("strSelector", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrTeam() As String
            Get
                Return ResourceManager.GetString("strTeam", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrUpgrade() As String
            Get
                Return ResourceManager.GetString("strUpgrade", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrUser() As String
            Get
                Return ResourceManager.GetString("strUser", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrValue() As String
            Get
                Return ResourceManager.GetString("strValue", Culture)
            End Get
        End Property

        Friend ReadOnly Property StrVer() As String
            Get
                Return ResourceManager.GetString("strVer", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageBook() As String
            Get
                Return ResourceManager.GetString("TabPageBook", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageContets() As String
            Get
                Return ResourceManager.GetString("TabPageContets", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageCover() As String
            Get
                Return ResourceManager.GetString("TabPageCover", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageCoverToolTipText() As String
            Get
                Return ResourceManager.GetString("TabPageCoverToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageCssDiyAdvance() As String
            Get
                Return ResourceManager.GetString("TabPageCssDiyAdvance", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageCssDiySimple() As String
            Get
                Return ResourceManager.GetString("TabPageCssDiySimple", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageMaking() As String
            Get
                Return ResourceManager.GetString("TabPageMaking", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageOld() As String
            Get
                Return ResourceManager.GetString("TabPageOld", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageStyle() As String
            Get
                Return ResourceManager.GetString("TabPageStyle", Culture)
            End Get
        End Property

        Friend ReadOnly Property TabPageTag() As String
            Get
                Return ResourceManager.GetString("TabPageTag", Culture)
            End Get
        End Property

        Friend ReadOnly Property TextBoxCssSelectFileToolTipText() As String
            Get
                Return ResourceManager.GetString("TextBoxCssSelectFileToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripADToolTipText() As String
            Get
                Return ResourceManager.GetString("ToolStripADToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripContainerMain() As String
            Get
                Return ResourceManager.GetString("ToolStripContainerMain", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripDropDownButtonEpubMod() As String
            Get
                Return ResourceManager.GetString("ToolStripDropDownButtonEpubMod", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripDropDownButtonFile() As String
            Get
                Return ResourceManager.GetString("ToolStripDropDownButtonFile", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripDropDownButtonHelp() As String
            Get
                Return ResourceManager.GetString("ToolStripDropDownButtonHelp", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripDropDownButtonOptionBook() As String
            Get
                Return ResourceManager.GetString("ToolStripDropDownButtonOptionBook", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripDropDownButtonSetings() As String
            Get
                Return ResourceManager.GetString("ToolStripDropDownButtonSetings", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripDropDownButtonView() As String
            Get
                Return ResourceManager.GetString("ToolStripDropDownButtonView", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripLabelAD() As String
            Get
                Return ResourceManager.GetString("ToolStripLabelAD", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripLabelADText() As String
            Get
                Return ResourceManager.GetString("ToolStripLabelADText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemAbout() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemAbout", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemBookInfo() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemBookInfo", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemCoverDIY() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemCoverDIY", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemCreate() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemCreate", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemCreateCancel() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemCreateCancel", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemDefault() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemDefault", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemDonate() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemDonate", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemEpubModChm() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemEpubModChm", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemEpubModTxt() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemEpubModTxt", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemEpubModTxts() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemEpubModTxts", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemEpubModWord() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemEpubModWord", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemFileCreateWord() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemFileCreateWord", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemFileExit() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemFileExit", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemFileNewProjext() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemFileNewProjext", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemFileOpenProjext() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemFileOpenProjext", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemHelp() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemHelp", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemHelpHomePage() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemHelpHomePage", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemHelpReadme() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemHelpReadme", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemHelpVerDescription() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemHelpVerDescription", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguage() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguage", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageEn() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageEn", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageOS() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageOS", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageZhCN() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageZhCN", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageZhHK() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageZhHK", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageZhMO() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageZhMO", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageZhSG() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageZhSG", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemLanguageZhTW() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemLanguageZhTW", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemMakingInfo() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemMakingInfo", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemNewBook() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemNewBook", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemRegistry() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemRegistry", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemRegistryToolTipText() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemRegistryToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemSaveINI() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemSaveINI", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemSelectorTag() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemSelectorTag", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemStyles() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemStyles", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemViewBookList() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemViewBookList", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemViewBookOptions() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemViewBookOptions", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemViewExpert() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemViewExpert", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemViewNewbie() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemViewNewbie", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripMenuItemWallpaper() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItemWallpaper", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripSplitButtonCreate() As String
            Get
                Return ResourceManager.GetString("ToolStripSplitButtonCreate", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripSplitButtonCreateCancel() As String
            Get
                Return ResourceManager.GetString("ToolStripSplitButtonCreateCancel", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripStatusLabel1() As String
            Get
                Return ResourceManager.GetString("ToolStripStatusLabel1", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripStatusLabel2() As String
            Get
                Return ResourceManager.GetString("ToolStripStatusLabel2", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripStatusLabelEpubMod() As String
            Get
                Return ResourceManager.GetString("ToolStripStatusLabelEpubMod", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripStatusLabelEpubModToolTipText() As String
            Get
                Return ResourceManager.GetString("ToolStripStatusLabelEpubModToolTipText", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripStatusLabelVersion() As String
            Get
                Return ResourceManager.GetString("ToolStripStatusLabelVersion", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripStatusLabelVersionTest() As String
            Get
                Return ResourceManager.GetString("ToolStripStatusLabelVersionTest", Culture)
            End Get
        End Property

        Friend ReadOnly Property ToolStripTop() As String
            Get
                Return ResourceManager.GetString("ToolStripTop", Culture)
            End Get
        End Property
    End Module
End Namespace
