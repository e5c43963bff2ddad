' Drives the main book-making window. Its load handler runs a fixed sequence of BookPages and
' UiLocalizer calls to set paths, apply localized text, load options and configure the view, then
' sizes the form and hides tabs and menu items. Most button and text-box handlers pass their work
' to shared members of EpubExport.BookPages. Those members hold the source path, file names,
' default title and initial folder that the handlers write and read. Choosing a source file fills
' tbSource, and its TextChanged handler derives the name and title before the title is copied to
' tbBookName.
Namespace BookMaker
Partial Public Class CssDiyForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These controls are declared WithEvents so that the Handles clauses on the event procedures
    ''' below can attach to them.
    ''' </summary>
    Friend WithEvents ToolStripMenuItemViewBookList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemViewBookOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemViewNewbie As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemViewExpert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButtonFile As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemFileNewProjext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFileOpenProjext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolStripStatusLabelMsg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBarMain As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripDropDownButtonHelp As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItemHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemRegistry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemDonate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemLanguageOS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageEn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageZhCN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageZhTW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelBookName As System.Windows.Forms.Label
    Friend WithEvents LabelAuthor As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItemLanguageZhHK As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageZhSG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemFileCreateWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemHelpReadme As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelpVerDescription As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemHelpHomePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageZhMO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEpubModMarkdown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemEpubModHtml As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageDe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemLanguageEs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItemExportFormatEpub2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportFormatEpub3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportFormatEpub32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportFormatMobi6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemExportFormatMobi8 As System.Windows.Forms.ToolStripMenuItem

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Overloads Sub OnFormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This runs on every close, including the Exit button's Me.Close, so each route out of the
        ' form ends the session through the same cleanup call.
        EpubExport.BookPages.CleanupSession(False)
    End Sub

    Private Sub OnFormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs first in the load sequence, before localization and before any of the
        ' ReadConfigValue calls further down.
        EpubExport.BookPages.InitializeFilePaths()
        ' The flag is True only while ApplyLocalizedUi runs, and it is passed to that call as its
        ' argument. It is reset straight afterwards, so later calls see it as False.
        Localization.UiLocalizer.Initialized = True
        Localization.UiLocalizer.ApplyLocalizedUi(Localization.UiLocalizer.Initialized)
        Localization.UiLocalizer.Initialized = False
        EpubExport.BookPages.InitializeEnvironment()
        EpubExport.BookPages.LoadOptionsIntoForm()
        EpubExport.BookPages.ConfigureToolTips()
        EpubExport.BookPages.InitializeCssSelector()
        '
        Call InitializeMainView()
        ' The strips are laid out before the form is sized. Setting Width and Height below also
        ' raises Resize, which lays them out again.
        Call LayoutToolStrips()

        ' Set before the next line, because the form width is computed from this strip's width.
        Me.ToolStripAD.Width = 468

        Me.Width = Me.ToolStripTop.Width + Me.ToolStripAD.Width + 25
        ' Height is width times 0.618. For example, if ToolStripTop is 600 wide, Width is 600 +
        ' 468 + 25 = 1093, and Height is 1093 * 0.618 = 675.474, stored as 675.
        Me.Height = Me.Width * 0.618

        '
        Me.SplitContainerMain.SplitterDistance = 180
        ' A distance of zero leaves the first panel of this splitter with no room.
        Me.SplitContainer2.SplitterDistance = 0

        Me.ToolStripDropDownButtonFile.ToolTipText = ""
        '
        EpubExport.BookPages.Wallpaper = EpubExport.BookPages.ReadConfigValue("Path", "Wallpaper", Nothing)
        '
        Me.TabControlBook.TabPages.Remove(TabPageOld)
        ' Removing these pages from the collection takes them off the tab strip, but the page
        ' objects themselves are not disposed here.
        Me.TabControlBook.TabPages.Remove(TabPageContets)
        '-------------------------------------------------------------------
        Me.ToolStripMenuItemFileNewProjext.Visible = False
        Me.ToolStripMenuItemFileOpenProjext.Visible = False
        '
        Me.ToolStripMenuItemEpubModChm.Visible = False
        Me.ToolStripMenuItemEpubModTxts.Visible = False
        Me.ToolStripMenuItemNewBook.Visible = False
        '
        Me.ToolStripMenuItemLanguage.Visible = False

        '
        Call SetLanguage(Localization.UiLocalizer.CurrentCulture.ToString())
        EpubExport.BookPages.UpdateMenuStates()
        ' The saved "EpubMod" value under "Menu" picks the mode through OpenFileByExtension, after
        ' the menu states have been updated.
        Call OpenFileByExtension(EpubExport.BookPages.ReadConfigValue("Menu", "EpubMod", Nothing))
        ' The newbie flag is read from the config just before SwitchViewMode, which is the last
        ' step of loading.
        EpubExport.BookPages.ViewModNewbie = CBool(EpubExport.BookPages.ReadConfigValue("Menu", "ViewModNewbie", Nothing))
        '
        Call SwitchViewMode()
    End Sub

    Private Sub OnFormShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown fires after Load has finished and the window is visible, so this check runs
        ' against a fully set-up form.
        EpubExport.BookPages.CheckBetaExpiry()
    End Sub

    '窗体大小改变时执行
    Private Sub OnFormResize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Call LayoutToolStrips()
    End Sub

    Private Sub OnExitClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExit.Click
        Me.Close()
    End Sub

    Private Sub OnOneClickButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butOneClick.Click
        ' Only the button's current caption is passed, so the same button's action follows
        ' whatever its text says at the time of the click.
        Call HandleCreateOrCancel(butOneClick.Text.ToString)
    End Sub

    Private Sub OnSourceChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butSource.Click
        ' Assigning Text raises tbSource.TextChanged at once, and that handler sets DefaultTitle,
        ' so the next line reads the title derived from this new path.
        Me.tbSource.Text = EpubExport.BookPages.ChooseSourceFile()
        Me.tbBookName.Text = EpubExport.BookPages.DefaultTitle

        Dim msg As String = Trim(Me.tbSource.Text)
        ' InStrRev gives 0 when there is no backslash, and If Count treats any nonzero position as
        ' True. For "C:\Books\novel.txt" the last "\" is at 9, so Mid(msg, 1, 8) gives "C:\Books".
        Dim Count As Integer = InStrRev(msg, "\")
        If Count Then EpubExport.BookPages.InitialDirectory = Mid(msg, 1, Count - 1)
    End Sub

    Private Sub OnSavePathClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butObject.Click
        Me.tbPathSave.Text = EpubExport.BookPages.ChooseOutputFile()

        ' Runs after the text box holds the newly chosen output path.
        Call EpubExport.BookPages.UpdateSavePaths()
    End Sub

    Private Sub UpdateObjectButtons(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbSource.TextChanged
        ' A path typed or dropped into the box is the source, as one chosen in the dialog is.
        EpubExport.BookPages.SourceFilePath = Me.tbSource.Text
        EpubExport.BookPages.SourceFileName = EpubExport.BookPages.GetFileNameWithExtension(Me.tbSource.Text)
        EpubExport.BookPages.DefaultTitle = EpubExport.BookPages.GetFileNameWithoutExtension(Me.tbSource.Text).Trim
        ' An empty source box leaves the output-path button disabled, and any text at all enables
        ' it.
        If Me.tbSource.Text = "" Then
            Me.butObject.Enabled = False
            Me.butObject.Enabled = False
        Else
            Me.butObject.Enabled = True
            Me.butObject.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking the cover picture and clicking the open button both load the cover image the
    ''' same way.
    ''' </summary>
    Private Sub OnObjectClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxCover.DoubleClick, btCoverOpen.Click
        Call LoadCoverImage()
    End Sub

    Private Sub OnCutDepthChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbCutDepth.TextChanged
        ' Any text other than "2" in the box, typed or chosen, sends the selection back to the
        ' first entry.
        If Me.cbCutDepth.Text <> "2" Then
            Me.cbCutDepth.SelectedIndex = 0
        End If
    End Sub

    Private Sub OnSettingsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' No settings dialog is part of this program: Call SettingsDialog.ShowDialog()
    End Sub

    Private Sub OnSaveConfigClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '自定义配置
        Call IniStorage.IniFile.SaveCurrentIniSettings()
        MsgBox("当前配置文件信息已写入成功", MsgBoxStyle.OkOnly, EpubExport.BookPages.GeneratorName)

    End Sub

    Private Sub OnSaveDefaultConfigClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '默认配置
        Call IniStorage.IniFile.WriteDefaultIniSettings()
        MsgBox("默认配置文件信息已写入成功", MsgBoxStyle.OkOnly, EpubExport.BookPages.GeneratorName)
    End Sub

    Private Sub OnWebsiteMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        ' A click on Label2 calls ResetState on BookPages.
        Call EpubExport.BookPages.ResetState()
    End Sub

    Private Sub OnDonateClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        '暂时关闭
        Dim lanu As MsgBoxResult = MsgBox("为了EpubStar的不断完善, 欢迎各界朋友提供力所能及的赞助。http://www.donate-site.example/portal.php", MsgBoxStyle.OkCancel)
        ' Only OK leads on, and then only to a second message box. This code opens no browser or
        ' link.
        If lanu = MsgBoxResult.Ok Then
            MsgBox("打开赞助网址")
        End If

    End Sub

End Class
End Namespace
