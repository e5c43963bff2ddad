Namespace BookMaker
Partial Class CssDiyForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Me.butOneClick = New System.Windows.Forms.Button()
        Me.butExit = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbCreator = New System.Windows.Forms.TextBox()
        Me.LabelNewbiePadCreator = New System.Windows.Forms.Label()
        Me.tbTeam = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbPubDate = New System.Windows.Forms.TextBox()
        Me.LabelNewbiePadPubdate = New System.Windows.Forms.Label()
        Me.tbPublisher = New System.Windows.Forms.TextBox()
        Me.LabelNewbiePadPublisher = New System.Windows.Forms.Label()
        Me.tbTranslator = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbAuthor = New System.Windows.Forms.TextBox()
        Me.LabelNewbiePadAuthor = New System.Windows.Forms.Label()
        Me.tbBookName = New System.Windows.Forms.TextBox()
        Me.LabelNewbiePadBookname = New System.Windows.Forms.Label()
        Me.butObject = New System.Windows.Forms.Button()
        Me.tbPathSave = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.butSource = New System.Windows.Forms.Button()
        Me.tbSource = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbCutDepth = New System.Windows.Forms.ComboBox()
        Me.cbShowDepth = New System.Windows.Forms.ComboBox()
        Me.PictureBoxCover = New System.Windows.Forms.PictureBox()
        Me.btCoverOpen = New System.Windows.Forms.Button()
        Me.cbCutPrefix = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.tbBookType = New System.Windows.Forms.TextBox()
        Me.LabelNewbiePadType = New System.Windows.Forms.Label()
        Me.tbBookVer = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBoxHowtoreadPage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxContentsPage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTitlePage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCoverPage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCopyrightPage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAboutPage = New System.Windows.Forms.CheckBox()
        Me.ToolStripContainerMain = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar3 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TabControlBook = New System.Windows.Forms.TabControl()
        Me.TabPageBook = New System.Windows.Forms.TabPage()
        Me.TabPageOld = New System.Windows.Forms.TabPage()
        Me.DataGridViewBook = New System.Windows.Forms.DataGridView()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonApply = New System.Windows.Forms.Button()
        Me.TableLayoutPanelCover = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelButtons = New System.Windows.Forms.Panel()
        Me.TabPageStyle = New System.Windows.Forms.TabPage()
        Me.ButtonCover = New System.Windows.Forms.Button()
        Me.ButtonSave = New System.Windows.Forms.Button()
        Me.ButtonAdd = New System.Windows.Forms.Button()
        Me.TabPageMaking = New System.Windows.Forms.TabPage()
        Me.DataGridViewMaking = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ComboBoxCssSelect = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelCss = New System.Windows.Forms.Panel()
        Me.GroupBoxCssDiyText = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBoxCssDiyLineHeight = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBoxCssDiyPage = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyPageUp = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyPageRight = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextAlignOld = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextIndentOld = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextFontColor = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextFontSizeOld = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyPMarginTop = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyLineHeightOld = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyPageLeft = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyPageBottom = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyPMarginBottom = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBoxCssSelectFile = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainerssCssDiyAdvance = New System.Windows.Forms.SplitContainer()
        Me.ListViewCssDiySelector = New System.Windows.Forms.ListView()
        Me.ComboBoxCssDiyMarginRight = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyMarginTop = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyMarginRightUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyMarginRight = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyMarginTopUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyMarginTop = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyMarginLeft = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyMarginLeftUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyMarginLeft = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyMarginBottom = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyMarginBottomUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyMarginBottom = New System.Windows.Forms.Label()
        Me.TableLayoutPanelDiyCss = New System.Windows.Forms.TableLayoutPanel()
        Me.ComboBoxCssDiyLineHeightUnit = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyLineHeight = New System.Windows.Forms.ComboBox()
        Me.LabelLineHeight = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextFontSize = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyFontFamily = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyFontFamily = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextFontSizeUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyFontSize = New System.Windows.Forms.Label()
        Me.LabelCssFontWeight = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyFontWeight = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyFontStyle = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyFontStyle = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyTextAlign = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextAlign = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyTextIndent = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyTextIndent = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyTextIndentUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyColor = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyColor = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyBackgroundColor = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyBackgroundColor = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyFloat = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyFoat = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyBorderLeftColor = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyBorderTopWidthUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyBorderTopWidth = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyBorderTopWidth = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderRightWidth = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderRightWidthUnit = New System.Windows.Forms.ComboBox()
        Me.LabelCssDiyBorderRightWidth = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderBottomWidth = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderLeftWidth = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderTopStyle = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderRightStyle = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderBottomStyle = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderLeftStyle = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderTopColor = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderRightColor = New System.Windows.Forms.Label()
        Me.LabelCssDiyBorderBottomColor = New System.Windows.Forms.Label()
        Me.ComboBoxCssDiyBorderBottomWidth = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderLeftWidth = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderTopStyle = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderRightStyle = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderBottomStyle = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderLeftStyle = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderTopColor = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderRightColor = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderBottomColor = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderLeftColor = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderBottomWidthUnit = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCssDiyBorderLeftWidthUnit = New System.Windows.Forms.ComboBox()
        Me.ButtonCssDiySave = New System.Windows.Forms.Button()
        Me.PanelCssDiySimpleAdvance = New System.Windows.Forms.Panel()
        Me.RadioButtonCssDiyAdvance = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCssDiySimple = New System.Windows.Forms.RadioButton()
        Me.PanelCssDiySimple = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelCssDiyAdvance = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControlCssDiySimpleAdvance = New System.Windows.Forms.TabControl()
        Me.TabPageCssDiySimple = New System.Windows.Forms.TabPage()
        Me.TabPageCssDiyAdvance = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelCssDiySplit = New System.Windows.Forms.Panel()
        Me.RadioButtonCssDiySplitHorizon = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCssDiySplitVertical = New System.Windows.Forms.RadioButton()
        Me.ButtonCssDiySaveSimple = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me._components)
        Me.TabPageTag = New System.Windows.Forms.TabPage()
        Me.PanelSelectorTag = New System.Windows.Forms.Panel()
        Me.ComboBoxTitleSetD = New System.Windows.Forms.ComboBox()
        Me.DataGridViewSelectorTag = New System.Windows.Forms.DataGridView()
        Me.TabPageContets = New System.Windows.Forms.TabPage()
        Me.ButtonCSSDowndoad = New System.Windows.Forms.Button()
        Me.TableLayoutPanelCssSelectFileAndButton = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPageCover = New System.Windows.Forms.TabPage()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TableLayoutPanelCoverDiy = New System.Windows.Forms.TableLayoutPanel()
        Me.PanelCoverSelectorCoverWidth = New System.Windows.Forms.Panel()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.DomainUpDownCoverWidth = New System.Windows.Forms.DomainUpDown()
        Me.LabelCoverWidth = New System.Windows.Forms.Label()
        Me.DomainUpDownCoverHeight = New System.Windows.Forms.DomainUpDown()
        Me.LabelCoverHeight = New System.Windows.Forms.Label()
        Me.PanelCoverPad = New System.Windows.Forms.Panel()
        Me.LabelCoverBackgroud = New System.Windows.Forms.Label()
        Me.LabelCoverLogo = New System.Windows.Forms.Label()
        Me.LabelCoverContributor = New System.Windows.Forms.Label()
        Me.LabelCoverPubdate = New System.Windows.Forms.Label()
        Me.LabelCoverPublisher = New System.Windows.Forms.Label()
        Me.LabelCoverTranslator = New System.Windows.Forms.Label()
        Me.LabelCoverAuthor = New System.Windows.Forms.Label()
        Me.LabelCoverBookname = New System.Windows.Forms.Label()
        Me.LabelCoverMaker = New System.Windows.Forms.Label()
        Me.LabelPublisher = New System.Windows.Forms.Label()
        Me.PanelCoverDiy = New System.Windows.Forms.Panel()
        Me.TextBoxCoverLogoText = New System.Windows.Forms.TextBox()
        Me.LabelCoverLogoText = New System.Windows.Forms.Label()
        Me.LabelCoverSelectorCoverTip = New System.Windows.Forms.Label()
        Me.ButtonCssAdd = New System.Windows.Forms.Button()
        Me.ToolStripTop = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSplitButtonCreate = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripMenuItemNewBook = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButtonOptionBook = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemBookInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemMakingInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSelectorTag = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemStyles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemCoverDIY = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripAD = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabelAD1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButtonSetings = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemWallpaper = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemSaveINI = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemDefault = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButtonEpubMod = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemEpubModWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEpubModChm = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEpubModTxt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEpubModTxts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripLabelAD2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelAD3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelAD4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelAD5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelAD6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelAD = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabelADText = New System.Windows.Forms.ToolStripLabel()
        Me.StatusStripMain = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelEpubMod = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelVersion = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainerMain = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanelAddBook = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelNewbiePadStep1 = New System.Windows.Forms.Label()
        Me.LabelBookAdd1 = New System.Windows.Forms.Label()
        Me.LabelBookAdd2 = New System.Windows.Forms.Label()
        Me.LabelBookAdd3 = New System.Windows.Forms.Label()
        Me.LabelNewbiePadStep2 = New System.Windows.Forms.Label()
        Me.LabelNewbiePadStep3 = New System.Windows.Forms.Label()
        Me.ButtonBookMakingMore = New System.Windows.Forms.Button()
        Me.ButtonBookInfoMore = New System.Windows.Forms.Button()
        Me.DataGridViewBookList = New System.Windows.Forms.DataGridView()
        Me.ToolStripMenuItemCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButtonView = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemViewBookList = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemViewBookOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemViewNewbie = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemViewExpert = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButtonFile = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemFileNewProjext = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFileOpenProjext = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ToolStripStatusLabelMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBarMain = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripDropDownButtonHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItemHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRegistry = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemDonate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemLanguageOS = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageEn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageZhCN = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageZhTW = New System.Windows.Forms.ToolStripMenuItem()
        Me.LabelBookName = New System.Windows.Forms.Label()
        Me.LabelAuthor = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ToolStripMenuItemLanguageZhHK = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageZhSG = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemFileCreateWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemHelpReadme = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelpVerDescription = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemHelpHomePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageZhMO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEpubModMarkdown = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemEpubModHtml = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageDe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemLanguageEs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemExportFormatEpub2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportFormatEpub3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportFormatEpub32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportFormatMobi6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemExportFormatMobi8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainerMain.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainerMain.ContentPanel.SuspendLayout()
        Me.ToolStripContainerMain.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainerMain.SuspendLayout()
        Me.StatusStripMain.SuspendLayout()
        Me.SplitContainerMain.Panel1.SuspendLayout()
        Me.SplitContainerMain.Panel2.SuspendLayout()
        Me.SplitContainerMain.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TableLayoutPanelAddBook.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TabControlBook.SuspendLayout()
        Me.TabPageBook.SuspendLayout()
        Me.TabPageMaking.SuspendLayout()
        Me.TabPageTag.SuspendLayout()
        Me.TabPageStyle.SuspendLayout()
        Me.TabPageCover.SuspendLayout()
        Me.TabPageOld.SuspendLayout()
        Me.TabPageContets.SuspendLayout()
        Me.PanelButtons.SuspendLayout()
        Me.PanelSelectorTag.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanelCssSelectFileAndButton.SuspendLayout()
        Me.PanelCssDiySimpleAdvance.SuspendLayout()
        Me.TabControlCssDiySimpleAdvance.SuspendLayout()
        Me.TabPageCssDiySimple.SuspendLayout()
        Me.TabPageCssDiyAdvance.SuspendLayout()
        Me.PanelCssDiySimple.SuspendLayout()
        Me.PanelCss.SuspendLayout()
        Me.GroupBoxCssDiyPage.SuspendLayout()
        Me.GroupBoxCssDiyText.SuspendLayout()
        Me.GroupBoxCssDiyLineHeight.SuspendLayout()
        Me.TableLayoutPanelCssDiyAdvance.SuspendLayout()
        Me.SplitContainerssCssDiyAdvance.Panel1.SuspendLayout()
        Me.SplitContainerssCssDiyAdvance.Panel2.SuspendLayout()
        Me.SplitContainerssCssDiyAdvance.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanelDiyCss.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.PanelCssDiySplit.SuspendLayout()
        Me.TableLayoutPanelCoverDiy.SuspendLayout()
        Me.PanelCoverSelectorCoverWidth.SuspendLayout()
        Me.PanelCoverDiy.SuspendLayout()
        Me.PanelCoverPad.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanelCover.SuspendLayout()
        Me.ToolStripTop.SuspendLayout()
        Me.ToolStripAD.SuspendLayout()
        CType(Me.DataGridViewBook, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewMaking, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewSelectorTag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainerMain
        '
        Me.ToolStripContainerMain.BottomToolStripPanel.Controls.Add(Me.StatusStripMain)
        Me.ToolStripContainerMain.ContentPanel.Controls.Add(Me.SplitContainerMain)
        Me.ToolStripContainerMain.TopToolStripPanel.Controls.Add(Me.ToolStripTop)
        Me.ToolStripContainerMain.TopToolStripPanel.Controls.Add(Me.ToolStripAD)
        Me.ToolStripContainerMain.ContentPanel.Size = New System.Drawing.Size(984, 579)
        Me.ToolStripContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainerMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainerMain.Name = "ToolStripContainerMain"
        Me.ToolStripContainerMain.Size = New System.Drawing.Size(984, 661)
        '
        'StatusStripMain
        '
        Me.StatusStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelEpubMod, Me.ToolStripStatusLabelMsg, Me.ToolStripProgressBarMain, Me.ToolStripStatusLabelVersion})
        Me.StatusStripMain.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStripMain.Location = New System.Drawing.Point(0, 0)
        Me.StatusStripMain.Name = "StatusStripMain"
        Me.StatusStripMain.Size = New System.Drawing.Size(984, 22)
        '
        'ToolStripStatusLabelEpubMod
        '
        Me.ToolStripStatusLabelEpubMod.Name = "ToolStripStatusLabelEpubMod"
        Me.ToolStripStatusLabelEpubMod.Size = New System.Drawing.Size(100, 17)
        Me.ToolStripStatusLabelEpubMod.Text = "ToolStripStatusLabelEpubMod"
        '
        'ToolStripStatusLabelMsg
        '
        Me.ToolStripStatusLabelMsg.AutoSize = False
        Me.ToolStripStatusLabelMsg.Name = "ToolStripStatusLabelMsg"
        Me.ToolStripStatusLabelMsg.Size = New System.Drawing.Size(600, 17)
        Me.ToolStripStatusLabelMsg.Text = ""
        Me.ToolStripStatusLabelMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBarMain
        '
        Me.ToolStripProgressBarMain.Name = "ToolStripProgressBarMain"
        Me.ToolStripProgressBarMain.Size = New System.Drawing.Size(150, 16)
        '
        'ToolStripStatusLabelVersion
        '
        Me.ToolStripStatusLabelVersion.Name = "ToolStripStatusLabelVersion"
        Me.ToolStripStatusLabelVersion.Size = New System.Drawing.Size(80, 17)
        Me.ToolStripStatusLabelVersion.Text = "ToolStripStatusLabelVersion"
        '
        'SplitContainerMain
        '
        Me.SplitContainerMain.Panel1.Controls.Add(Me.DataGridViewBookList)
        Me.SplitContainerMain.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainerMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerMain.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerMain.Name = "SplitContainerMain"
        Me.SplitContainerMain.Panel1MinSize = 0
        Me.SplitContainerMain.Size = New System.Drawing.Size(984, 579)
        Me.SplitContainerMain.SplitterDistance = 180
        '
        'DataGridViewBookList
        '
        Me.DataGridViewBookList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewBookList.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewBookList.Name = "DataGridViewBookList"
        Me.DataGridViewBookList.Size = New System.Drawing.Size(180, 579)
        Me.DataGridViewBookList.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TableLayoutPanelAddBook)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TableLayoutPanel3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.TabControlBook)
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Panel1MinSize = 0
        Me.SplitContainer2.Panel2MinSize = 0
        Me.SplitContainer2.Size = New System.Drawing.Size(800, 579)
        Me.SplitContainer2.SplitterDistance = 418
        Me.SplitContainer2.TabIndex = 0
        '
        'TableLayoutPanelAddBook
        '
        Me.TableLayoutPanelAddBook.ColumnCount = 3
        Me.TableLayoutPanelAddBook.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110!))
        Me.TableLayoutPanelAddBook.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelAddBook.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80!))
        Me.TableLayoutPanelAddBook.RowCount = 19
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanelAddBook.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelBookName, 0, 0)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelBookName, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelAuthor, 0, 1)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelAuthor, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadStep1, 0, 2)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelNewbiePadStep1, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.Label2, 0, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbSource, 1, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.butSource, 2, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelBookAdd1, 0, 4)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelBookAdd1, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadStep2, 0, 5)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelNewbiePadStep2, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadBookname, 0, 6)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbBookName, 1, 6)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.tbBookName, 2)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadAuthor, 0, 7)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbAuthor, 1, 7)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.tbAuthor, 2)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadPublisher, 0, 8)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbPublisher, 1, 8)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.tbPublisher, 2)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadPubdate, 0, 9)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbPubDate, 1, 9)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.tbPubDate, 2)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadType, 0, 10)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbBookType, 1, 10)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.tbBookType, 2)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadCreator, 0, 11)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbCreator, 1, 11)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.tbCreator, 2)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelBookAdd2, 0, 12)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelBookAdd2, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelNewbiePadStep3, 0, 13)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelNewbiePadStep3, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.Label3, 0, 14)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.tbPathSave, 1, 14)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.butObject, 2, 14)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.LabelBookAdd3, 0, 15)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.LabelBookAdd3, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.Label41, 0, 16)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.Label41, 3)
        Me.TableLayoutPanelAddBook.Controls.Add(Me.Label42, 0, 17)
        Me.TableLayoutPanelAddBook.SetColumnSpan(Me.Label42, 3)
        Me.TableLayoutPanelAddBook.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelAddBook.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelAddBook.Name = "TableLayoutPanelAddBook"
        Me.TableLayoutPanelAddBook.Size = New System.Drawing.Size(418, 579)
        Me.TableLayoutPanelAddBook.TabIndex = 0
        '
        'TabControlBook
        '
        Me.TabControlBook.Controls.Add(Me.TabPageBook)
        Me.TabControlBook.Controls.Add(Me.TabPageMaking)
        Me.TabControlBook.Controls.Add(Me.TabPageTag)
        Me.TabControlBook.Controls.Add(Me.TabPageStyle)
        Me.TabControlBook.Controls.Add(Me.TabPageCover)
        Me.TabControlBook.Controls.Add(Me.TabPageOld)
        Me.TabControlBook.Controls.Add(Me.TabPageContets)
        Me.TabControlBook.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlBook.Location = New System.Drawing.Point(0, 0)
        Me.TabControlBook.Name = "TabControlBook"
        Me.TabControlBook.Size = New System.Drawing.Size(378, 579)
        Me.TabControlBook.TabIndex = 0
        '
        'LabelBookName
        '
        Me.LabelBookName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelBookName.Name = "LabelBookName"
        Me.LabelBookName.TabIndex = 0
        Me.LabelBookName.Text = "LabelBookName"
        Me.LabelBookName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelAuthor
        '
        Me.LabelAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelAuthor.Name = "LabelAuthor"
        Me.LabelAuthor.TabIndex = 1
        Me.LabelAuthor.Text = "LabelAuthor"
        Me.LabelAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNewbiePadStep1
        '
        Me.LabelNewbiePadStep1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadStep1.Name = "LabelNewbiePadStep1"
        Me.LabelNewbiePadStep1.TabIndex = 2
        Me.LabelNewbiePadStep1.Text = "LabelNewbiePadStep1"
        Me.LabelNewbiePadStep1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Label2"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbSource
        '
        Me.tbSource.AllowDrop = True
        Me.tbSource.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbSource.Name = "tbSource"
        Me.tbSource.TabIndex = 4
        '
        'butSource
        '
        Me.butSource.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.butSource.Name = "butSource"
        Me.butSource.TabIndex = 5
        Me.butSource.Text = "butSource"
        '
        'LabelBookAdd1
        '
        Me.LabelBookAdd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelBookAdd1.Name = "LabelBookAdd1"
        Me.LabelBookAdd1.TabIndex = 6
        Me.LabelBookAdd1.Text = "LabelBookAdd1"
        Me.LabelBookAdd1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNewbiePadStep2
        '
        Me.LabelNewbiePadStep2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadStep2.Name = "LabelNewbiePadStep2"
        Me.LabelNewbiePadStep2.TabIndex = 7
        Me.LabelNewbiePadStep2.Text = "LabelNewbiePadStep2"
        Me.LabelNewbiePadStep2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNewbiePadBookname
        '
        Me.LabelNewbiePadBookname.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadBookname.Name = "LabelNewbiePadBookname"
        Me.LabelNewbiePadBookname.TabIndex = 8
        Me.LabelNewbiePadBookname.Text = "LabelNewbiePadBookname"
        Me.LabelNewbiePadBookname.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbBookName
        '
        Me.tbBookName.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbBookName.Name = "tbBookName"
        Me.tbBookName.TabIndex = 9
        '
        'LabelNewbiePadAuthor
        '
        Me.LabelNewbiePadAuthor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadAuthor.Name = "LabelNewbiePadAuthor"
        Me.LabelNewbiePadAuthor.TabIndex = 10
        Me.LabelNewbiePadAuthor.Text = "LabelNewbiePadAuthor"
        Me.LabelNewbiePadAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbAuthor
        '
        Me.tbAuthor.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbAuthor.Name = "tbAuthor"
        Me.tbAuthor.TabIndex = 11
        '
        'LabelNewbiePadPublisher
        '
        Me.LabelNewbiePadPublisher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadPublisher.Name = "LabelNewbiePadPublisher"
        Me.LabelNewbiePadPublisher.TabIndex = 12
        Me.LabelNewbiePadPublisher.Text = "LabelNewbiePadPublisher"
        Me.LabelNewbiePadPublisher.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbPublisher
        '
        Me.tbPublisher.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbPublisher.Name = "tbPublisher"
        Me.tbPublisher.TabIndex = 13
        '
        'LabelNewbiePadPubdate
        '
        Me.LabelNewbiePadPubdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadPubdate.Name = "LabelNewbiePadPubdate"
        Me.LabelNewbiePadPubdate.TabIndex = 14
        Me.LabelNewbiePadPubdate.Text = "LabelNewbiePadPubdate"
        Me.LabelNewbiePadPubdate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbPubDate
        '
        Me.tbPubDate.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbPubDate.Name = "tbPubDate"
        Me.tbPubDate.TabIndex = 15
        '
        'LabelNewbiePadType
        '
        Me.LabelNewbiePadType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadType.Name = "LabelNewbiePadType"
        Me.LabelNewbiePadType.TabIndex = 16
        Me.LabelNewbiePadType.Text = "LabelNewbiePadType"
        Me.LabelNewbiePadType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbBookType
        '
        Me.tbBookType.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbBookType.Name = "tbBookType"
        Me.tbBookType.TabIndex = 17
        '
        'LabelNewbiePadCreator
        '
        Me.LabelNewbiePadCreator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadCreator.Name = "LabelNewbiePadCreator"
        Me.LabelNewbiePadCreator.TabIndex = 18
        Me.LabelNewbiePadCreator.Text = "LabelNewbiePadCreator"
        Me.LabelNewbiePadCreator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbCreator
        '
        Me.tbCreator.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbCreator.Name = "tbCreator"
        Me.tbCreator.TabIndex = 19
        '
        'LabelBookAdd2
        '
        Me.LabelBookAdd2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelBookAdd2.Name = "LabelBookAdd2"
        Me.LabelBookAdd2.TabIndex = 20
        Me.LabelBookAdd2.Text = "LabelBookAdd2"
        Me.LabelBookAdd2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNewbiePadStep3
        '
        Me.LabelNewbiePadStep3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNewbiePadStep3.Name = "LabelNewbiePadStep3"
        Me.LabelNewbiePadStep3.TabIndex = 21
        Me.LabelNewbiePadStep3.Text = "LabelNewbiePadStep3"
        Me.LabelNewbiePadStep3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Label3"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbPathSave
        '
        Me.tbPathSave.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.tbPathSave.Name = "tbPathSave"
        Me.tbPathSave.TabIndex = 23
        '
        'butObject
        '
        Me.butObject.Anchor = System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.butObject.Name = "butObject"
        Me.butObject.TabIndex = 24
        Me.butObject.Text = "butObject"
        '
        'LabelBookAdd3
        '
        Me.LabelBookAdd3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelBookAdd3.Name = "LabelBookAdd3"
        Me.LabelBookAdd3.TabIndex = 25
        Me.LabelBookAdd3.Text = "LabelBookAdd3"
        Me.LabelBookAdd3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label41
        '
        Me.Label41.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label41.Name = "Label41"
        Me.Label41.TabIndex = 26
        Me.Label41.Text = ""
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label42
        '
        Me.Label42.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label42.Name = "Label42"
        Me.Label42.TabIndex = 27
        Me.Label42.Text = ""
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25!))
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32!))
        Me.TableLayoutPanel3.Controls.Add(Me.ButtonBookInfoMore, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.ButtonBookMakingMore, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.butOneClick, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.butExit, 3, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(418, 32)
        Me.TableLayoutPanel3.TabIndex = 28
        '
        'ButtonBookInfoMore
        '
        Me.ButtonBookInfoMore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonBookInfoMore.Name = "ButtonBookInfoMore"
        Me.ButtonBookInfoMore.TabIndex = 0
        Me.ButtonBookInfoMore.Text = "ButtonBookInfoMore"
        '
        'ButtonBookMakingMore
        '
        Me.ButtonBookMakingMore.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonBookMakingMore.Name = "ButtonBookMakingMore"
        Me.ButtonBookMakingMore.TabIndex = 1
        Me.ButtonBookMakingMore.Text = "ButtonBookMakingMore"
        '
        'butOneClick
        '
        Me.butOneClick.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butOneClick.Name = "butOneClick"
        Me.butOneClick.TabIndex = 2
        Me.butOneClick.Text = "butOneClick"
        '
        'butExit
        '
        Me.butExit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butExit.Name = "butExit"
        Me.butExit.TabIndex = 3
        Me.butExit.Text = "butExit"
        '
        'TabPageBook
        '
        Me.TabPageBook.Controls.Add(Me.DataGridViewBook)
        Me.TabPageBook.Controls.Add(Me.PanelButtons)
        Me.TabPageBook.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBook.Name = "TabPageBook"
        Me.TabPageBook.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBook.Size = New System.Drawing.Size(370, 553)
        Me.TabPageBook.TabIndex = 0
        Me.TabPageBook.Text = "TabPageBook"
        '
        'TabPageMaking
        '
        Me.TabPageMaking.Controls.Add(Me.DataGridViewMaking)
        Me.TabPageMaking.Location = New System.Drawing.Point(4, 22)
        Me.TabPageMaking.Name = "TabPageMaking"
        Me.TabPageMaking.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageMaking.Size = New System.Drawing.Size(370, 553)
        Me.TabPageMaking.TabIndex = 1
        Me.TabPageMaking.Text = "TabPageMaking"
        '
        'TabPageTag
        '
        Me.TabPageTag.Controls.Add(Me.DataGridViewSelectorTag)
        Me.TabPageTag.Controls.Add(Me.PanelSelectorTag)
        Me.TabPageTag.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTag.Name = "TabPageTag"
        Me.TabPageTag.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTag.Size = New System.Drawing.Size(370, 553)
        Me.TabPageTag.TabIndex = 2
        Me.TabPageTag.Text = "TabPageTag"
        '
        'TabPageStyle
        '
        Me.TabPageStyle.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPageStyle.Location = New System.Drawing.Point(4, 22)
        Me.TabPageStyle.Name = "TabPageStyle"
        Me.TabPageStyle.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageStyle.Size = New System.Drawing.Size(370, 553)
        Me.TabPageStyle.TabIndex = 3
        Me.TabPageStyle.Text = "TabPageStyle"
        '
        'TabPageCover
        '
        Me.TabPageCover.Controls.Add(Me.TableLayoutPanelCoverDiy)
        Me.TabPageCover.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCover.Name = "TabPageCover"
        Me.TabPageCover.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCover.Size = New System.Drawing.Size(370, 553)
        Me.TabPageCover.TabIndex = 4
        Me.TabPageCover.Text = "TabPageCover"
        '
        'TabPageOld
        '
        Me.TabPageOld.Controls.Add(Me.StatusStrip1)
        Me.TabPageOld.Controls.Add(Me.Label1)
        Me.TabPageOld.Controls.Add(Me.Label11)
        Me.TabPageOld.Controls.Add(Me.Label12)
        Me.TabPageOld.Controls.Add(Me.Label6)
        Me.TabPageOld.Controls.Add(Me.tbTranslator)
        Me.TabPageOld.Controls.Add(Me.Label9)
        Me.TabPageOld.Controls.Add(Me.tbTeam)
        Me.TabPageOld.Controls.Add(Me.Label13)
        Me.TabPageOld.Controls.Add(Me.tbDescription)
        Me.TabPageOld.Controls.Add(Me.Label15)
        Me.TabPageOld.Controls.Add(Me.tbBookVer)
        Me.TabPageOld.Controls.Add(Me.cbShowDepth)
        Me.TabPageOld.Controls.Add(Me.cbCutDepth)
        Me.TabPageOld.Controls.Add(Me.cbCutPrefix)
        Me.TabPageOld.Controls.Add(Me.CheckBoxCoverPage)
        Me.TabPageOld.Controls.Add(Me.CheckBoxTitlePage)
        Me.TabPageOld.Controls.Add(Me.CheckBoxContentsPage)
        Me.TabPageOld.Controls.Add(Me.CheckBoxCopyrightPage)
        Me.TabPageOld.Controls.Add(Me.CheckBoxAboutPage)
        Me.TabPageOld.Controls.Add(Me.CheckBoxHowtoreadPage)
        Me.TabPageOld.Controls.Add(Me.TableLayoutPanelCover)
        Me.TabPageOld.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOld.Name = "TabPageOld"
        Me.TabPageOld.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOld.Size = New System.Drawing.Size(370, 553)
        Me.TabPageOld.TabIndex = 5
        Me.TabPageOld.Text = "TabPageOld"
        '
        'TabPageContets
        '
        Me.TabPageContets.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContets.Name = "TabPageContets"
        Me.TabPageContets.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageContets.Size = New System.Drawing.Size(370, 553)
        Me.TabPageContets.TabIndex = 6
        Me.TabPageContets.Text = "TabPageContets"
        '
        'DataGridViewBook
        '
        Me.DataGridViewBook.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewBook.Location = New System.Drawing.Point(3, 3)
        Me.DataGridViewBook.AllowUserToAddRows = False
        Me.DataGridViewBook.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewBook.ColumnCount = 1
        Me.DataGridViewBook.Name = "DataGridViewBook"
        Me.DataGridViewBook.Size = New System.Drawing.Size(364, 517)
        Me.DataGridViewBook.TabIndex = 0
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.ButtonAdd)
        Me.PanelButtons.Controls.Add(Me.ButtonSave)
        Me.PanelButtons.Controls.Add(Me.ButtonCover)
        Me.PanelButtons.Controls.Add(Me.ButtonApply)
        Me.PanelButtons.Controls.Add(Me.ButtonCancel)
        Me.PanelButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelButtons.Location = New System.Drawing.Point(3, 520)
        Me.PanelButtons.Name = "PanelButtons"
        Me.PanelButtons.Size = New System.Drawing.Size(364, 30)
        Me.PanelButtons.TabIndex = 1
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Location = New System.Drawing.Point(2, 3)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(70, 25)
        Me.ButtonAdd.TabIndex = 0
        Me.ButtonAdd.Text = "ButtonAdd"
        '
        'ButtonSave
        '
        Me.ButtonSave.Location = New System.Drawing.Point(74, 3)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(70, 25)
        Me.ButtonSave.TabIndex = 1
        Me.ButtonSave.Text = "ButtonSave"
        '
        'ButtonCover
        '
        Me.ButtonCover.Location = New System.Drawing.Point(146, 3)
        Me.ButtonCover.Name = "ButtonCover"
        Me.ButtonCover.Size = New System.Drawing.Size(70, 25)
        Me.ButtonCover.TabIndex = 2
        Me.ButtonCover.Text = "ButtonCover"
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(218, 3)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(70, 25)
        Me.ButtonApply.TabIndex = 3
        Me.ButtonApply.Text = "ButtonApply"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(290, 3)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(70, 25)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "ButtonCancel"
        '
        'DataGridViewMaking
        '
        Me.DataGridViewMaking.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn2, Me.Column2})
        Me.DataGridViewMaking.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewMaking.Location = New System.Drawing.Point(3, 3)
        Me.DataGridViewMaking.AllowUserToAddRows = False
        Me.DataGridViewMaking.Name = "DataGridViewMaking"
        Me.DataGridViewMaking.Size = New System.Drawing.Size(364, 547)
        Me.DataGridViewMaking.TabIndex = 0
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = ""
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        Me.Column2.Visible = False
        '
        'DataGridViewSelectorTag
        '
        Me.DataGridViewSelectorTag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewSelectorTag.Location = New System.Drawing.Point(3, 33)
        Me.DataGridViewSelectorTag.ColumnCount = 7
        Me.DataGridViewSelectorTag.Name = "DataGridViewSelectorTag"
        Me.DataGridViewSelectorTag.Size = New System.Drawing.Size(364, 517)
        Me.DataGridViewSelectorTag.TabIndex = 0
        '
        'PanelSelectorTag
        '
        Me.PanelSelectorTag.Controls.Add(Me.ComboBoxTitleSetD)
        Me.PanelSelectorTag.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelSelectorTag.Location = New System.Drawing.Point(3, 3)
        Me.PanelSelectorTag.Name = "PanelSelectorTag"
        Me.PanelSelectorTag.Size = New System.Drawing.Size(364, 30)
        Me.PanelSelectorTag.TabIndex = 1
        '
        'ComboBoxTitleSetD
        '
        Me.ComboBoxTitleSetD.Location = New System.Drawing.Point(3, 5)
        Me.ComboBoxTitleSetD.Name = "ComboBoxTitleSetD"
        Me.ComboBoxTitleSetD.Size = New System.Drawing.Size(200, 20)
        Me.ComboBoxTitleSetD.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 70!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanelCssSelectFileAndButton, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.PanelCssDiySimpleAdvance, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.TabControlCssDiySimpleAdvance, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(364, 547)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'TableLayoutPanelCssSelectFileAndButton
        '
        Me.TableLayoutPanelCssSelectFileAndButton.ColumnCount = 2
        Me.TableLayoutPanelCssSelectFileAndButton.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCssSelectFileAndButton.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90!))
        Me.TableLayoutPanelCssSelectFileAndButton.RowCount = 2
        Me.TableLayoutPanelCssSelectFileAndButton.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanelCssSelectFileAndButton.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanelCssSelectFileAndButton.Controls.Add(Me.ComboBoxCssSelect, 0, 0)
        Me.TableLayoutPanelCssSelectFileAndButton.Controls.Add(Me.ButtonCSSDowndoad, 1, 0)
        Me.TableLayoutPanelCssSelectFileAndButton.Controls.Add(Me.TextBoxCssSelectFile, 0, 1)
        Me.TableLayoutPanelCssSelectFileAndButton.Controls.Add(Me.ButtonCssAdd, 1, 1)
        Me.TableLayoutPanelCssSelectFileAndButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCssSelectFileAndButton.Name = "TableLayoutPanelCssSelectFileAndButton"
        Me.TableLayoutPanelCssSelectFileAndButton.TabIndex = 0
        '
        'PanelCssDiySimpleAdvance
        '
        Me.PanelCssDiySimpleAdvance.Controls.Add(Me.RadioButtonCssDiySimple)
        Me.PanelCssDiySimpleAdvance.Controls.Add(Me.RadioButtonCssDiyAdvance)
        Me.PanelCssDiySimpleAdvance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCssDiySimpleAdvance.Name = "PanelCssDiySimpleAdvance"
        Me.PanelCssDiySimpleAdvance.TabIndex = 1
        '
        'TabControlCssDiySimpleAdvance
        '
        Me.TabControlCssDiySimpleAdvance.Controls.Add(Me.TabPageCssDiySimple)
        Me.TabControlCssDiySimpleAdvance.Controls.Add(Me.TabPageCssDiyAdvance)
        Me.TabControlCssDiySimpleAdvance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlCssDiySimpleAdvance.Name = "TabControlCssDiySimpleAdvance"
        Me.TabControlCssDiySimpleAdvance.TabIndex = 2
        '
        'ComboBoxCssSelect
        '
        Me.ComboBoxCssSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCssSelect.Name = "ComboBoxCssSelect"
        Me.ComboBoxCssSelect.TabIndex = 0
        '
        'ButtonCSSDowndoad
        '
        Me.ButtonCSSDowndoad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCSSDowndoad.Name = "ButtonCSSDowndoad"
        Me.ButtonCSSDowndoad.TabIndex = 1
        Me.ButtonCSSDowndoad.Text = "ButtonCSSDowndoad"
        '
        'TextBoxCssSelectFile
        '
        Me.TextBoxCssSelectFile.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxCssSelectFile.Name = "TextBoxCssSelectFile"
        Me.TextBoxCssSelectFile.TabIndex = 2
        '
        'ButtonCssAdd
        '
        Me.ButtonCssAdd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCssAdd.Name = "ButtonCssAdd"
        Me.ButtonCssAdd.TabIndex = 3
        Me.ButtonCssAdd.Text = "ButtonCssAdd"
        '
        'RadioButtonCssDiySimple
        '
        Me.RadioButtonCssDiySimple.Location = New System.Drawing.Point(3, 5)
        Me.RadioButtonCssDiySimple.AutoSize = True
        Me.RadioButtonCssDiySimple.Name = "RadioButtonCssDiySimple"
        Me.RadioButtonCssDiySimple.TabIndex = 0
        Me.RadioButtonCssDiySimple.Text = "RadioButtonCssDiySimple"
        '
        'RadioButtonCssDiyAdvance
        '
        Me.RadioButtonCssDiyAdvance.Location = New System.Drawing.Point(170, 5)
        Me.RadioButtonCssDiyAdvance.AutoSize = True
        Me.RadioButtonCssDiyAdvance.Name = "RadioButtonCssDiyAdvance"
        Me.RadioButtonCssDiyAdvance.TabIndex = 1
        Me.RadioButtonCssDiyAdvance.Text = "RadioButtonCssDiyAdvance"
        '
        'TabPageCssDiySimple
        '
        Me.TabPageCssDiySimple.Controls.Add(Me.PanelCssDiySimple)
        Me.TabPageCssDiySimple.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCssDiySimple.Name = "TabPageCssDiySimple"
        Me.TabPageCssDiySimple.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCssDiySimple.Size = New System.Drawing.Size(350, 420)
        Me.TabPageCssDiySimple.TabIndex = 0
        Me.TabPageCssDiySimple.Text = "TabPageCssDiySimple"
        '
        'TabPageCssDiyAdvance
        '
        Me.TabPageCssDiyAdvance.Controls.Add(Me.TableLayoutPanelCssDiyAdvance)
        Me.TabPageCssDiyAdvance.Location = New System.Drawing.Point(4, 22)
        Me.TabPageCssDiyAdvance.Name = "TabPageCssDiyAdvance"
        Me.TabPageCssDiyAdvance.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageCssDiyAdvance.Size = New System.Drawing.Size(350, 420)
        Me.TabPageCssDiyAdvance.TabIndex = 1
        Me.TabPageCssDiyAdvance.Text = "TabPageCssDiyAdvance"
        '
        'PanelCssDiySimple
        '
        Me.PanelCssDiySimple.Controls.Add(Me.PanelCss)
        Me.PanelCssDiySimple.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCssDiySimple.Location = New System.Drawing.Point(3, 3)
        Me.PanelCssDiySimple.AutoScroll = True
        Me.PanelCssDiySimple.Name = "PanelCssDiySimple"
        Me.PanelCssDiySimple.Size = New System.Drawing.Size(344, 414)
        Me.PanelCssDiySimple.TabIndex = 0
        '
        'PanelCss
        '
        Me.PanelCss.Controls.Add(Me.GroupBoxCssDiyPage)
        Me.PanelCss.Controls.Add(Me.GroupBoxCssDiyText)
        Me.PanelCss.Controls.Add(Me.GroupBoxCssDiyLineHeight)
        Me.PanelCss.Controls.Add(Me.ButtonCssDiySaveSimple)
        Me.PanelCss.Location = New System.Drawing.Point(0, 0)
        Me.PanelCss.Name = "PanelCss"
        Me.PanelCss.Size = New System.Drawing.Size(330, 440)
        Me.PanelCss.TabIndex = 0
        '
        'GroupBoxCssDiyPage
        '
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label37)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.ComboBoxCssDiyPageUp)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label20)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label26)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.ComboBoxCssDiyPageRight)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label21)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label36)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.ComboBoxCssDiyPageBottom)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label22)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label27)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.ComboBoxCssDiyPageLeft)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label23)
        Me.GroupBoxCssDiyPage.Controls.Add(Me.Label28)
        Me.GroupBoxCssDiyPage.Location = New System.Drawing.Point(3, 3)
        Me.GroupBoxCssDiyPage.Name = "GroupBoxCssDiyPage"
        Me.GroupBoxCssDiyPage.Size = New System.Drawing.Size(320, 150)
        Me.GroupBoxCssDiyPage.TabIndex = 0
        Me.GroupBoxCssDiyPage.Text = "GroupBoxCssDiyPage"
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(6, 21)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(90, 20)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Label37"
        '
        'ComboBoxCssDiyPageUp
        '
        Me.ComboBoxCssDiyPageUp.Location = New System.Drawing.Point(100, 18)
        Me.ComboBoxCssDiyPageUp.Name = "ComboBoxCssDiyPageUp"
        Me.ComboBoxCssDiyPageUp.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyPageUp.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(206, 21)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(108, 20)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Label20"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 47)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(90, 20)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Label26"
        '
        'ComboBoxCssDiyPageRight
        '
        Me.ComboBoxCssDiyPageRight.Location = New System.Drawing.Point(100, 44)
        Me.ComboBoxCssDiyPageRight.Name = "ComboBoxCssDiyPageRight"
        Me.ComboBoxCssDiyPageRight.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyPageRight.TabIndex = 4
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(206, 47)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(108, 20)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Label21"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(6, 73)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(90, 20)
        Me.Label36.TabIndex = 6
        Me.Label36.Text = "Label36"
        '
        'ComboBoxCssDiyPageBottom
        '
        Me.ComboBoxCssDiyPageBottom.Location = New System.Drawing.Point(100, 70)
        Me.ComboBoxCssDiyPageBottom.Name = "ComboBoxCssDiyPageBottom"
        Me.ComboBoxCssDiyPageBottom.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyPageBottom.TabIndex = 7
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(206, 73)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(108, 20)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Label22"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 99)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(90, 20)
        Me.Label27.TabIndex = 9
        Me.Label27.Text = "Label27"
        '
        'ComboBoxCssDiyPageLeft
        '
        Me.ComboBoxCssDiyPageLeft.Location = New System.Drawing.Point(100, 96)
        Me.ComboBoxCssDiyPageLeft.Name = "ComboBoxCssDiyPageLeft"
        Me.ComboBoxCssDiyPageLeft.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyPageLeft.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(206, 99)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(108, 20)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "Label23"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(6, 125)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(300, 20)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Label28"
        '
        'GroupBoxCssDiyText
        '
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label32)
        Me.GroupBoxCssDiyText.Controls.Add(Me.ComboBoxCssDiyTextFontSizeOld)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label16)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label33)
        Me.GroupBoxCssDiyText.Controls.Add(Me.ComboBoxCssDiyTextFontColor)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label17)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label34)
        Me.GroupBoxCssDiyText.Controls.Add(Me.ComboBoxCssDiyTextIndentOld)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label18)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label35)
        Me.GroupBoxCssDiyText.Controls.Add(Me.ComboBoxCssDiyTextAlignOld)
        Me.GroupBoxCssDiyText.Controls.Add(Me.Label19)
        Me.GroupBoxCssDiyText.Location = New System.Drawing.Point(3, 159)
        Me.GroupBoxCssDiyText.Name = "GroupBoxCssDiyText"
        Me.GroupBoxCssDiyText.Size = New System.Drawing.Size(320, 124)
        Me.GroupBoxCssDiyText.TabIndex = 1
        Me.GroupBoxCssDiyText.Text = "GroupBoxCssDiyText"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(6, 21)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(90, 20)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Label32"
        '
        'ComboBoxCssDiyTextFontSizeOld
        '
        Me.ComboBoxCssDiyTextFontSizeOld.Location = New System.Drawing.Point(100, 18)
        Me.ComboBoxCssDiyTextFontSizeOld.Name = "ComboBoxCssDiyTextFontSizeOld"
        Me.ComboBoxCssDiyTextFontSizeOld.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyTextFontSizeOld.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(206, 21)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(108, 20)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Label16"
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(6, 47)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(90, 20)
        Me.Label33.TabIndex = 3
        Me.Label33.Text = ""
        '
        'ComboBoxCssDiyTextFontColor
        '
        Me.ComboBoxCssDiyTextFontColor.Location = New System.Drawing.Point(100, 44)
        Me.ComboBoxCssDiyTextFontColor.Name = "ComboBoxCssDiyTextFontColor"
        Me.ComboBoxCssDiyTextFontColor.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyTextFontColor.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(206, 47)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(108, 20)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Label17"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(6, 73)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(90, 20)
        Me.Label34.TabIndex = 6
        Me.Label34.Text = "Label34"
        '
        'ComboBoxCssDiyTextIndentOld
        '
        Me.ComboBoxCssDiyTextIndentOld.Location = New System.Drawing.Point(100, 70)
        Me.ComboBoxCssDiyTextIndentOld.Name = "ComboBoxCssDiyTextIndentOld"
        Me.ComboBoxCssDiyTextIndentOld.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyTextIndentOld.TabIndex = 7
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(206, 73)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 20)
        Me.Label18.TabIndex = 8
        Me.Label18.Text = "Label18"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(6, 99)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(90, 20)
        Me.Label35.TabIndex = 9
        Me.Label35.Text = ""
        '
        'ComboBoxCssDiyTextAlignOld
        '
        Me.ComboBoxCssDiyTextAlignOld.Location = New System.Drawing.Point(100, 96)
        Me.ComboBoxCssDiyTextAlignOld.Name = "ComboBoxCssDiyTextAlignOld"
        Me.ComboBoxCssDiyTextAlignOld.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyTextAlignOld.TabIndex = 10
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(206, 99)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(108, 20)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Label19"
        '
        'GroupBoxCssDiyLineHeight
        '
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.Label29)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.ComboBoxCssDiyLineHeightOld)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.Label24)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.Label30)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.ComboBoxCssDiyPMarginTop)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.Label25)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.Label31)
        Me.GroupBoxCssDiyLineHeight.Controls.Add(Me.ComboBoxCssDiyPMarginBottom)
        Me.GroupBoxCssDiyLineHeight.Location = New System.Drawing.Point(3, 289)
        Me.GroupBoxCssDiyLineHeight.Name = "GroupBoxCssDiyLineHeight"
        Me.GroupBoxCssDiyLineHeight.Size = New System.Drawing.Size(320, 98)
        Me.GroupBoxCssDiyLineHeight.TabIndex = 2
        Me.GroupBoxCssDiyLineHeight.Text = "GroupBoxCssDiyLineHeight"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(6, 21)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(90, 20)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Label29"
        '
        'ComboBoxCssDiyLineHeightOld
        '
        Me.ComboBoxCssDiyLineHeightOld.Location = New System.Drawing.Point(100, 18)
        Me.ComboBoxCssDiyLineHeightOld.Name = "ComboBoxCssDiyLineHeightOld"
        Me.ComboBoxCssDiyLineHeightOld.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyLineHeightOld.TabIndex = 1
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(206, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(108, 20)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Label24"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(6, 47)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(90, 20)
        Me.Label30.TabIndex = 3
        Me.Label30.Text = "Label30"
        '
        'ComboBoxCssDiyPMarginTop
        '
        Me.ComboBoxCssDiyPMarginTop.Location = New System.Drawing.Point(100, 44)
        Me.ComboBoxCssDiyPMarginTop.Name = "ComboBoxCssDiyPMarginTop"
        Me.ComboBoxCssDiyPMarginTop.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyPMarginTop.TabIndex = 4
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(206, 47)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(108, 20)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Label25"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(6, 73)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(90, 20)
        Me.Label31.TabIndex = 6
        Me.Label31.Text = "Label31"
        '
        'ComboBoxCssDiyPMarginBottom
        '
        Me.ComboBoxCssDiyPMarginBottom.Location = New System.Drawing.Point(100, 70)
        Me.ComboBoxCssDiyPMarginBottom.Name = "ComboBoxCssDiyPMarginBottom"
        Me.ComboBoxCssDiyPMarginBottom.Size = New System.Drawing.Size(100, 20)
        Me.ComboBoxCssDiyPMarginBottom.TabIndex = 7
        '
        'ButtonCssDiySaveSimple
        '
        Me.ButtonCssDiySaveSimple.Location = New System.Drawing.Point(3, 393)
        Me.ButtonCssDiySaveSimple.Name = "ButtonCssDiySaveSimple"
        Me.ButtonCssDiySaveSimple.Size = New System.Drawing.Size(120, 25)
        Me.ButtonCssDiySaveSimple.TabIndex = 3
        Me.ButtonCssDiySaveSimple.Text = "ButtonCssDiySaveSimple"
        '
        'TableLayoutPanelCssDiyAdvance
        '
        Me.TableLayoutPanelCssDiyAdvance.ColumnCount = 1
        Me.TableLayoutPanelCssDiyAdvance.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCssDiyAdvance.RowCount = 2
        Me.TableLayoutPanelCssDiyAdvance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCssDiyAdvance.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 36!))
        Me.TableLayoutPanelCssDiyAdvance.Controls.Add(Me.SplitContainerssCssDiyAdvance, 0, 0)
        Me.TableLayoutPanelCssDiyAdvance.Controls.Add(Me.TableLayoutPanel4, 0, 1)
        Me.TableLayoutPanelCssDiyAdvance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCssDiyAdvance.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelCssDiyAdvance.Name = "TableLayoutPanelCssDiyAdvance"
        Me.TableLayoutPanelCssDiyAdvance.Size = New System.Drawing.Size(344, 414)
        Me.TableLayoutPanelCssDiyAdvance.TabIndex = 0
        '
        'SplitContainerssCssDiyAdvance
        '
        Me.SplitContainerssCssDiyAdvance.Panel1.Controls.Add(Me.ListViewCssDiySelector)
        Me.SplitContainerssCssDiyAdvance.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainerssCssDiyAdvance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerssCssDiyAdvance.Name = "SplitContainerssCssDiyAdvance"
        Me.SplitContainerssCssDiyAdvance.Size = New System.Drawing.Size(338, 372)
        Me.SplitContainerssCssDiyAdvance.SplitterDistance = 110
        Me.SplitContainerssCssDiyAdvance.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90!))
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel4.Controls.Add(Me.PanelCssDiySplit, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.ButtonCssDiySave, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'ListViewCssDiySelector
        '
        Me.ListViewCssDiySelector.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewCssDiySelector.Location = New System.Drawing.Point(0, 0)
        Me.ListViewCssDiySelector.Name = "ListViewCssDiySelector"
        Me.ListViewCssDiySelector.Size = New System.Drawing.Size(110, 372)
        Me.ListViewCssDiySelector.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanelDiyCss)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(224, 372)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanelDiyCss
        '
        Me.TableLayoutPanelDiyCss.ColumnCount = 3
        Me.TableLayoutPanelDiyCss.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90!))
        Me.TableLayoutPanelDiyCss.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelDiyCss.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 55!))
        Me.TableLayoutPanelDiyCss.RowCount = 27
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27!))
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyMarginTop, 0, 0)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginTop, 1, 0)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginTopUnit, 2, 0)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyMarginRight, 0, 1)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginRight, 1, 1)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginRightUnit, 2, 1)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyMarginBottom, 0, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginBottom, 1, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginBottomUnit, 2, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyMarginLeft, 0, 3)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginLeft, 1, 3)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyMarginLeftUnit, 2, 3)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelLineHeight, 0, 4)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyLineHeight, 1, 4)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyLineHeightUnit, 2, 4)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyFontFamily, 0, 5)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyFontFamily, 1, 5)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyFontFamily, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyFontSize, 0, 6)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyTextFontSize, 1, 6)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyTextFontSizeUnit, 2, 6)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssFontWeight, 0, 7)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyFontWeight, 1, 7)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyFontWeight, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyFontStyle, 0, 8)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyFontStyle, 1, 8)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyFontStyle, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyTextAlign, 0, 9)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyTextAlign, 1, 9)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyTextAlign, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyTextIndent, 0, 10)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyTextIndent, 1, 10)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyTextIndentUnit, 2, 10)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyColor, 0, 11)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyColor, 1, 11)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyColor, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBackgroundColor, 0, 12)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBackgroundColor, 1, 12)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBackgroundColor, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyFloat, 0, 13)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyFoat, 1, 13)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyFoat, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderTopWidth, 0, 14)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderTopWidth, 1, 14)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderTopWidthUnit, 2, 14)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderRightWidth, 0, 15)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderRightWidth, 1, 15)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderRightWidthUnit, 2, 15)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderBottomWidth, 0, 16)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderBottomWidth, 1, 16)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderBottomWidthUnit, 2, 16)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderLeftWidth, 0, 17)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderLeftWidth, 1, 17)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderLeftWidthUnit, 2, 17)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderTopStyle, 0, 18)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderTopStyle, 1, 18)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderTopStyle, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderRightStyle, 0, 19)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderRightStyle, 1, 19)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderRightStyle, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderBottomStyle, 0, 20)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderBottomStyle, 1, 20)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderBottomStyle, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderLeftStyle, 0, 21)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderLeftStyle, 1, 21)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderLeftStyle, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderTopColor, 0, 22)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderTopColor, 1, 22)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderTopColor, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderRightColor, 0, 23)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderRightColor, 1, 23)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderRightColor, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderBottomColor, 0, 24)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderBottomColor, 1, 24)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderBottomColor, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.LabelCssDiyBorderLeftColor, 0, 25)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBoxCssDiyBorderLeftColor, 1, 25)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBoxCssDiyBorderLeftColor, 2)
        Me.TableLayoutPanelDiyCss.Controls.Add(Me.ComboBox2, 0, 26)
        Me.TableLayoutPanelDiyCss.SetColumnSpan(Me.ComboBox2, 3)
        Me.TableLayoutPanelDiyCss.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanelDiyCss.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanelDiyCss.Name = "TableLayoutPanelDiyCss"
        Me.TableLayoutPanelDiyCss.Size = New System.Drawing.Size(224, 729)
        Me.TableLayoutPanelDiyCss.TabIndex = 0
        '
        'LabelCssDiyMarginTop
        '
        Me.LabelCssDiyMarginTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyMarginTop.Name = "LabelCssDiyMarginTop"
        Me.LabelCssDiyMarginTop.TabIndex = 0
        Me.LabelCssDiyMarginTop.Text = "LabelCssDiyMarginTop"
        Me.LabelCssDiyMarginTop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyMarginTop
        '
        Me.ComboBoxCssDiyMarginTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginTop.Name = "ComboBoxCssDiyMarginTop"
        Me.ComboBoxCssDiyMarginTop.TabIndex = 1
        '
        'ComboBoxCssDiyMarginTopUnit
        '
        Me.ComboBoxCssDiyMarginTopUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginTopUnit.Name = "ComboBoxCssDiyMarginTopUnit"
        Me.ComboBoxCssDiyMarginTopUnit.TabIndex = 2
        '
        'LabelCssDiyMarginRight
        '
        Me.LabelCssDiyMarginRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyMarginRight.Name = "LabelCssDiyMarginRight"
        Me.LabelCssDiyMarginRight.TabIndex = 3
        Me.LabelCssDiyMarginRight.Text = "LabelCssDiyMarginRight"
        Me.LabelCssDiyMarginRight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyMarginRight
        '
        Me.ComboBoxCssDiyMarginRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginRight.Name = "ComboBoxCssDiyMarginRight"
        Me.ComboBoxCssDiyMarginRight.TabIndex = 4
        '
        'ComboBoxCssDiyMarginRightUnit
        '
        Me.ComboBoxCssDiyMarginRightUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginRightUnit.Name = "ComboBoxCssDiyMarginRightUnit"
        Me.ComboBoxCssDiyMarginRightUnit.TabIndex = 5
        '
        'LabelCssDiyMarginBottom
        '
        Me.LabelCssDiyMarginBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyMarginBottom.Name = "LabelCssDiyMarginBottom"
        Me.LabelCssDiyMarginBottom.TabIndex = 6
        Me.LabelCssDiyMarginBottom.Text = "LabelCssDiyMarginBottom"
        Me.LabelCssDiyMarginBottom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyMarginBottom
        '
        Me.ComboBoxCssDiyMarginBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginBottom.Name = "ComboBoxCssDiyMarginBottom"
        Me.ComboBoxCssDiyMarginBottom.TabIndex = 7
        '
        'ComboBoxCssDiyMarginBottomUnit
        '
        Me.ComboBoxCssDiyMarginBottomUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginBottomUnit.Name = "ComboBoxCssDiyMarginBottomUnit"
        Me.ComboBoxCssDiyMarginBottomUnit.TabIndex = 8
        '
        'LabelCssDiyMarginLeft
        '
        Me.LabelCssDiyMarginLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyMarginLeft.Name = "LabelCssDiyMarginLeft"
        Me.LabelCssDiyMarginLeft.TabIndex = 9
        Me.LabelCssDiyMarginLeft.Text = "LabelCssDiyMarginLeft"
        Me.LabelCssDiyMarginLeft.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyMarginLeft
        '
        Me.ComboBoxCssDiyMarginLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginLeft.Name = "ComboBoxCssDiyMarginLeft"
        Me.ComboBoxCssDiyMarginLeft.TabIndex = 10
        '
        'ComboBoxCssDiyMarginLeftUnit
        '
        Me.ComboBoxCssDiyMarginLeftUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyMarginLeftUnit.Name = "ComboBoxCssDiyMarginLeftUnit"
        Me.ComboBoxCssDiyMarginLeftUnit.TabIndex = 11
        '
        'LabelLineHeight
        '
        Me.LabelLineHeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelLineHeight.Name = "LabelLineHeight"
        Me.LabelLineHeight.TabIndex = 12
        Me.LabelLineHeight.Text = "LabelLineHeight"
        Me.LabelLineHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyLineHeight
        '
        Me.ComboBoxCssDiyLineHeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyLineHeight.Name = "ComboBoxCssDiyLineHeight"
        Me.ComboBoxCssDiyLineHeight.TabIndex = 13
        '
        'ComboBoxCssDiyLineHeightUnit
        '
        Me.ComboBoxCssDiyLineHeightUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyLineHeightUnit.Name = "ComboBoxCssDiyLineHeightUnit"
        Me.ComboBoxCssDiyLineHeightUnit.TabIndex = 14
        '
        'LabelCssDiyFontFamily
        '
        Me.LabelCssDiyFontFamily.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyFontFamily.Name = "LabelCssDiyFontFamily"
        Me.LabelCssDiyFontFamily.TabIndex = 15
        Me.LabelCssDiyFontFamily.Text = "LabelCssDiyFontFamily"
        Me.LabelCssDiyFontFamily.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyFontFamily
        '
        Me.ComboBoxCssDiyFontFamily.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyFontFamily.Name = "ComboBoxCssDiyFontFamily"
        Me.ComboBoxCssDiyFontFamily.TabIndex = 16
        '
        'LabelCssDiyFontSize
        '
        Me.LabelCssDiyFontSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyFontSize.Name = "LabelCssDiyFontSize"
        Me.LabelCssDiyFontSize.TabIndex = 17
        Me.LabelCssDiyFontSize.Text = "LabelCssDiyFontSize"
        Me.LabelCssDiyFontSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyTextFontSize
        '
        Me.ComboBoxCssDiyTextFontSize.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyTextFontSize.Name = "ComboBoxCssDiyTextFontSize"
        Me.ComboBoxCssDiyTextFontSize.TabIndex = 18
        '
        'ComboBoxCssDiyTextFontSizeUnit
        '
        Me.ComboBoxCssDiyTextFontSizeUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyTextFontSizeUnit.Name = "ComboBoxCssDiyTextFontSizeUnit"
        Me.ComboBoxCssDiyTextFontSizeUnit.TabIndex = 19
        '
        'LabelCssFontWeight
        '
        Me.LabelCssFontWeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssFontWeight.Name = "LabelCssFontWeight"
        Me.LabelCssFontWeight.TabIndex = 20
        Me.LabelCssFontWeight.Text = "LabelCssFontWeight"
        Me.LabelCssFontWeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyFontWeight
        '
        Me.ComboBoxCssDiyFontWeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyFontWeight.Name = "ComboBoxCssDiyFontWeight"
        Me.ComboBoxCssDiyFontWeight.TabIndex = 21
        '
        'LabelCssDiyFontStyle
        '
        Me.LabelCssDiyFontStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyFontStyle.Name = "LabelCssDiyFontStyle"
        Me.LabelCssDiyFontStyle.TabIndex = 22
        Me.LabelCssDiyFontStyle.Text = "LabelCssDiyFontStyle"
        Me.LabelCssDiyFontStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyFontStyle
        '
        Me.ComboBoxCssDiyFontStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyFontStyle.Name = "ComboBoxCssDiyFontStyle"
        Me.ComboBoxCssDiyFontStyle.TabIndex = 23
        '
        'LabelCssDiyTextAlign
        '
        Me.LabelCssDiyTextAlign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyTextAlign.Name = "LabelCssDiyTextAlign"
        Me.LabelCssDiyTextAlign.TabIndex = 24
        Me.LabelCssDiyTextAlign.Text = "LabelCssDiyTextAlign"
        Me.LabelCssDiyTextAlign.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyTextAlign
        '
        Me.ComboBoxCssDiyTextAlign.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyTextAlign.Name = "ComboBoxCssDiyTextAlign"
        Me.ComboBoxCssDiyTextAlign.TabIndex = 25
        '
        'LabelCssDiyTextIndent
        '
        Me.LabelCssDiyTextIndent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyTextIndent.Name = "LabelCssDiyTextIndent"
        Me.LabelCssDiyTextIndent.TabIndex = 26
        Me.LabelCssDiyTextIndent.Text = "LabelCssDiyTextIndent"
        Me.LabelCssDiyTextIndent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyTextIndent
        '
        Me.ComboBoxCssDiyTextIndent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyTextIndent.Name = "ComboBoxCssDiyTextIndent"
        Me.ComboBoxCssDiyTextIndent.TabIndex = 27
        '
        'ComboBoxCssDiyTextIndentUnit
        '
        Me.ComboBoxCssDiyTextIndentUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyTextIndentUnit.Name = "ComboBoxCssDiyTextIndentUnit"
        Me.ComboBoxCssDiyTextIndentUnit.TabIndex = 28
        '
        'LabelCssDiyColor
        '
        Me.LabelCssDiyColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyColor.Name = "LabelCssDiyColor"
        Me.LabelCssDiyColor.TabIndex = 29
        Me.LabelCssDiyColor.Text = "LabelCssDiyColor"
        Me.LabelCssDiyColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyColor
        '
        Me.ComboBoxCssDiyColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyColor.Name = "ComboBoxCssDiyColor"
        Me.ComboBoxCssDiyColor.TabIndex = 30
        '
        'LabelCssDiyBackgroundColor
        '
        Me.LabelCssDiyBackgroundColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBackgroundColor.Name = "LabelCssDiyBackgroundColor"
        Me.LabelCssDiyBackgroundColor.TabIndex = 31
        Me.LabelCssDiyBackgroundColor.Text = "LabelCssDiyBackgroundColor"
        Me.LabelCssDiyBackgroundColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBackgroundColor
        '
        Me.ComboBoxCssDiyBackgroundColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBackgroundColor.Name = "ComboBoxCssDiyBackgroundColor"
        Me.ComboBoxCssDiyBackgroundColor.TabIndex = 32
        '
        'LabelCssDiyFloat
        '
        Me.LabelCssDiyFloat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyFloat.Name = "LabelCssDiyFloat"
        Me.LabelCssDiyFloat.TabIndex = 33
        Me.LabelCssDiyFloat.Text = "LabelCssDiyFloat"
        Me.LabelCssDiyFloat.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyFoat
        '
        Me.ComboBoxCssDiyFoat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyFoat.Name = "ComboBoxCssDiyFoat"
        Me.ComboBoxCssDiyFoat.TabIndex = 34
        '
        'LabelCssDiyBorderTopWidth
        '
        Me.LabelCssDiyBorderTopWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderTopWidth.Name = "LabelCssDiyBorderTopWidth"
        Me.LabelCssDiyBorderTopWidth.TabIndex = 35
        Me.LabelCssDiyBorderTopWidth.Text = "LabelCssDiyBorderTopWidth"
        Me.LabelCssDiyBorderTopWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderTopWidth
        '
        Me.ComboBoxCssDiyBorderTopWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderTopWidth.Name = "ComboBoxCssDiyBorderTopWidth"
        Me.ComboBoxCssDiyBorderTopWidth.TabIndex = 36
        '
        'ComboBoxCssDiyBorderTopWidthUnit
        '
        Me.ComboBoxCssDiyBorderTopWidthUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderTopWidthUnit.Name = "ComboBoxCssDiyBorderTopWidthUnit"
        Me.ComboBoxCssDiyBorderTopWidthUnit.TabIndex = 37
        '
        'LabelCssDiyBorderRightWidth
        '
        Me.LabelCssDiyBorderRightWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderRightWidth.Name = "LabelCssDiyBorderRightWidth"
        Me.LabelCssDiyBorderRightWidth.TabIndex = 38
        Me.LabelCssDiyBorderRightWidth.Text = "LabelCssDiyBorderRightWidth"
        Me.LabelCssDiyBorderRightWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderRightWidth
        '
        Me.ComboBoxCssDiyBorderRightWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderRightWidth.Name = "ComboBoxCssDiyBorderRightWidth"
        Me.ComboBoxCssDiyBorderRightWidth.TabIndex = 39
        '
        'ComboBoxCssDiyBorderRightWidthUnit
        '
        Me.ComboBoxCssDiyBorderRightWidthUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderRightWidthUnit.Name = "ComboBoxCssDiyBorderRightWidthUnit"
        Me.ComboBoxCssDiyBorderRightWidthUnit.TabIndex = 40
        '
        'LabelCssDiyBorderBottomWidth
        '
        Me.LabelCssDiyBorderBottomWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderBottomWidth.Name = "LabelCssDiyBorderBottomWidth"
        Me.LabelCssDiyBorderBottomWidth.TabIndex = 41
        Me.LabelCssDiyBorderBottomWidth.Text = "LabelCssDiyBorderBottomWidth"
        Me.LabelCssDiyBorderBottomWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderBottomWidth
        '
        Me.ComboBoxCssDiyBorderBottomWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderBottomWidth.Name = "ComboBoxCssDiyBorderBottomWidth"
        Me.ComboBoxCssDiyBorderBottomWidth.TabIndex = 42
        '
        'ComboBoxCssDiyBorderBottomWidthUnit
        '
        Me.ComboBoxCssDiyBorderBottomWidthUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderBottomWidthUnit.Name = "ComboBoxCssDiyBorderBottomWidthUnit"
        Me.ComboBoxCssDiyBorderBottomWidthUnit.TabIndex = 43
        '
        'LabelCssDiyBorderLeftWidth
        '
        Me.LabelCssDiyBorderLeftWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderLeftWidth.Name = "LabelCssDiyBorderLeftWidth"
        Me.LabelCssDiyBorderLeftWidth.TabIndex = 44
        Me.LabelCssDiyBorderLeftWidth.Text = "LabelCssDiyBorderLeftWidth"
        Me.LabelCssDiyBorderLeftWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderLeftWidth
        '
        Me.ComboBoxCssDiyBorderLeftWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderLeftWidth.Name = "ComboBoxCssDiyBorderLeftWidth"
        Me.ComboBoxCssDiyBorderLeftWidth.TabIndex = 45
        '
        'ComboBoxCssDiyBorderLeftWidthUnit
        '
        Me.ComboBoxCssDiyBorderLeftWidthUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderLeftWidthUnit.Name = "ComboBoxCssDiyBorderLeftWidthUnit"
        Me.ComboBoxCssDiyBorderLeftWidthUnit.TabIndex = 46
        '
        'LabelCssDiyBorderTopStyle
        '
        Me.LabelCssDiyBorderTopStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderTopStyle.Name = "LabelCssDiyBorderTopStyle"
        Me.LabelCssDiyBorderTopStyle.TabIndex = 47
        Me.LabelCssDiyBorderTopStyle.Text = "LabelCssDiyBorderTopStyle"
        Me.LabelCssDiyBorderTopStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderTopStyle
        '
        Me.ComboBoxCssDiyBorderTopStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderTopStyle.Name = "ComboBoxCssDiyBorderTopStyle"
        Me.ComboBoxCssDiyBorderTopStyle.TabIndex = 48
        '
        'LabelCssDiyBorderRightStyle
        '
        Me.LabelCssDiyBorderRightStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderRightStyle.Name = "LabelCssDiyBorderRightStyle"
        Me.LabelCssDiyBorderRightStyle.TabIndex = 49
        Me.LabelCssDiyBorderRightStyle.Text = "LabelCssDiyBorderRightStyle"
        Me.LabelCssDiyBorderRightStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderRightStyle
        '
        Me.ComboBoxCssDiyBorderRightStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderRightStyle.Name = "ComboBoxCssDiyBorderRightStyle"
        Me.ComboBoxCssDiyBorderRightStyle.TabIndex = 50
        '
        'LabelCssDiyBorderBottomStyle
        '
        Me.LabelCssDiyBorderBottomStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderBottomStyle.Name = "LabelCssDiyBorderBottomStyle"
        Me.LabelCssDiyBorderBottomStyle.TabIndex = 51
        Me.LabelCssDiyBorderBottomStyle.Text = "LabelCssDiyBorderBottomStyle"
        Me.LabelCssDiyBorderBottomStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderBottomStyle
        '
        Me.ComboBoxCssDiyBorderBottomStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderBottomStyle.Name = "ComboBoxCssDiyBorderBottomStyle"
        Me.ComboBoxCssDiyBorderBottomStyle.TabIndex = 52
        '
        'LabelCssDiyBorderLeftStyle
        '
        Me.LabelCssDiyBorderLeftStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderLeftStyle.Name = "LabelCssDiyBorderLeftStyle"
        Me.LabelCssDiyBorderLeftStyle.TabIndex = 53
        Me.LabelCssDiyBorderLeftStyle.Text = "LabelCssDiyBorderLeftStyle"
        Me.LabelCssDiyBorderLeftStyle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderLeftStyle
        '
        Me.ComboBoxCssDiyBorderLeftStyle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderLeftStyle.Name = "ComboBoxCssDiyBorderLeftStyle"
        Me.ComboBoxCssDiyBorderLeftStyle.TabIndex = 54
        '
        'LabelCssDiyBorderTopColor
        '
        Me.LabelCssDiyBorderTopColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderTopColor.Name = "LabelCssDiyBorderTopColor"
        Me.LabelCssDiyBorderTopColor.TabIndex = 55
        Me.LabelCssDiyBorderTopColor.Text = "LabelCssDiyBorderTopColor"
        Me.LabelCssDiyBorderTopColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderTopColor
        '
        Me.ComboBoxCssDiyBorderTopColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderTopColor.Name = "ComboBoxCssDiyBorderTopColor"
        Me.ComboBoxCssDiyBorderTopColor.TabIndex = 56
        '
        'LabelCssDiyBorderRightColor
        '
        Me.LabelCssDiyBorderRightColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderRightColor.Name = "LabelCssDiyBorderRightColor"
        Me.LabelCssDiyBorderRightColor.TabIndex = 57
        Me.LabelCssDiyBorderRightColor.Text = "LabelCssDiyBorderRightColor"
        Me.LabelCssDiyBorderRightColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderRightColor
        '
        Me.ComboBoxCssDiyBorderRightColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderRightColor.Name = "ComboBoxCssDiyBorderRightColor"
        Me.ComboBoxCssDiyBorderRightColor.TabIndex = 58
        '
        'LabelCssDiyBorderBottomColor
        '
        Me.LabelCssDiyBorderBottomColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderBottomColor.Name = "LabelCssDiyBorderBottomColor"
        Me.LabelCssDiyBorderBottomColor.TabIndex = 59
        Me.LabelCssDiyBorderBottomColor.Text = "LabelCssDiyBorderBottomColor"
        Me.LabelCssDiyBorderBottomColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderBottomColor
        '
        Me.ComboBoxCssDiyBorderBottomColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderBottomColor.Name = "ComboBoxCssDiyBorderBottomColor"
        Me.ComboBoxCssDiyBorderBottomColor.TabIndex = 60
        '
        'LabelCssDiyBorderLeftColor
        '
        Me.LabelCssDiyBorderLeftColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCssDiyBorderLeftColor.Name = "LabelCssDiyBorderLeftColor"
        Me.LabelCssDiyBorderLeftColor.TabIndex = 61
        Me.LabelCssDiyBorderLeftColor.Text = "LabelCssDiyBorderLeftColor"
        Me.LabelCssDiyBorderLeftColor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCssDiyBorderLeftColor
        '
        Me.ComboBoxCssDiyBorderLeftColor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxCssDiyBorderLeftColor.Name = "ComboBoxCssDiyBorderLeftColor"
        Me.ComboBoxCssDiyBorderLeftColor.TabIndex = 62
        '
        'ComboBox2
        '
        Me.ComboBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.TabIndex = 63
        '
        'PanelCssDiySplit
        '
        Me.PanelCssDiySplit.Controls.Add(Me.RadioButtonCssDiySplitVertical)
        Me.PanelCssDiySplit.Controls.Add(Me.RadioButtonCssDiySplitHorizon)
        Me.PanelCssDiySplit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCssDiySplit.Name = "PanelCssDiySplit"
        Me.PanelCssDiySplit.TabIndex = 0
        '
        'ButtonCssDiySave
        '
        Me.ButtonCssDiySave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonCssDiySave.Name = "ButtonCssDiySave"
        Me.ButtonCssDiySave.TabIndex = 1
        Me.ButtonCssDiySave.Text = "ButtonCssDiySave"
        '
        'RadioButtonCssDiySplitVertical
        '
        Me.RadioButtonCssDiySplitVertical.Location = New System.Drawing.Point(3, 5)
        Me.RadioButtonCssDiySplitVertical.AutoSize = True
        Me.RadioButtonCssDiySplitVertical.Checked = True
        Me.RadioButtonCssDiySplitVertical.Name = "RadioButtonCssDiySplitVertical"
        Me.RadioButtonCssDiySplitVertical.TabIndex = 0
        Me.RadioButtonCssDiySplitVertical.Text = "RadioButtonCssDiySplitVertical"
        '
        'RadioButtonCssDiySplitHorizon
        '
        Me.RadioButtonCssDiySplitHorizon.Location = New System.Drawing.Point(120, 5)
        Me.RadioButtonCssDiySplitHorizon.AutoSize = True
        Me.RadioButtonCssDiySplitHorizon.Name = "RadioButtonCssDiySplitHorizon"
        Me.RadioButtonCssDiySplitHorizon.TabIndex = 1
        Me.RadioButtonCssDiySplitHorizon.Text = "RadioButtonCssDiySplitHorizon"
        '
        'TableLayoutPanelCoverDiy
        '
        Me.TableLayoutPanelCoverDiy.ColumnCount = 1
        Me.TableLayoutPanelCoverDiy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCoverDiy.RowCount = 2
        Me.TableLayoutPanelCoverDiy.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 84!))
        Me.TableLayoutPanelCoverDiy.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCoverDiy.Controls.Add(Me.PanelCoverSelectorCoverWidth, 0, 0)
        Me.TableLayoutPanelCoverDiy.Controls.Add(Me.PanelCoverDiy, 0, 1)
        Me.TableLayoutPanelCoverDiy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCoverDiy.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanelCoverDiy.Name = "TableLayoutPanelCoverDiy"
        Me.TableLayoutPanelCoverDiy.Size = New System.Drawing.Size(364, 547)
        Me.TableLayoutPanelCoverDiy.TabIndex = 0
        '
        'PanelCoverSelectorCoverWidth
        '
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.LabelCoverWidth)
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.DomainUpDownCoverWidth)
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.LabelCoverHeight)
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.DomainUpDownCoverHeight)
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.LabelCoverLogoText)
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.TextBoxCoverLogoText)
        Me.PanelCoverSelectorCoverWidth.Controls.Add(Me.LabelCoverSelectorCoverTip)
        Me.PanelCoverSelectorCoverWidth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCoverSelectorCoverWidth.Name = "PanelCoverSelectorCoverWidth"
        Me.PanelCoverSelectorCoverWidth.TabIndex = 0
        '
        'PanelCoverDiy
        '
        Me.PanelCoverDiy.Controls.Add(Me.PanelCoverPad)
        Me.PanelCoverDiy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCoverDiy.Name = "PanelCoverDiy"
        Me.PanelCoverDiy.TabIndex = 1
        '
        'LabelCoverWidth
        '
        Me.LabelCoverWidth.Location = New System.Drawing.Point(3, 8)
        Me.LabelCoverWidth.Name = "LabelCoverWidth"
        Me.LabelCoverWidth.Size = New System.Drawing.Size(60, 16)
        Me.LabelCoverWidth.TabIndex = 0
        Me.LabelCoverWidth.Text = "LabelCoverWidth"
        '
        'DomainUpDownCoverWidth
        '
        Me.DomainUpDownCoverWidth.Items.Add("1600")
        Me.DomainUpDownCoverWidth.Items.Add("1200")
        Me.DomainUpDownCoverWidth.Items.Add("960")
        Me.DomainUpDownCoverWidth.Items.Add("800")
        Me.DomainUpDownCoverWidth.Items.Add("720")
        Me.DomainUpDownCoverWidth.Items.Add("600")
        Me.DomainUpDownCoverWidth.Items.Add("480")
        Me.DomainUpDownCoverWidth.Items.Add("360")
        Me.DomainUpDownCoverWidth.Items.Add("300")
        Me.DomainUpDownCoverWidth.Items.Add("240")
        Me.DomainUpDownCoverWidth.Location = New System.Drawing.Point(66, 5)
        Me.DomainUpDownCoverWidth.Name = "DomainUpDownCoverWidth"
        Me.DomainUpDownCoverWidth.Size = New System.Drawing.Size(70, 21)
        Me.DomainUpDownCoverWidth.TabIndex = 1
        '
        'LabelCoverHeight
        '
        Me.LabelCoverHeight.Location = New System.Drawing.Point(150, 8)
        Me.LabelCoverHeight.Name = "LabelCoverHeight"
        Me.LabelCoverHeight.Size = New System.Drawing.Size(60, 16)
        Me.LabelCoverHeight.TabIndex = 2
        Me.LabelCoverHeight.Text = "LabelCoverHeight"
        '
        'DomainUpDownCoverHeight
        '
        Me.DomainUpDownCoverHeight.Items.Add("2560")
        Me.DomainUpDownCoverHeight.Items.Add("1920")
        Me.DomainUpDownCoverHeight.Items.Add("1600")
        Me.DomainUpDownCoverHeight.Items.Add("1280")
        Me.DomainUpDownCoverHeight.Items.Add("1024")
        Me.DomainUpDownCoverHeight.Items.Add("960")
        Me.DomainUpDownCoverHeight.Items.Add("800")
        Me.DomainUpDownCoverHeight.Items.Add("640")
        Me.DomainUpDownCoverHeight.Items.Add("480")
        Me.DomainUpDownCoverHeight.Items.Add("400")
        Me.DomainUpDownCoverHeight.Items.Add("320")
        Me.DomainUpDownCoverHeight.Location = New System.Drawing.Point(213, 5)
        Me.DomainUpDownCoverHeight.Name = "DomainUpDownCoverHeight"
        Me.DomainUpDownCoverHeight.Size = New System.Drawing.Size(70, 21)
        Me.DomainUpDownCoverHeight.TabIndex = 3
        '
        'LabelCoverLogoText
        '
        Me.LabelCoverLogoText.Location = New System.Drawing.Point(3, 34)
        Me.LabelCoverLogoText.Name = "LabelCoverLogoText"
        Me.LabelCoverLogoText.Size = New System.Drawing.Size(60, 16)
        Me.LabelCoverLogoText.TabIndex = 4
        Me.LabelCoverLogoText.Text = "LabelCoverLogoText"
        '
        'TextBoxCoverLogoText
        '
        Me.TextBoxCoverLogoText.Location = New System.Drawing.Point(66, 31)
        Me.TextBoxCoverLogoText.Name = "TextBoxCoverLogoText"
        Me.TextBoxCoverLogoText.Size = New System.Drawing.Size(217, 21)
        Me.TextBoxCoverLogoText.TabIndex = 5
        '
        'LabelCoverSelectorCoverTip
        '
        Me.LabelCoverSelectorCoverTip.Location = New System.Drawing.Point(3, 60)
        Me.LabelCoverSelectorCoverTip.Name = "LabelCoverSelectorCoverTip"
        Me.LabelCoverSelectorCoverTip.Size = New System.Drawing.Size(350, 16)
        Me.LabelCoverSelectorCoverTip.TabIndex = 6
        Me.LabelCoverSelectorCoverTip.Text = "LabelCoverSelectorCoverTip"
        '
        'PanelCoverPad
        '
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverLogo)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverBookname)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverAuthor)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverTranslator)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverPublisher)
        Me.PanelCoverPad.Controls.Add(Me.LabelPublisher)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverPubdate)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverContributor)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverMaker)
        Me.PanelCoverPad.Controls.Add(Me.LabelCoverBackgroud)
        Me.PanelCoverPad.Location = New System.Drawing.Point(62, 10)
        Me.PanelCoverPad.Name = "PanelCoverPad"
        Me.PanelCoverPad.Size = New System.Drawing.Size(240, 320)
        Me.PanelCoverPad.TabIndex = 0
        '
        'LabelCoverLogo
        '
        Me.LabelCoverLogo.Location = New System.Drawing.Point(10, 10)
        Me.LabelCoverLogo.AutoSize = True
        Me.LabelCoverLogo.Name = "LabelCoverLogo"
        Me.LabelCoverLogo.TabIndex = 0
        Me.LabelCoverLogo.Text = "LabelCoverLogo"
        '
        'LabelCoverBackgroud
        '
        Me.LabelCoverBackgroud.Location = New System.Drawing.Point(10, 40)
        Me.LabelCoverBackgroud.AutoSize = False
        Me.LabelCoverBackgroud.Size = New System.Drawing.Size(240, 320)
        Me.LabelCoverBackgroud.Name = "LabelCoverBackgroud"
        Me.LabelCoverBackgroud.TabIndex = 1
        Me.LabelCoverBackgroud.Text = "LabelCoverBackgroud"
        '
        'LabelCoverBookname
        '
        Me.LabelCoverBookname.Location = New System.Drawing.Point(10, 70)
        Me.LabelCoverBookname.AutoSize = True
        Me.LabelCoverBookname.Name = "LabelCoverBookname"
        Me.LabelCoverBookname.TabIndex = 2
        Me.LabelCoverBookname.Text = "LabelCoverBookname"
        '
        'LabelCoverAuthor
        '
        Me.LabelCoverAuthor.Location = New System.Drawing.Point(10, 100)
        Me.LabelCoverAuthor.AutoSize = True
        Me.LabelCoverAuthor.Name = "LabelCoverAuthor"
        Me.LabelCoverAuthor.TabIndex = 3
        Me.LabelCoverAuthor.Text = "LabelCoverAuthor"
        '
        'LabelCoverTranslator
        '
        Me.LabelCoverTranslator.Location = New System.Drawing.Point(10, 130)
        Me.LabelCoverTranslator.AutoSize = True
        Me.LabelCoverTranslator.Name = "LabelCoverTranslator"
        Me.LabelCoverTranslator.TabIndex = 4
        Me.LabelCoverTranslator.Text = "LabelCoverTranslator"
        '
        'LabelCoverPublisher
        '
        Me.LabelCoverPublisher.Location = New System.Drawing.Point(10, 160)
        Me.LabelCoverPublisher.AutoSize = True
        Me.LabelCoverPublisher.Name = "LabelCoverPublisher"
        Me.LabelCoverPublisher.TabIndex = 5
        Me.LabelCoverPublisher.Text = "LabelCoverPublisher"
        '
        'LabelPublisher
        '
        Me.LabelPublisher.Location = New System.Drawing.Point(10, 190)
        Me.LabelPublisher.AutoSize = True
        Me.LabelPublisher.Name = "LabelPublisher"
        Me.LabelPublisher.TabIndex = 6
        Me.LabelPublisher.Text = "LabelPublisher"
        '
        'LabelCoverPubdate
        '
        Me.LabelCoverPubdate.Location = New System.Drawing.Point(10, 220)
        Me.LabelCoverPubdate.AutoSize = True
        Me.LabelCoverPubdate.Name = "LabelCoverPubdate"
        Me.LabelCoverPubdate.TabIndex = 7
        Me.LabelCoverPubdate.Text = "LabelCoverPubdate"
        '
        'LabelCoverContributor
        '
        Me.LabelCoverContributor.Location = New System.Drawing.Point(10, 250)
        Me.LabelCoverContributor.AutoSize = True
        Me.LabelCoverContributor.Name = "LabelCoverContributor"
        Me.LabelCoverContributor.TabIndex = 8
        Me.LabelCoverContributor.Text = "LabelCoverContributor"
        '
        'LabelCoverMaker
        '
        Me.LabelCoverMaker.Location = New System.Drawing.Point(10, 280)
        Me.LabelCoverMaker.AutoSize = True
        Me.LabelCoverMaker.Name = "LabelCoverMaker"
        Me.LabelCoverMaker.TabIndex = 9
        Me.LabelCoverMaker.Text = "LabelCoverMaker"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripProgressBar3})
        Me.StatusStrip1.Location = New System.Drawing.Point(3, 528)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(364, 22)
        Me.StatusStrip1.TabIndex = 0
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        '
        'ToolStripProgressBar3
        '
        Me.ToolStripProgressBar3.Name = "ToolStripProgressBar3"
        Me.ToolStripProgressBar3.Size = New System.Drawing.Size(100, 16)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(300, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label1"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 35)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(300, 16)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Label11"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 61)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(300, 16)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Label12"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 87)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(80, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Label6"
        '
        'tbTranslator
        '
        Me.tbTranslator.Location = New System.Drawing.Point(90, 84)
        Me.tbTranslator.Name = "tbTranslator"
        Me.tbTranslator.Size = New System.Drawing.Size(200, 21)
        Me.tbTranslator.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 113)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Label9"
        '
        'tbTeam
        '
        Me.tbTeam.Location = New System.Drawing.Point(90, 110)
        Me.tbTeam.Name = "tbTeam"
        Me.tbTeam.Size = New System.Drawing.Size(200, 21)
        Me.tbTeam.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 139)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(80, 16)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Label13"
        '
        'tbDescription
        '
        Me.tbDescription.Location = New System.Drawing.Point(90, 136)
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(200, 21)
        Me.tbDescription.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 165)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(80, 16)
        Me.Label15.TabIndex = 10
        Me.Label15.Text = "Label15"
        '
        'tbBookVer
        '
        Me.tbBookVer.Location = New System.Drawing.Point(90, 162)
        Me.tbBookVer.Name = "tbBookVer"
        Me.tbBookVer.Size = New System.Drawing.Size(200, 21)
        Me.tbBookVer.TabIndex = 11
        '
        'cbShowDepth
        '
        Me.cbShowDepth.Location = New System.Drawing.Point(6, 188)
        Me.cbShowDepth.Name = "cbShowDepth"
        Me.cbShowDepth.Size = New System.Drawing.Size(78, 20)
        Me.cbShowDepth.TabIndex = 12
        '
        'cbCutDepth
        '
        Me.cbCutDepth.Items.AddRange(New Object() {"2"})
        Me.cbCutDepth.Location = New System.Drawing.Point(90, 188)
        Me.cbCutDepth.Name = "cbCutDepth"
        Me.cbCutDepth.Size = New System.Drawing.Size(78, 20)
        Me.cbCutDepth.TabIndex = 13
        '
        'cbCutPrefix
        '
        Me.cbCutPrefix.Location = New System.Drawing.Point(174, 188)
        Me.cbCutPrefix.Name = "cbCutPrefix"
        Me.cbCutPrefix.Size = New System.Drawing.Size(78, 20)
        Me.cbCutPrefix.TabIndex = 14
        '
        'CheckBoxCoverPage
        '
        Me.CheckBoxCoverPage.Location = New System.Drawing.Point(6, 214)
        Me.CheckBoxCoverPage.Name = "CheckBoxCoverPage"
        Me.CheckBoxCoverPage.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxCoverPage.TabIndex = 15
        Me.CheckBoxCoverPage.Text = "CheckBoxCoverPage"
        '
        'CheckBoxTitlePage
        '
        Me.CheckBoxTitlePage.Location = New System.Drawing.Point(176, 214)
        Me.CheckBoxTitlePage.Name = "CheckBoxTitlePage"
        Me.CheckBoxTitlePage.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxTitlePage.TabIndex = 16
        Me.CheckBoxTitlePage.Text = "CheckBoxTitlePage"
        '
        'CheckBoxContentsPage
        '
        Me.CheckBoxContentsPage.Location = New System.Drawing.Point(6, 238)
        Me.CheckBoxContentsPage.Name = "CheckBoxContentsPage"
        Me.CheckBoxContentsPage.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxContentsPage.TabIndex = 17
        Me.CheckBoxContentsPage.Text = "CheckBoxContentsPage"
        '
        'CheckBoxCopyrightPage
        '
        Me.CheckBoxCopyrightPage.Location = New System.Drawing.Point(176, 238)
        Me.CheckBoxCopyrightPage.Name = "CheckBoxCopyrightPage"
        Me.CheckBoxCopyrightPage.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxCopyrightPage.TabIndex = 18
        Me.CheckBoxCopyrightPage.Text = "CheckBoxCopyrightPage"
        '
        'CheckBoxAboutPage
        '
        Me.CheckBoxAboutPage.Location = New System.Drawing.Point(6, 262)
        Me.CheckBoxAboutPage.Name = "CheckBoxAboutPage"
        Me.CheckBoxAboutPage.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxAboutPage.TabIndex = 19
        Me.CheckBoxAboutPage.Text = "CheckBoxAboutPage"
        '
        'CheckBoxHowtoreadPage
        '
        Me.CheckBoxHowtoreadPage.Location = New System.Drawing.Point(176, 262)
        Me.CheckBoxHowtoreadPage.Name = "CheckBoxHowtoreadPage"
        Me.CheckBoxHowtoreadPage.Size = New System.Drawing.Size(160, 20)
        Me.CheckBoxHowtoreadPage.TabIndex = 20
        Me.CheckBoxHowtoreadPage.Text = "CheckBoxHowtoreadPage"
        '
        'TableLayoutPanelCover
        '
        Me.TableLayoutPanelCover.ColumnCount = 1
        Me.TableLayoutPanelCover.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCover.RowCount = 2
        Me.TableLayoutPanelCover.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanelCover.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30!))
        Me.TableLayoutPanelCover.Controls.Add(Me.PictureBoxCover, 0, 0)
        Me.TableLayoutPanelCover.Controls.Add(Me.btCoverOpen, 0, 1)
        Me.TableLayoutPanelCover.Location = New System.Drawing.Point(6, 288)
        Me.TableLayoutPanelCover.Name = "TableLayoutPanelCover"
        Me.TableLayoutPanelCover.Size = New System.Drawing.Size(260, 180)
        Me.TableLayoutPanelCover.TabIndex = 21
        '
        'PictureBoxCover
        '
        Me.PictureBoxCover.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBoxCover.Name = "PictureBoxCover"
        Me.PictureBoxCover.TabIndex = 0
        '
        'btCoverOpen
        '
        Me.btCoverOpen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btCoverOpen.Name = "btCoverOpen"
        Me.btCoverOpen.TabIndex = 1
        Me.btCoverOpen.Text = "btCoverOpen"
        '
        'ToolStripTop
        '
        Me.ToolStripTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSplitButtonCreate, Me.ToolStripDropDownButtonFile, Me.ToolStripDropDownButtonEpubMod, Me.ToolStripDropDownButtonOptionBook, Me.ToolStripDropDownButtonView, Me.ToolStripDropDownButtonSetings, Me.ToolStripDropDownButtonHelp})
        Me.ToolStripTop.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripTop.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripTop.AutoSize = False
        Me.ToolStripTop.Name = "ToolStripTop"
        Me.ToolStripTop.Size = New System.Drawing.Size(600, 60)
        Me.ToolStripTop.TabIndex = 0
        '
        'ToolStripSplitButtonCreate
        '
        Me.ToolStripSplitButtonCreate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemCreate, Me.ToolStripMenuItemNewBook})
        Me.ToolStripSplitButtonCreate.Name = "ToolStripSplitButtonCreate"
        Me.ToolStripSplitButtonCreate.Text = "ToolStripSplitButtonCreate"
        '
        'ToolStripMenuItemCreate
        '
        Me.ToolStripMenuItemCreate.Name = "ToolStripMenuItemCreate"
        Me.ToolStripMenuItemCreate.Text = "ToolStripMenuItemCreate"
        '
        'ToolStripMenuItemNewBook
        '
        Me.ToolStripMenuItemNewBook.Name = "ToolStripMenuItemNewBook"
        Me.ToolStripMenuItemNewBook.Text = "ToolStripMenuItemNewBook"
        '
        'ToolStripDropDownButtonFile
        '
        Me.ToolStripDropDownButtonFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemFileNewProjext, Me.ToolStripMenuItemFileOpenProjext, Me.ToolStripSeparator3, Me.ToolStripMenuItemFileCreateWord, Me.ToolStripSeparator1, Me.ToolStripMenuItemFileExit})
        Me.ToolStripDropDownButtonFile.Name = "ToolStripDropDownButtonFile"
        Me.ToolStripDropDownButtonFile.Text = "ToolStripDropDownButtonFile"
        '
        'ToolStripMenuItemFileNewProjext
        '
        Me.ToolStripMenuItemFileNewProjext.Name = "ToolStripMenuItemFileNewProjext"
        Me.ToolStripMenuItemFileNewProjext.Text = "ToolStripMenuItemFileNewProjext"
        '
        'ToolStripMenuItemFileOpenProjext
        '
        Me.ToolStripMenuItemFileOpenProjext.Name = "ToolStripMenuItemFileOpenProjext"
        Me.ToolStripMenuItemFileOpenProjext.Text = "ToolStripMenuItemFileOpenProjext"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripMenuItemFileCreateWord
        '
        Me.ToolStripMenuItemFileCreateWord.Name = "ToolStripMenuItemFileCreateWord"
        Me.ToolStripMenuItemFileCreateWord.Text = "ToolStripMenuItemFileCreateWord"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'ToolStripMenuItemFileExit
        '
        Me.ToolStripMenuItemFileExit.Name = "ToolStripMenuItemFileExit"
        Me.ToolStripMenuItemFileExit.Text = "ToolStripMenuItemFileExit"
        '
        'ToolStripDropDownButtonEpubMod
        '
        Me.ToolStripDropDownButtonEpubMod.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemEpubModWord, Me.ToolStripMenuItemEpubModChm, Me.ToolStripMenuItemEpubModTxt, Me.ToolStripMenuItemEpubModTxts, Me.ToolStripMenuItemEpubModMarkdown, Me.ToolStripMenuItemEpubModHtml, Me.ToolStripSeparator2, Me.ToolStripMenuItemExportFormatEpub2, Me.ToolStripMenuItemExportFormatEpub3, Me.ToolStripMenuItemExportFormatEpub32, Me.ToolStripMenuItemExportFormatMobi6, Me.ToolStripMenuItemExportFormatMobi8})
        Me.ToolStripDropDownButtonEpubMod.Name = "ToolStripDropDownButtonEpubMod"
        Me.ToolStripDropDownButtonEpubMod.Text = "ToolStripDropDownButtonEpubMod"
        '
        'ToolStripMenuItemEpubModWord
        '
        Me.ToolStripMenuItemEpubModWord.Name = "ToolStripMenuItemEpubModWord"
        Me.ToolStripMenuItemEpubModWord.Text = "ToolStripMenuItemEpubModWord"
        '
        'ToolStripMenuItemEpubModChm
        '
        Me.ToolStripMenuItemEpubModChm.Name = "ToolStripMenuItemEpubModChm"
        Me.ToolStripMenuItemEpubModChm.Text = "ToolStripMenuItemEpubModChm"
        '
        'ToolStripMenuItemEpubModTxt
        '
        Me.ToolStripMenuItemEpubModTxt.Name = "ToolStripMenuItemEpubModTxt"
        Me.ToolStripMenuItemEpubModTxt.Text = "ToolStripMenuItemEpubModTxt"
        '
        'ToolStripMenuItemEpubModTxts
        '
        Me.ToolStripMenuItemEpubModTxts.Name = "ToolStripMenuItemEpubModTxts"
        Me.ToolStripMenuItemEpubModTxts.Text = "ToolStripMenuItemEpubModTxts"
        '
        'ToolStripMenuItemEpubModMarkdown
        '
        Me.ToolStripMenuItemEpubModMarkdown.Name = "ToolStripMenuItemEpubModMarkdown"
        Me.ToolStripMenuItemEpubModMarkdown.Text = "Markdown to EPUB"
        '
        'ToolStripMenuItemEpubModHtml
        '
        Me.ToolStripMenuItemEpubModHtml.Name = "ToolStripMenuItemEpubModHtml"
        Me.ToolStripMenuItemEpubModHtml.Text = "HTML to EPUB"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'ToolStripMenuItemExportFormatEpub2
        '
        Me.ToolStripMenuItemExportFormatEpub2.Name = "ToolStripMenuItemExportFormatEpub2"
        Me.ToolStripMenuItemExportFormatEpub2.Text = "EPUB 2"
        '
        'ToolStripMenuItemExportFormatEpub3
        '
        Me.ToolStripMenuItemExportFormatEpub3.Name = "ToolStripMenuItemExportFormatEpub3"
        Me.ToolStripMenuItemExportFormatEpub3.Text = "EPUB 3"
        '
        'ToolStripMenuItemExportFormatEpub32
        '
        Me.ToolStripMenuItemExportFormatEpub32.Name = "ToolStripMenuItemExportFormatEpub32"
        Me.ToolStripMenuItemExportFormatEpub32.Text = "EPUB 3.2"
        '
        'ToolStripMenuItemExportFormatMobi6
        '
        Me.ToolStripMenuItemExportFormatMobi6.Name = "ToolStripMenuItemExportFormatMobi6"
        Me.ToolStripMenuItemExportFormatMobi6.Text = "MOBI 6"
        '
        'ToolStripMenuItemExportFormatMobi8
        '
        Me.ToolStripMenuItemExportFormatMobi8.Name = "ToolStripMenuItemExportFormatMobi8"
        Me.ToolStripMenuItemExportFormatMobi8.Text = "MOBI 8"
        '
        'ToolStripDropDownButtonOptionBook
        '
        Me.ToolStripDropDownButtonOptionBook.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemBookInfo, Me.ToolStripMenuItemMakingInfo, Me.ToolStripMenuItemSelectorTag, Me.ToolStripMenuItemStyles, Me.ToolStripMenuItemCoverDIY})
        Me.ToolStripDropDownButtonOptionBook.Name = "ToolStripDropDownButtonOptionBook"
        Me.ToolStripDropDownButtonOptionBook.Text = "ToolStripDropDownButtonOptionBook"
        '
        'ToolStripMenuItemBookInfo
        '
        Me.ToolStripMenuItemBookInfo.Name = "ToolStripMenuItemBookInfo"
        Me.ToolStripMenuItemBookInfo.Text = "ToolStripMenuItemBookInfo"
        '
        'ToolStripMenuItemMakingInfo
        '
        Me.ToolStripMenuItemMakingInfo.Name = "ToolStripMenuItemMakingInfo"
        Me.ToolStripMenuItemMakingInfo.Text = "ToolStripMenuItemMakingInfo"
        '
        'ToolStripMenuItemSelectorTag
        '
        Me.ToolStripMenuItemSelectorTag.Name = "ToolStripMenuItemSelectorTag"
        Me.ToolStripMenuItemSelectorTag.Text = "ToolStripMenuItemSelectorTag"
        '
        'ToolStripMenuItemStyles
        '
        Me.ToolStripMenuItemStyles.Name = "ToolStripMenuItemStyles"
        Me.ToolStripMenuItemStyles.Text = "ToolStripMenuItemStyles"
        '
        'ToolStripMenuItemCoverDIY
        '
        Me.ToolStripMenuItemCoverDIY.Name = "ToolStripMenuItemCoverDIY"
        Me.ToolStripMenuItemCoverDIY.Text = "ToolStripMenuItemCoverDIY"
        '
        'ToolStripDropDownButtonView
        '
        Me.ToolStripDropDownButtonView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemViewBookList, Me.ToolStripMenuItemViewBookOptions, Me.ToolStripSeparator7, Me.ToolStripMenuItemViewNewbie, Me.ToolStripMenuItemViewExpert})
        Me.ToolStripDropDownButtonView.Name = "ToolStripDropDownButtonView"
        Me.ToolStripDropDownButtonView.Text = "ToolStripDropDownButtonView"
        '
        'ToolStripMenuItemViewBookList
        '
        Me.ToolStripMenuItemViewBookList.Name = "ToolStripMenuItemViewBookList"
        Me.ToolStripMenuItemViewBookList.Text = "ToolStripMenuItemViewBookList"
        '
        'ToolStripMenuItemViewBookOptions
        '
        Me.ToolStripMenuItemViewBookOptions.Name = "ToolStripMenuItemViewBookOptions"
        Me.ToolStripMenuItemViewBookOptions.Text = "ToolStripMenuItemViewBookOptions"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'ToolStripMenuItemViewNewbie
        '
        Me.ToolStripMenuItemViewNewbie.Name = "ToolStripMenuItemViewNewbie"
        Me.ToolStripMenuItemViewNewbie.Text = "ToolStripMenuItemViewNewbie"
        '
        'ToolStripMenuItemViewExpert
        '
        Me.ToolStripMenuItemViewExpert.Name = "ToolStripMenuItemViewExpert"
        Me.ToolStripMenuItemViewExpert.Text = "ToolStripMenuItemViewExpert"
        '
        'ToolStripDropDownButtonSetings
        '
        Me.ToolStripDropDownButtonSetings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemWallpaper, Me.ToolStripSeparator5, Me.ToolStripMenuItemSaveINI, Me.ToolStripMenuItemDefault, Me.ToolStripSeparator6, Me.ToolStripMenuItemLanguage})
        Me.ToolStripDropDownButtonSetings.Name = "ToolStripDropDownButtonSetings"
        Me.ToolStripDropDownButtonSetings.Text = "ToolStripDropDownButtonSetings"
        '
        'ToolStripMenuItemWallpaper
        '
        Me.ToolStripMenuItemWallpaper.Name = "ToolStripMenuItemWallpaper"
        Me.ToolStripMenuItemWallpaper.Text = "ToolStripMenuItemWallpaper"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'ToolStripMenuItemSaveINI
        '
        Me.ToolStripMenuItemSaveINI.Name = "ToolStripMenuItemSaveINI"
        Me.ToolStripMenuItemSaveINI.Text = "ToolStripMenuItemSaveINI"
        '
        'ToolStripMenuItemDefault
        '
        Me.ToolStripMenuItemDefault.Name = "ToolStripMenuItemDefault"
        Me.ToolStripMenuItemDefault.Text = "ToolStripMenuItemDefault"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'ToolStripMenuItemLanguage
        '
        Me.ToolStripMenuItemLanguage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemLanguageOS, Me.ToolStripSeparator10, Me.ToolStripMenuItemLanguageEn, Me.ToolStripMenuItemLanguageZhCN, Me.ToolStripMenuItemLanguageZhSG, Me.ToolStripMenuItemLanguageZhTW, Me.ToolStripMenuItemLanguageZhHK, Me.ToolStripMenuItemLanguageZhMO, Me.ToolStripMenuItemLanguageDe, Me.ToolStripMenuItemLanguageEs})
        Me.ToolStripMenuItemLanguage.Name = "ToolStripMenuItemLanguage"
        Me.ToolStripMenuItemLanguage.Text = "ToolStripMenuItemLanguage"
        '
        'ToolStripMenuItemLanguageOS
        '
        Me.ToolStripMenuItemLanguageOS.Name = "ToolStripMenuItemLanguageOS"
        Me.ToolStripMenuItemLanguageOS.Text = "ToolStripMenuItemLanguageOS"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        '
        'ToolStripMenuItemLanguageEn
        '
        Me.ToolStripMenuItemLanguageEn.Name = "ToolStripMenuItemLanguageEn"
        Me.ToolStripMenuItemLanguageEn.Text = "ToolStripMenuItemLanguageEn"
        '
        'ToolStripMenuItemLanguageZhCN
        '
        Me.ToolStripMenuItemLanguageZhCN.Name = "ToolStripMenuItemLanguageZhCN"
        Me.ToolStripMenuItemLanguageZhCN.Text = "ToolStripMenuItemLanguageZhCN"
        '
        'ToolStripMenuItemLanguageZhSG
        '
        Me.ToolStripMenuItemLanguageZhSG.Name = "ToolStripMenuItemLanguageZhSG"
        Me.ToolStripMenuItemLanguageZhSG.Text = "ToolStripMenuItemLanguageZhSG"
        '
        'ToolStripMenuItemLanguageZhTW
        '
        Me.ToolStripMenuItemLanguageZhTW.Name = "ToolStripMenuItemLanguageZhTW"
        Me.ToolStripMenuItemLanguageZhTW.Text = "ToolStripMenuItemLanguageZhTW"
        '
        'ToolStripMenuItemLanguageZhHK
        '
        Me.ToolStripMenuItemLanguageZhHK.Name = "ToolStripMenuItemLanguageZhHK"
        Me.ToolStripMenuItemLanguageZhHK.Text = "ToolStripMenuItemLanguageZhHK"
        '
        'ToolStripMenuItemLanguageZhMO
        '
        Me.ToolStripMenuItemLanguageZhMO.Name = "ToolStripMenuItemLanguageZhMO"
        Me.ToolStripMenuItemLanguageZhMO.Text = "ToolStripMenuItemLanguageZhMO"
        '
        'ToolStripMenuItemLanguageDe
        '
        Me.ToolStripMenuItemLanguageDe.Name = "ToolStripMenuItemLanguageDe"
        Me.ToolStripMenuItemLanguageDe.Text = "ToolStripMenuItemLanguageDe"
        '
        'ToolStripMenuItemLanguageEs
        '
        Me.ToolStripMenuItemLanguageEs.Name = "ToolStripMenuItemLanguageEs"
        Me.ToolStripMenuItemLanguageEs.Text = "ToolStripMenuItemLanguageEs"
        '
        'ToolStripDropDownButtonHelp
        '
        Me.ToolStripDropDownButtonHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItemHelp, Me.ToolStripMenuItemHelpReadme, Me.ToolStripMenuItemHelpVerDescription, Me.ToolStripMenuItemHelpHomePage, Me.ToolStripSeparator8, Me.ToolStripMenuItemRegistry, Me.ToolStripMenuItemDonate, Me.ToolStripSeparator9, Me.ToolStripMenuItemAbout})
        Me.ToolStripDropDownButtonHelp.Name = "ToolStripDropDownButtonHelp"
        Me.ToolStripDropDownButtonHelp.Text = "ToolStripDropDownButtonHelp"
        '
        'ToolStripMenuItemHelp
        '
        Me.ToolStripMenuItemHelp.Name = "ToolStripMenuItemHelp"
        Me.ToolStripMenuItemHelp.Text = "ToolStripMenuItemHelp"
        '
        'ToolStripMenuItemHelpReadme
        '
        Me.ToolStripMenuItemHelpReadme.Name = "ToolStripMenuItemHelpReadme"
        Me.ToolStripMenuItemHelpReadme.Text = "ToolStripMenuItemHelpReadme"
        '
        'ToolStripMenuItemHelpVerDescription
        '
        Me.ToolStripMenuItemHelpVerDescription.Name = "ToolStripMenuItemHelpVerDescription"
        Me.ToolStripMenuItemHelpVerDescription.Text = "ToolStripMenuItemHelpVerDescription"
        '
        'ToolStripMenuItemHelpHomePage
        '
        Me.ToolStripMenuItemHelpHomePage.Name = "ToolStripMenuItemHelpHomePage"
        Me.ToolStripMenuItemHelpHomePage.Text = "ToolStripMenuItemHelpHomePage"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'ToolStripMenuItemRegistry
        '
        Me.ToolStripMenuItemRegistry.Name = "ToolStripMenuItemRegistry"
        Me.ToolStripMenuItemRegistry.Text = "ToolStripMenuItemRegistry"
        '
        'ToolStripMenuItemDonate
        '
        Me.ToolStripMenuItemDonate.Name = "ToolStripMenuItemDonate"
        Me.ToolStripMenuItemDonate.Text = "ToolStripMenuItemDonate"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'ToolStripMenuItemAbout
        '
        Me.ToolStripMenuItemAbout.Name = "ToolStripMenuItemAbout"
        Me.ToolStripMenuItemAbout.Text = "ToolStripMenuItemAbout"
        '
        'ToolStripAD
        '
        Me.ToolStripAD.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabelAD1, Me.ToolStripLabelAD2, Me.ToolStripLabelAD3, Me.ToolStripLabelAD4, Me.ToolStripLabelAD5, Me.ToolStripLabelAD6, Me.ToolStripLabelAD, Me.ToolStripLabelADText})
        Me.ToolStripAD.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripAD.Location = New System.Drawing.Point(526, 0)
        Me.ToolStripAD.AutoSize = False
        Me.ToolStripAD.Name = "ToolStripAD"
        Me.ToolStripAD.Size = New System.Drawing.Size(468, 60)
        Me.ToolStripAD.TabIndex = 1
        '
        'ToolStripLabelAD1
        '
        Me.ToolStripLabelAD1.Name = "ToolStripLabelAD1"
        Me.ToolStripLabelAD1.Text = "ToolStripLabelAD1"
        '
        'ToolStripLabelAD2
        '
        Me.ToolStripLabelAD2.Name = "ToolStripLabelAD2"
        Me.ToolStripLabelAD2.Text = "ToolStripLabelAD2"
        '
        'ToolStripLabelAD3
        '
        Me.ToolStripLabelAD3.Name = "ToolStripLabelAD3"
        Me.ToolStripLabelAD3.Text = "ToolStripLabelAD3"
        '
        'ToolStripLabelAD4
        '
        Me.ToolStripLabelAD4.Name = "ToolStripLabelAD4"
        Me.ToolStripLabelAD4.Text = "ToolStripLabelAD4"
        '
        'ToolStripLabelAD5
        '
        Me.ToolStripLabelAD5.Name = "ToolStripLabelAD5"
        Me.ToolStripLabelAD5.Text = "ToolStripLabelAD5"
        '
        'ToolStripLabelAD6
        '
        Me.ToolStripLabelAD6.Name = "ToolStripLabelAD6"
        Me.ToolStripLabelAD6.Text = "ToolStripLabelAD6"
        '
        'ToolStripLabelAD
        '
        Me.ToolStripLabelAD.Name = "ToolStripLabelAD"
        Me.ToolStripLabelAD.Text = "ToolStripLabelAD"
        '
        'ToolStripLabelADText
        '
        Me.ToolStripLabelADText.Name = "ToolStripLabelADText"
        Me.ToolStripLabelADText.Text = "ToolStripLabelADText"
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'CssDiyForm
        '
        Me.ClientSize = New System.Drawing.Size(984, 661)
        Me.Controls.Add(Me.ToolStripContainerMain)
        Me.Name = "CssDiyForm"
        Me.Text = "CssDiyForm"
        CType(Me.DataGridViewSelectorTag, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewMaking, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewBook, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripAD.ResumeLayout(False)
        Me.ToolStripAD.PerformLayout()
        Me.ToolStripTop.ResumeLayout(False)
        Me.ToolStripTop.PerformLayout()
        Me.TableLayoutPanelCover.ResumeLayout(False)
        Me.TableLayoutPanelCover.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.PanelCoverPad.ResumeLayout(False)
        Me.PanelCoverPad.PerformLayout()
        Me.PanelCoverDiy.ResumeLayout(False)
        Me.PanelCoverDiy.PerformLayout()
        Me.PanelCoverSelectorCoverWidth.ResumeLayout(False)
        Me.PanelCoverSelectorCoverWidth.PerformLayout()
        Me.TableLayoutPanelCoverDiy.ResumeLayout(False)
        Me.TableLayoutPanelCoverDiy.PerformLayout()
        Me.PanelCssDiySplit.ResumeLayout(False)
        Me.PanelCssDiySplit.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanelDiyCss.ResumeLayout(False)
        Me.TableLayoutPanelDiyCss.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainerssCssDiyAdvance.ResumeLayout(False)
        Me.SplitContainerssCssDiyAdvance.PerformLayout()
        Me.SplitContainerssCssDiyAdvance.Panel2.ResumeLayout(False)
        Me.SplitContainerssCssDiyAdvance.Panel2.PerformLayout()
        Me.SplitContainerssCssDiyAdvance.Panel1.ResumeLayout(False)
        Me.SplitContainerssCssDiyAdvance.Panel1.PerformLayout()
        Me.TableLayoutPanelCssDiyAdvance.ResumeLayout(False)
        Me.TableLayoutPanelCssDiyAdvance.PerformLayout()
        Me.GroupBoxCssDiyLineHeight.ResumeLayout(False)
        Me.GroupBoxCssDiyLineHeight.PerformLayout()
        Me.GroupBoxCssDiyText.ResumeLayout(False)
        Me.GroupBoxCssDiyText.PerformLayout()
        Me.GroupBoxCssDiyPage.ResumeLayout(False)
        Me.GroupBoxCssDiyPage.PerformLayout()
        Me.PanelCss.ResumeLayout(False)
        Me.PanelCss.PerformLayout()
        Me.PanelCssDiySimple.ResumeLayout(False)
        Me.PanelCssDiySimple.PerformLayout()
        Me.TabPageCssDiyAdvance.ResumeLayout(False)
        Me.TabPageCssDiyAdvance.PerformLayout()
        Me.TabPageCssDiySimple.ResumeLayout(False)
        Me.TabPageCssDiySimple.PerformLayout()
        Me.TabControlCssDiySimpleAdvance.ResumeLayout(False)
        Me.TabControlCssDiySimpleAdvance.PerformLayout()
        Me.PanelCssDiySimpleAdvance.ResumeLayout(False)
        Me.PanelCssDiySimpleAdvance.PerformLayout()
        Me.TableLayoutPanelCssSelectFileAndButton.ResumeLayout(False)
        Me.TableLayoutPanelCssSelectFileAndButton.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.PanelSelectorTag.ResumeLayout(False)
        Me.PanelSelectorTag.PerformLayout()
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelButtons.PerformLayout()
        Me.TabPageContets.ResumeLayout(False)
        Me.TabPageContets.PerformLayout()
        Me.TabPageOld.ResumeLayout(False)
        Me.TabPageOld.PerformLayout()
        Me.TabPageCover.ResumeLayout(False)
        Me.TabPageCover.PerformLayout()
        Me.TabPageStyle.ResumeLayout(False)
        Me.TabPageStyle.PerformLayout()
        Me.TabPageTag.ResumeLayout(False)
        Me.TabPageTag.PerformLayout()
        Me.TabPageMaking.ResumeLayout(False)
        Me.TabPageMaking.PerformLayout()
        Me.TabPageBook.ResumeLayout(False)
        Me.TabPageBook.PerformLayout()
        Me.TabControlBook.ResumeLayout(False)
        Me.TabControlBook.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanelAddBook.ResumeLayout(False)
        Me.TableLayoutPanelAddBook.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer2.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainerMain.ResumeLayout(False)
        Me.SplitContainerMain.PerformLayout()
        Me.SplitContainerMain.Panel2.ResumeLayout(False)
        Me.SplitContainerMain.Panel2.PerformLayout()
        Me.SplitContainerMain.Panel1.ResumeLayout(False)
        Me.SplitContainerMain.Panel1.PerformLayout()
        Me.StatusStripMain.ResumeLayout(False)
        Me.StatusStripMain.PerformLayout()
        Me.ToolStripContainerMain.ResumeLayout(False)
        Me.ToolStripContainerMain.PerformLayout()
        Me.ToolStripContainerMain.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainerMain.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainerMain.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainerMain.ContentPanel.PerformLayout()
        Me.ToolStripContainerMain.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainerMain.BottomToolStripPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
