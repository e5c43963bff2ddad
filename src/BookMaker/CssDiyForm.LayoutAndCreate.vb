' Drives the book-creation form: it lays out the tool strips and status bar, switches the book
' list and options panels between newbie and expert views, mirrors book fields into grid rows and
' saved settings, and runs ebook creation. Creation goes from HandleCreateOrCancel to StartCreate,
' which locks the UI, saves the current row, shows ProgressForm and starts the workers through
' BookPages. BackgroundWorker1.DoWork marshals BookPages.RunConversion onto the UI thread, and
' OnCreateCompleted reports the outcome. Cancelling and finishing both end in RestoreIdleState.
' The shared flags BookPages.ToolStripModeList and ToolStripModeOptions decide what both layout
' routines show.
Imports System.ComponentModel
Imports EpubExport
Imports HtmlExport
Imports Localization

Namespace BookMaker
Partial Public Class CssDiyForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each member's value equals the number in its name, so a member converts directly to an index
    ''' from 0 to 18.
    ''' </summary>
    Public Enum OptionId
        Option00 = 0
        Option01 = 1
        Option02 = 2
        Option03 = 3
        Option04 = 4
        Option05 = 5
        Option06 = 6
        Option07 = 7
        Option08 = 8
        Option09 = 9
        Option10 = 10
        Option11 = 11
        Option12 = 12
        Option13 = 13
        Option14 = 14
        Option15 = 15
        Option16 = 16
        Option17 = 17
        Option18 = 18
    End Enum

    ''' <summary>
    ''' Double-clicking the version label in the status bar only forwards to BookPages.ShowMessage.
    ''' </summary>
    Private Sub HandleOneClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelVersion.DoubleClick
        Call BookPages.ShowMessage()
    End Sub

    ''' <summary>
    ''' 用于设置窗口及控件的高度及各个组件比例
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LayoutToolStrips()
        '设置ToolStripTop和ToolStripAD的位置及大小
        ToolStripTop.Height = 60
        ' The top strip is pinned to the top-left corner at a fixed height of 60 pixels, matching
        ' the ad strip below.
        ToolStripTop.Location = New Point(0, 0)
        ToolStripAD.Width = 468
        ToolStripAD.Height = 60
        ' The ad strip is anchored to the right edge: for a form width of 1000 its left edge is
        ' 1000 - 468 + 10 = 542.
        ToolStripAD.Location = New Point(Me.Width - ToolStripAD.Width + 10, 0)
        ' A minimum width of both strip widths plus 30 keeps the two strips side by side. A
        ' minimum height of 0 leaves the height unconstrained.
        Me.MinimumSize = New Size(ToolStripTop.Width + ToolStripAD.Width + 30, 0) '设置窗体标题栏的最小宽度
        ' Runs last because the status bar size is derived from Me.Width, which the new minimum
        ' size may have changed.
        Call ResizeStatusBar()
    End Sub

    ''' <summary>
    ''' 用于设置StatusStripMain大小
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResizeStatusBar()
        StatusStripMain.Width = Me.Width - 10
        ' The message label takes the leftover width. For example, a form 900 wide gives a strip
        ' of 890. With the other items at 100 + 150 + 80 wide, the label gets 890 - 330 - 20 =
        ' 540.
        ToolStripStatusLabelMsg.Width = StatusStripMain.Width - (ToolStripStatusLabelEpubMod.Width + ToolStripProgressBarMain.Width + ToolStripStatusLabelVersion.Width) - 20
    End Sub

    ''' <summary>
    ''' 用于设置Mouse Down显示的壁纸
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToggleWallpaper()
        ' The check state is flipped first, so the branch below acts on the new state: unchecked
        ' removes the wallpaper, checked picks one.
        ToolStripMenuItemWallpaper.Checked = Not ToolStripMenuItemWallpaper.Checked
        If Not ToolStripMenuItemWallpaper.Checked Then
            LabelBookName.ForeColor = Color.Black '书名字体颜色设置为黑色
            LabelAuthor.ForeColor = Color.Black '作者字体颜色设置为黑色
            ' The old image is detached from the panel before it is disposed, so the panel never
            ' holds a disposed image.
            Dim imgOld As Image = TableLayoutPanelAddBook.BackgroundImage
            TableLayoutPanelAddBook.BackgroundImage = Nothing
            If imgOld IsNot Nothing Then imgOld.Dispose()
        Else
            LabelBookName.ForeColor = Color.Yellow '书名字体颜色设置为黄色
            LabelAuthor.ForeColor = Color.White '作者字体颜色设置为白色
            Dim dlgOpenImage As New OpenFileDialog
            Dim intPathPos As Integer

            With dlgOpenImage
                .Filter = UiLocalizer.Resources.GetString("strOpenCoverFilter", UiLocalizer.UiCulture)
                .FilterIndex = 1
                .RestoreDirectory = True
                .Title = BookPages.GeneratorName
                .InitialDirectory = BookPages.ReadConfigValue("Path", "PathWallpaper", Nothing)
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    BookPages.Wallpaper = .FileName
                Else
                    ' On cancel the path falls back to WallpaperImagePath, so a bitmap is still
                    ' loaded and the menu stays checked.
                    BookPages.Wallpaper = BookPages.WallpaperImagePath '选择封面的时候按了取消
                End If
                ' The new bitmap is assigned before the previous one is disposed, mirroring the
                ' order used in the unchecked branch.
                Dim bmpNew As Bitmap = New Bitmap(BookPages.Wallpaper)
                Dim imgPrev As Image = TableLayoutPanelAddBook.BackgroundImage
                TableLayoutPanelAddBook.BackgroundImage = bmpNew
                If imgPrev IsNot Nothing Then imgPrev.Dispose()
                ' The folder is remembered for next time. For "D:\pics\a.jpg", InStrRev returns 8
                ' and Mid keeps the first 7 characters, "D:\pics". A path with no backslash
                ' returns 0 and leaves DefaultWallpaperPath unchanged.
                intPathPos = InStrRev(BookPages.Wallpaper, "\")
                If intPathPos <> 0 Then
                    BookPages.DefaultWallpaperPath = Mid(BookPages.Wallpaper, 1, intPathPos - 1)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' 用于启用或禁用ButtonCreate及相关控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub HandleCreateOrCancel(ByVal strOps As String)
        ' strOps is matched against literal Chinese and English labels for create and cancel. Any
        ' other text matches no case and nothing happens.
        Select Case strOps
            Case "生成", "生成(&C)", "Create", "&Create", "Generate", "&Generate", "Generate ebook", "&Generate ebook"
                StartCreate()
            Case "取消", "取消(&C)", "Cancel", "&Cancel"
                '定义 BackgroundWorker 取消工作子线程，并终止所有操作
                CancelCreate()
        End Select
    End Sub

    ''' <summary>
    ''' 用于生成电子书文件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartCreate()
        ' Both the source and the save path are required. If either is empty, the method returns
        ' before any control or setting changes.
        If tbSource.Text = "" Or tbPathSave.Text = "" Then Exit Sub
        ' The order matters: the controls are locked first, then the current row's settings are
        ' saved, then the progress window is shown, and only then do the workers start.
        Call ShowCreatingState()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        ProgressForm.Show()
        Call BookPages.StartRowWorkers()
    End Sub

    ''' <summary>
    ''' 用于生成电子书文件-禁用或启用ButtonCreate及相关控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ShowCreatingState()
        ' The captions switch to the cancel strings for the whole run. RestoreIdleState puts the
        ' create strings back.
        ToolStripSplitButtonCreate.Text = UiLocalizer.Resources.GetString("ToolStripSplitButtonCreateCancel", UiLocalizer.UiCulture)
        ToolStripMenuItemCreate.Text = UiLocalizer.Resources.GetString("ToolStripMenuItemCreateCancel", UiLocalizer.UiCulture)
        butOneClick.Text = UiLocalizer.Resources.GetString("butOneClickCancel", UiLocalizer.UiCulture)
        ' These are the same menus and panels that RestoreIdleState re-enables. Keep both lists in
        ' step when adding a control.
        ToolStripDropDownButtonFile.Enabled = False
        ToolStripDropDownButtonEpubMod.Enabled = False
        ToolStripMenuItemNewBook.Enabled = False
        ToolStripDropDownButtonOptionBook.Enabled = False
        ToolStripDropDownButtonSetings.Enabled = False
        ToolStripDropDownButtonView.Enabled = False
        TableLayoutPanelAddBook.Enabled = False
        TabControlBook.Enabled = False
    End Sub


    ''' <summary>
    ''' 用于生成电子书文件完成后禁用或启用ButtonCreate及相关控件
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RestoreIdleState()
        ' Each failing statement is skipped rather than aborting the routine, so the controls
        ' after it are still re-enabled.
        On Error Resume Next
        ToolStripSplitButtonCreate.Text = UiLocalizer.Resources.GetString("ToolStripSplitButtonCreate", UiLocalizer.UiCulture)
        ToolStripMenuItemCreate.Text = UiLocalizer.Resources.GetString("ToolStripMenuItemCreate", UiLocalizer.UiCulture)
        butOneClick.Text = UiLocalizer.Resources.GetString("butOneClick", UiLocalizer.UiCulture)
        ToolStripDropDownButtonFile.Enabled = True
        ToolStripDropDownButtonEpubMod.Enabled = True
        ToolStripMenuItemNewBook.Enabled = True
        ToolStripDropDownButtonOptionBook.Enabled = True
        ToolStripDropDownButtonSetings.Enabled = True
        ToolStripDropDownButtonView.Enabled = True
        TableLayoutPanelAddBook.Enabled = True
        TabControlBook.Enabled = True
        ' The progress bar and message are cleared. UpdateFeatureMenus runs after the blanket
        ' enabling, so whatever it sets is not overwritten by the lines above.
        ToolStripProgressBarMain.Value = 0
        ToolStripStatusLabelMsg.Text = ""
        Call BookPages.UpdateFeatureMenus()
    End Sub

    ''' <summary>
    ''' 定义 BackgroundWorker 取消工作子线程，并终止所有操作
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub CancelCreate()
        ' CancelAsync only raises the cancellation request. DoWork reads it after RunConversion
        ' returns. The Word objects, book state and temp directory are released before the UI is
        ' restored.
        BackgroundWorker1.CancelAsync()
        DocumentExporter.ReleaseWordObjects()
        Call BookPages.ResetState()
        Call BookPages.DeleteTempDirectory()
        '继续下一步
        Call RestoreIdleState()
    End Sub

    Private Sub PromptSaveIni()
        ' This only acts when at least one setting was modified: it saves the settings and then
        ' tells the user.
        If BookPages.Edition.CurModifiedIniCount > 0 Then
            Call BookPages.SaveSettings()
            MsgBox(UiLocalizer.Resources.GetString("PromptSaveIni", UiLocalizer.UiCulture), vbOKOnly, BookPages.GeneratorName)
        End If
    End Sub

    Private Sub PromptSaveDefaultIni()
        ' Same guard as PromptSaveIni, but it calls InitDefaultSettings and shows the
        ' default-settings prompt instead.
        If BookPages.Edition.CurModifiedIniCount > 0 Then
            Call BookPages.InitDefaultSettings()
            MsgBox(UiLocalizer.Resources.GetString("PromptSaveIniDefault", UiLocalizer.UiCulture), vbOKOnly, BookPages.GeneratorName)
        End If
    End Sub

    Private Sub SwitchViewMode()
        ' Newbie mode hides both the list and the options panel, and expert mode shows both.
        ' ApplyBookListLayout runs before ToolStripModeOptions is updated, so its check marks may
        ' use the old options flag until ApplyBookOptionsLayout rewrites them with both flags
        ' current.
        ToolStripMenuItemViewNewbie.Checked = IIf(BookPages.ViewModNewbie, True, False)
        ToolStripMenuItemViewExpert.Checked = IIf(Not BookPages.ViewModNewbie, True, False)
        BookPages.ToolStripModeList = IIf(BookPages.ViewModNewbie, False, True) '属性还是需要赋值才起作用
        Call ApplyBookListLayout()
        BookPages.ToolStripModeOptions = IIf(BookPages.ViewModNewbie, False, True)
        Call ApplyBookOptionsLayout()
    End Sub

    Private Sub SwitchViewModeWithLabels()
        ' Same sequence as SwitchViewMode, but the active mode is marked by a "★ " text prefix
        ' instead of a check mark. The inactive item gets an ideographic space plus a space in the
        ' same position.
        ToolStripMenuItemViewNewbie.Text = IIf(BookPages.ViewModNewbie, "★ " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewNewbie", UiLocalizer.UiCulture), "　 " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewNewbie", UiLocalizer.UiCulture))
        ToolStripMenuItemViewExpert.Text = IIf(Not BookPages.ViewModNewbie, "★ " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewExpert", UiLocalizer.UiCulture), "　 " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewExpert", UiLocalizer.UiCulture))
        BookPages.ToolStripModeList = IIf(BookPages.ViewModNewbie, False, True)
        Call ApplyBookListLayout()
        BookPages.ToolStripModeOptions = IIf(BookPages.ViewModNewbie, False, True)
        Call ApplyBookOptionsLayout()
    End Sub

    ''' <summary>
    ''' 用于设置菜单栏及工具栏对话框的显示状态,包括SplitContainerMain左右两侧显示与隐藏,设置各控件是否visible.
    ''' 注意:仅当制作新书时启用menu和toolstrip但禁止割裂,久而久之会造成混乱，所以仅在两个地方修改tsmList
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyBookListLayout()
        ' The list panel is 180 pixels wide when shown and collapsed to 0 when hidden, with the
        ' grid's Visible flag following the same flag.
        SplitContainerMain.SplitterDistance = IIf(BookPages.ToolStripModeList, 180, 0)
        DataGridViewBookList.Visible = BookPages.ToolStripModeList
        ToolStripMenuItemViewBookList.Checked = IIf(BookPages.ToolStripModeList, True, False)
        ' Newbie is checked whenever either panel is hidden, and Expert only when both are shown,
        ' so any mixed combination counts as newbie.
        ToolStripMenuItemViewNewbie.Checked = IIf(Not BookPages.ToolStripModeList Or Not BookPages.ToolStripModeOptions, True, False)
        ToolStripMenuItemViewExpert.Checked = IIf(BookPages.ToolStripModeList And BookPages.ToolStripModeOptions, True, False)
    End Sub

    Private Sub UpdateViewMenuTexts()
        ' Star-prefix counterpart of ApplyBookListLayout: it applies the same splitter and
        ' visibility, then marks menu texts instead of check states.
        SplitContainerMain.SplitterDistance = IIf(BookPages.ToolStripModeList, 180, 0)
        DataGridViewBookList.Visible = BookPages.ToolStripModeList
        ToolStripMenuItemViewBookList.Text = IIf(BookPages.ToolStripModeList, "★ " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewBookList", UiLocalizer.UiCulture), "　 " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewBookList", UiLocalizer.UiCulture))
        ToolStripMenuItemViewNewbie.Text = IIf(Not BookPages.ToolStripModeList Or Not BookPages.ToolStripModeOptions, "★ " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewNewbie", UiLocalizer.UiCulture), "　 " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewNewbie", UiLocalizer.UiCulture))
        ToolStripMenuItemViewExpert.Text = IIf(BookPages.ToolStripModeList And BookPages.ToolStripModeOptions, "★ " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewExpert", UiLocalizer.UiCulture), "　 " + UiLocalizer.Resources.GetString("ToolStripMenuItemViewExpert", UiLocalizer.UiCulture))
    End Sub

    ''' <summary>
    ''' 用于设置菜单栏及工具栏对话框的显示状态,包括SplitContainerMain右侧显示与隐藏,设置各控件是否visible
    ''' 注意:仅当制作新书时启用menu和toolstrip但禁止割裂,久而久之会造成混乱，所以仅在两个地方修改tsmOptions
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyBookOptionsLayout()
        ' The right panel is 382 pixels when shown. With a container width of 1000 the splitter
        ' sits at 618, and at 1000 (no right panel) when hidden.
        SplitContainer2.SplitterDistance = SplitContainer2.Width - IIf(BookPages.ToolStripModeOptions, 382, 0)
        DataGridViewBookList.Visible = BookPages.ToolStripModeList
        TabControlBook.Visible = BookPages.ToolStripModeOptions
        ToolStripMenuItemViewBookOptions.Checked = IIf(BookPages.ToolStripModeOptions, True, False)
        ' Both expand buttons show the "less" caption while the options panel is open and the
        ' "more" caption while it is closed.
        ButtonBookInfoMore.Text = IIf(BookPages.ToolStripModeOptions, UiLocalizer.Resources.GetString("ButtonBookInfoLess", UiLocalizer.UiCulture), UiLocalizer.Resources.GetString("ButtonBookInfoMore", UiLocalizer.UiCulture))
        ButtonBookMakingMore.Text = IIf(BookPages.ToolStripModeOptions, UiLocalizer.Resources.GetString("ButtonBookMakingLess", UiLocalizer.UiCulture), UiLocalizer.Resources.GetString("ButtonBookMakingMore", UiLocalizer.UiCulture))
        ToolStripMenuItemViewNewbie.Checked = IIf(Not BookPages.ToolStripModeList Or Not BookPages.ToolStripModeOptions, True, False)
        ToolStripMenuItemViewExpert.Checked = IIf(BookPages.ToolStripModeList And BookPages.ToolStripModeOptions, True, False)
    End Sub

    ''' <summary>
    ''' Both expand buttons toggle the same flag. They differ only in the tab selected afterwards: 0
    ''' for book info, 1 for making.
    ''' </summary>
    Private Sub ToggleBookInfoPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBookInfoMore.Click
        BookPages.ToolStripModeOptions = Not BookPages.ToolStripModeOptions
        Call ApplyBookOptionsLayout()
        TabControlBook.SelectedIndex = 0 'GUI需要
    End Sub

    Private Sub ToggleBookMakingPanel(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBookMakingMore.Click
        BookPages.ToolStripModeOptions = Not BookPages.ToolStripModeOptions
        Call ApplyBookOptionsLayout()
        TabControlBook.SelectedIndex = 1 'GUI需要
    End Sub

    'BookOptions连锁更新BookList，（不含初始状态）
    Private Sub BookNameChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbBookName.TextChanged
        ' Each keystroke updates the cover label and grid, saves the current row's settings and
        ' refreshes the cover labels.
        LabelBookName.Text = tbBookName.Text.Trim()
        ' The book fields map to fixed DataGridViewBook rows: name 0, author 1, publisher 3, date
        ' 4 and type 10. Reordering the grid rows breaks these handlers.
        DataGridViewBook.Rows(0).Cells(0).Value = tbBookName.Text.Trim()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        Call BookPages.FillCoverLabels()
    End Sub
    Private Sub AuthorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAuthor.TextChanged
        LabelAuthor.Text = tbAuthor.Text.Trim()
        DataGridViewBook.Rows(1).Cells(0).Value = tbAuthor.Text.Trim()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        Call BookPages.FillCoverLabels()
    End Sub
    Private Sub PublisherChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPublisher.TextChanged
        DataGridViewBook.Rows(3).Cells(0).Value = tbPublisher.Text.Trim()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        Call BookPages.FillCoverLabels()
    End Sub
    Private Sub PubDateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPubDate.TextChanged
        DataGridViewBook.Rows(4).Cells(0).Value = tbPubDate.Text.Trim()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        Call BookPages.FillCoverLabels()
    End Sub
    Private Sub BookTypeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbBookType.TextChanged
        DataGridViewBook.Rows(10).Cells(0).Value = tbBookType.Text.Trim()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        Call BookPages.FillCoverLabels()
    End Sub
    Private Sub CreatorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbCreator.TextChanged
        ' Creator is the one field stored in DataGridViewMaking, at row 5, rather than in
        ' DataGridViewBook.
        DataGridViewMaking.Rows(5).Cells(0).Value = tbCreator.Text.Trim()
        Call BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        Call BookPages.FillCoverLabels()
    End Sub

    'BackgroundWorker部分:
    Private Sub DoBackgroundWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Me.Invoke blocks this worker thread until RunConversion finishes on the UI thread. Its
        ' Boolean result becomes e.Result, which OnCreateCompleted reads.
        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        ' Assign the result of the computation
        ' to the Result property of the DoWorkEventArgs
        ' object. This is will be available to the
        ' RunWorkerCompleted eventhandler.
        ' The conversion reaches this window and the progress window through their default
        ' instances, which belong to the UI thread, so it runs there.
        e.Result = Me.Invoke(New Func(Of Boolean)(Function() BookPages.RunConversion(worker)))

        'Check for cancellation pending. if there ,set cancel to true
        If worker.CancellationPending Then
            ' Cancellation is only observed after the conversion returns. Setting e.Cancel makes
            ' e.Cancelled true in OnCreateCompleted.
            e.Cancel = True
        End If
    End Sub

    Private Sub OnCreateCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Cancelled and Error are tested before Result because reading Result of a cancelled or
        ' failed run raises an exception. A False result shows no message.
        If e.Cancelled = True Then
            MessageBox.Show(UiLocalizer.Resources.GetString("PromptCreateCancel", UiLocalizer.UiCulture), BookPages.GeneratorName)
            Call CancelCreate()
        ElseIf e.Error IsNot Nothing Then
            Dim str As String = String.Format("An error occurred: {0}", e.Error.Message)
            MessageBox.Show(str)
        Else
            If e.Result = True Then
                ' The donation text is added only when SuppressNotice is True. Otherwise the
                ' message ends after the success line.
                Dim donate As String = IIf(BookPages.SuppressNotice, UiLocalizer.Resources.GetString("strDonate", UiLocalizer.UiCulture), "")
                ' The message is the quoted book file name, a line break, the success text, a
                ' blank line and then the optional donation text.
                Dim str1 As String = String.Format("""{0}"" " + vbCrLf + UiLocalizer.Resources.GetString("PromptCreateOK", UiLocalizer.UiCulture) + vbCrLf + vbCrLf + donate, BookPages.BookFileName)
                Dim prompt As DialogResult = MessageBox.Show(str1, BookPages.GeneratorName, MessageBoxButtons.OK)
                If prompt = DialogResult.OK Then
                    ' The path is quoted so folders with spaces work, for example
                    ' /select,"C:\out\Book.epub". Explorer opens the folder with the file
                    ' selected. An empty OutputFolder means the book went to AppDirectory.
                    Dim shcmd As String = "/select,""" + IIf(BookPages.OutputFolder <> "", BookPages.OutputFolder, BookPages.AppDirectory) + "\" + BookPages.BookFileName + """"
                    Call Process.Start("explorer.exe", shcmd)
                End If
            End If
        End If
        ' Runs on every outcome, including errors. After a cancel it runs a second time, because
        ' CancelCreate already called it.
        Call RestoreIdleState()
    End Sub

    Private Sub OnCreateProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Errors in the progress UI are ignored. For example, a percentage outside the bar's range
        ' would throw on assignment and is simply skipped.
        On Error Resume Next
        ToolStripProgressBarMain.Value = e.ProgressPercentage
        ' The status text comes from the shared BookPages.ProgressMessage, not from e.UserState.
        ToolStripStatusLabelMsg.Text = BookPages.ProgressMessage
    End Sub

    'drag & drop部分
    'Set Drag and Drop Event
    Private Sub HandleFileDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tbSource.DragDrop

        ' Only file drops are handled. The first dropped path is used and any further files are
        ' ignored.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim FileLists As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            Try
                tbSource.Text = FileLists(0).ToString
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return
            End Try
        End If

        ' The form is repainted whether or not a file path was taken.
        Me.Invalidate()
    End Sub

    'Set Drag and Drop Event
    Private Sub HandleDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tbSource.DragEnter
        ' The copy effect is allowed only for file lists. Any other data gets None, so DragDrop
        ' does not fire for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    'ToolStripStatusLabelEpubMod Event部分
    Private Sub OpenWordStyleFiles(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelEpubMod.Click
        ' The style files are written first, and only the XML file's existence is checked. The TXT
        ' path is listed in the message but not verified.
        Call DocumentExporter.WriteWordStyleClass()
        Dim filewordstyle As String = BookPages.CssDirectory & "\" & "WordStyle.xml"
        Dim filewordstyletxt As String = BookPages.CssDirectory & "\" & "WordStyle.txt"
        If FileIO.FileSystem.FileExists(filewordstyle) Then
            MsgBox("Please send the following file to feedback@mail.example for improving the program, thanks!" & vbCrLf & "下列文件顺利生成，请将该文件反馈到feedback@mail.example以改进程序，谢谢！" & vbCrLf & filewordstyle & vbCrLf & filewordstyletxt)
            Dim shcmd As String = "/select,""" + filewordstyle + """"
            ' Explorer opens CssDirectory with WordStyle.xml selected, using the same quoted
            ' /select form as the completion handler.
            Call Process.Start("explorer.exe", shcmd)
        Else
            MsgBox(UiLocalizer.Resources.GetString("PromptFileNotFound") + vbNewLine + filewordstyle)
        End If
    End Sub
End Class
End Namespace
