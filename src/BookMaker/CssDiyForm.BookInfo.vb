' Event handlers for the book-information side of the CSS customisation form. They push the state
' of the page check boxes, the two data grids, the style combo box and the CSS file box into
' shared members of BookPages, and copy edited grid values into labels and text boxes. The check
' boxes for mandatory pages snap back to checked after a message, so those BookPages flags end up
' True. A grid edit first passes through a CellValidating handler that can cancel bad input. Only
' a committed value reaches the CellEndEdit handler, which saves settings for
' BookPages.CurrentRowIndex before acting on the row. The config links write INI settings through
' IniFile, and the three buttons forward to RefreshBookInfo, RefreshSavePath and LoadCoverImage.
Imports EpubExport
Imports IniStorage
Imports Localization
Imports Ebook.Text

Namespace BookMaker
Partial Public Class CssDiyForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Wired to Click rather than CheckedChanged, so it runs on user clicks only. An unchecked box
    ''' is rechecked after the message, so IncludeCoverPage is assigned True in every case.
    ''' </summary>
    Private Sub OnCoverPageCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxCoverPage.Click
        If CheckBoxCoverPage.Checked = False Then
            MsgBox("啧啧，书不可能没有封面的吧？")
            CheckBoxCoverPage.Checked = True
        End If
        BookPages.IncludeCoverPage = CheckBoxCoverPage.Checked
    End Sub
    ''' <summary>
    ''' Setting Checked back to True inside this handler raises CheckedChanged again. The nested run
    ''' finds the box checked, skips the message and sets IncludeTitlePage, so the flag ends True
    ''' either way.
    ''' </summary>
    Private Sub OnTitlePageCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxTitlePage.CheckedChanged
        If CheckBoxTitlePage.Checked = False Then
            MsgBox("建议还是要扉页。")
            CheckBoxTitlePage.Checked = True
        End If
        BookPages.IncludeTitlePage = CheckBoxTitlePage.Checked
    End Sub
    ''' <summary>
    ''' Same forced-on pattern as the title page. The resulting state is stored in
    ''' BookPages.CoverPageChecked.
    ''' </summary>
    Private Sub OnContentsPageCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxContentsPage.CheckedChanged
        If CheckBoxContentsPage.Checked = False Then
            MsgBox("没有目录，何以读书？嘿嘿……")
            CheckBoxContentsPage.Checked = True
        End If
        BookPages.CoverPageChecked = CheckBoxContentsPage.Checked
    End Sub
    ''' <summary>
    ''' The about and how-to-read pages are optional, so their flags simply follow the boxes with no
    ''' recheck.
    ''' </summary>
    Private Sub OnAboutPageCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAboutPage.CheckedChanged
        BookPages.AddCopyright = CheckBoxAboutPage.Checked
    End Sub
    Private Sub OnHowToReadPageCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxHowtoreadPage.CheckedChanged
        BookPages.AddHowToRead = CheckBoxHowtoreadPage.Checked
    End Sub
    ''' <summary>
    ''' Forced on like the title page. The resulting state goes to BookPages.AddBackCover.
    ''' </summary>
    Private Sub OnCopyrightPageCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxCopyrightPage.CheckedChanged
        If CheckBoxCopyrightPage.Checked = False Then
            MsgBox("版权是书籍之本，对不？……")
            CheckBoxCopyrightPage.Checked = True
        End If
        BookPages.AddBackCover = CheckBoxCopyrightPage.Checked
    End Sub
    ''' <summary>
    ''' Opens a fixed forum thread through BookPages.ShellOpen; the next handler does the same for
    ''' another thread.
    ''' </summary>
    Private Sub OnForumPostLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        BookPages.ShellOpen("http://www.forum.example/forum.php?mod=viewthread&tid=2002")
    End Sub
    Private Sub OnForumPageLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        BookPages.ShellOpen("http://www.forum.example/forum.php?mod=viewthread&tid=2414&extra=page%3D1")
    End Sub
    ''' <summary>
    ''' Writes the settings currently held in memory to the INI file. The confirmation titled with
    ''' GeneratorName follows directly, so it appears only when the write returns without an
    ''' exception.
    ''' </summary>
    Private Sub OnSaveConfigLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        IniFile.SaveCurrentIniSettings()
        MsgBox("当前配置文件信息已写入成功", , BookPages.GeneratorName)
    End Sub
    ''' <summary>
    ''' Writes the default values instead of the current ones, then confirms the same way.
    ''' </summary>
    Private Sub OnSaveDefaultConfigLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        IniFile.WriteDefaultIniSettings()
        MsgBox("默认配置文件信息已写入成功", , BookPages.GeneratorName)
    End Sub
    ''' <summary>
    ''' Only calls BookPages.OpenGuide; nothing in this handler changes configuration values.
    ''' </summary>
    Private Sub OnResetConfigLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        BookPages.OpenGuide()
    End Sub
    Private Sub OnSettingsDialogLinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        ' ShowDialog is modal, so this form waits until the settings dialog closes.
        ' No settings form is part of this program: SettingsForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Wired to TextChanged of tbPathSave, not to a button. The save paths are recomputed on every
    ''' keystroke in that box.
    ''' </summary>
    Private Sub OnRefreshButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbPathSave.TextChanged
        BookPages.UpdateSavePaths()
    End Sub
    Private Sub OnShowFormButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' No cover form is part of this program: CoverForm.Show()
    End Sub
    ''' <summary>
    ''' The tooltip shows the column and row index, for example "0, 3" for the first column of the
    ''' fourth row. This matches the row numbers used in the Select Case blocks below.
    ''' </summary>
    Private Sub OnDataGridViewBookToolTipNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridViewBook.CellToolTipTextNeeded
        e.ToolTipText = e.ColumnIndex.ToString + ", " + e.RowIndex.ToString
    End Sub
    ''' <summary>
    ''' Runs on CellEndEdit, so the value has already passed OnDataGridViewBookCellValidating. It
    ''' clears the row's error text and saves settings for the current book row. It then copies the
    ''' new column-0 value into the controls tied to that row position.
    ''' </summary>
    Private Sub OnDataGridViewBookCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewBook.CellEndEdit
        DataGridViewBook.Rows(e.RowIndex).ErrorText = String.Empty
        ' The save happens before the per-row updates, for every edited row, including rows that
        ' have no case below.
        BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        With DataGridViewBook
            ' Rows are fixed positions: 0 feeds the book name label and box, 1 the author, 3 the
            ' publisher, 4 the publication date, and 10 the book type.
            Select Case e.RowIndex
                Case 0
                    LabelBookName.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    tbBookName.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    BookPages.FillCoverLabels()
                Case 1
                    LabelAuthor.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    tbAuthor.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    BookPages.FillCoverLabels()
                Case 3
                    tbPublisher.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    BookPages.FillCoverLabels()
                Case 4
                    tbPubDate.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    BookPages.FillCoverLabels()
                ' Row 10 updates only its text box; the cover labels are not refreshed for this
                ' row.
                Case 10
                    tbBookType.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                ' Rows 2 and 11 have no mirrored control but still refresh the cover labels. Any
                ' other row is only saved.
                Case 2, 11
                    BookPages.FillCoverLabels()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Rejects an empty value in row 0 (title) or row 1 (author). It sets the row error text, shows
    ''' the same localized prompt and sets e.Cancel. That keeps the cell in edit mode, so
    ''' CellEndEdit does not run for the blank value. Other rows accept any text here.
    ''' </summary>
    Private Sub OnDataGridViewBookCellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridViewBook.CellValidating
        With DataGridViewBook
            Select Case e.RowIndex
                Case 0
                    ' The test is a plain comparison with an empty string, so text made only of
                    ' spaces is accepted.
                    If e.FormattedValue = "" Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewBookTitle", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewBookTitle", UiLocalizer.UiCulture))
                        e.Cancel = True
                    End If
                Case 1
                    If e.FormattedValue = "" Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewBookAuthor", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewBookAuthor", UiLocalizer.UiCulture))
                        e.Cancel = True
                    End If
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Same column, row tooltip as the book grid.
    ''' </summary>
    Private Sub OnDataGridViewMakingToolTipNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellToolTipTextNeededEventArgs) Handles DataGridViewMaking.CellToolTipTextNeeded
        e.ToolTipText = e.ColumnIndex.ToString + ", " + e.RowIndex.ToString
    End Sub
    ''' <summary>
    ''' Mirrors the book grid's CellEndEdit handler: it clears the error text and saves the current
    ''' row first. It then reacts to row 5 (creator), row 9 (indent style), row 13 and row 14
    ''' (export format).
    ''' </summary>
    Private Sub OnDataGridViewMakingCellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewMaking.CellEndEdit
        ' Holds the DIY text-indent value read from the config when row 9 is set to the custom
        ' style.
        Dim str1 As String
        DataGridViewMaking.Rows(e.RowIndex).ErrorText = String.Empty
        BookPages.SaveBookSettings(BookPages.CurrentRowIndex)
        With DataGridViewMaking
            Select Case e.RowIndex
                Case 5
                    tbCreator.Text = .Rows(e.RowIndex).Cells(0).Value.ToString()
                    BookPages.FillCoverLabels()
                Case 9
                    Dim odata As Object
                    ' The cell value is compared late-bound. The first two tests use IndentStyle
                    ' members, the last two the numbers 2 and 3 directly. Validation limits this
                    ' row to 0 through 3.
                    odata = .Rows(e.RowIndex).Cells(0).Value
                    If odata = BookPages.IndentStyle.Normal Then
                        BookPages._indentStyle = BookPages.IndentStyle.Normal
                    ElseIf odata = BookPages.IndentStyle.None Then
                        BookPages._indentStyle = BookPages.IndentStyle.None
                        ' For None and Space the indent combo is forced to "0" and disabled, so no
                        ' indent amount can be entered for those styles.
                        ComboBoxCssDiyTextIndentOld.Text = "0"
                        ComboBoxCssDiyTextIndentOld.Enabled = False
                    ElseIf odata = 2 Then
                        BookPages._indentStyle = BookPages.IndentStyle.Space
                        ComboBoxCssDiyTextIndentOld.Text = "0"
                        ComboBoxCssDiyTextIndentOld.Enabled = False
                    ElseIf odata = 3 Then
                        BookPages._indentStyle = BookPages.IndentStyle.Diy
                        ' Reads text-indent from the "diy" config section. A stored "0" is shown
                        ' as "2", while for example "4" stays "4". The combo is then enabled for
                        ' editing.
                        str1 = BookPages.ReadConfigValue("diy", "text-indent", Nothing)
                        ComboBoxCssDiyTextIndentOld.Text = IIf(str1 = "0", "2", str1)
                        ComboBoxCssDiyTextIndentOld.Enabled = True
                    End If

                Case 13
                    Dim n As Object
                    n = .Rows(e.RowIndex).Cells(0).Value
                    If n = BookPages.WritingDirection.Horizontal Then
                    ElseIf n = BookPages.WritingDirection.Vertical Then
                    End If
                Case 14
                    ' Val turns the cell text into a number: "2" gives 2, and text with no leading
                    ' digits gives 0. The export-format checks, status label and save path are
                    ' then refreshed from the new ExportFormat in that order.
                    BookPages.ExportFormat = Val(.Rows(e.RowIndex).Cells(0).Value)
                    RefreshExportFormatChecks()
                    BookPages.UpdateStatusLabel()
                    BookPages.UpdateSavePath()
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Checks the numeric rows of the making grid before commit. Each case first rejects
    ''' non-numeric text, then a number out of range. A rejection sets the row error text (prompt
    ''' plus the row's tooltip text, joined by CR LF), shows a message and sets e.Cancel to keep the
    ''' cell in edit mode. Rows with no case here, such as 5, are not checked.
    ''' </summary>
    Private Sub OnDataGridViewMakingCellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridViewMaking.CellValidating
        With DataGridViewMaking
            Select Case e.RowIndex
                Case 0
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingTocLevel", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText0", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingTocLevel", UiLocalizer.UiCulture))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 1 Or e.FormattedValue > 9) Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingTocLevelNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText0", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingTocLevelNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText0", UiLocalizer.UiCulture))
                        e.Cancel = True
                    End If
                Case 1
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingChapterLevel", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText1", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingChapterLevel", UiLocalizer.UiCulture))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso e.FormattedValue <> 2 Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingChapterLevelNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText1", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingChapterLevelNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText1", UiLocalizer.UiCulture))
                        e.Cancel = True
                    End If
                Case 8
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingInitialStyle", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText8", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingInitialStyle", UiLocalizer.UiCulture))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 0 Or e.FormattedValue > 2) Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingInitialStyleNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText8", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingInitialStyleNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText8", UiLocalizer.UiCulture))
                        e.Cancel = True
                    End If
                Case 9
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingIndentStyle", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText9", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingIndentStyle", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText9", UiLocalizer.UiCulture))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 0 Or e.FormattedValue > 3) Then
                        .Rows(e.RowIndex).ErrorText = UiLocalizer.Resources.GetString("PromptDataGridViewMakingIndentStyleNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText9", UiLocalizer.UiCulture)
                        MsgBox(UiLocalizer.Resources.GetString("PromptDataGridViewMakingIndentStyleNum", UiLocalizer.UiCulture) + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText9", UiLocalizer.UiCulture))
                        e.Cancel = True
                    End If
                Case 10
                    If IsNumeric(e.FormattedValue) = False Then
                        ' The range text ": 0 - 1" is appended literally after the localized
                        ' prompt, followed by the row's tooltip text.
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText10", UiLocalizer.UiCulture))
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1") + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText10", UiLocalizer.UiCulture))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 0 Or e.FormattedValue > 1) Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText10", UiLocalizer.UiCulture))
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText10", UiLocalizer.UiCulture)))
                        e.Cancel = True
                    End If
                ' Rows 11 and 12 share one 0 to 1 check, and their messages carry no tooltip text.
                Case 11, 12
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1")
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1"))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 0 Or e.FormattedValue > 1) Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1")
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1"))
                        e.Cancel = True
                    End If
                Case 13
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText13", UiLocalizer.UiCulture))
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText13", UiLocalizer.UiCulture)))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 0 Or e.FormattedValue > 1) Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText13", UiLocalizer.UiCulture))
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 1" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText13", UiLocalizer.UiCulture)))
                        e.Cancel = True
                    End If
                Case 14
                    If IsNumeric(e.FormattedValue) = False Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 2" + Chr(13) + Chr(10) + Chr(13) + Chr(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText14", UiLocalizer.UiCulture))
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 2" + Chr(13) + Chr(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText14", UiLocalizer.UiCulture)))
                        e.Cancel = True
                    ElseIf e.FormattedValue Is Nothing = False AndAlso (e.FormattedValue < 0 Or e.FormattedValue > 4) Then
                        .Rows(e.RowIndex).ErrorText = String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 4" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText14", UiLocalizer.UiCulture))
                        MsgBox(String.Format(UiLocalizer.Resources.GetString("PromptDataGridViewMaking", UiLocalizer.UiCulture) + ": 0 - 4" + ChrW(13) + ChrW(10) + UiLocalizer.Resources.GetString("DataGridViewMakingToolTipText14", UiLocalizer.UiCulture)))
                        e.Cancel = True
                    End If
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Acts only while LastCssRowIndex equals CurrentRowIndex. The advanced DIY tab, splitter and
    ''' radio button are enabled only when the combo text matches one of the DIY tokens and
    ''' Edition.CssMode is 2, 3 or 5. Every other case falls back to the simple tab with the
    ''' advanced controls disabled.
    ''' </summary>
    Private Sub RefreshCssSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxCssSelect.SelectedIndexChanged
        Dim str1, str2 As String
        If BookPages.LastCssRowIndex = BookPages.CurrentRowIndex Then
            str1 = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture)
            ' The token list is the localized DIY name followed by fixed DIY names,
            ' comma-separated. ContainsToken is given the combo text and this list.
            str2 = str1 + ",自定义,自訂,EpubSTAR-DIY"
            If FileEncodings.ContainsToken(ComboBoxCssSelect.Text, str2) Then
                ' For example, mode 3 selects the advanced tab and checks its radio button. Mode 1
                ' falls to Case Else and leaves only the simple tab usable.
                Select Case CInt(BookPages.Edition.CssMode)
                    Case 2, 3, 5
                        TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiyAdvance")
                        SplitContainerssCssDiyAdvance.Enabled = True
                        RadioButtonCssDiyAdvance.Enabled = True
                        RadioButtonCssDiyAdvance.Checked = True
                    Case Else
                        TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiySimple")
                        SplitContainerssCssDiyAdvance.Enabled = False
                        RadioButtonCssDiyAdvance.Enabled = False
                        RadioButtonCssDiySimple.Checked = True
                End Select
            Else
                TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiySimple")
                SplitContainerssCssDiyAdvance.Enabled = False
                RadioButtonCssDiyAdvance.Enabled = False
                RadioButtonCssDiySimple.Checked = True
            End If
            ' SelectedIndex is used directly as a StyleTable row index, so the combo items must
            ' follow the table's row order. A selection is required, because -1 is not a valid
            ' row. Setting the text raises TextChanged, which runs OnSaveCssFileName and copies
            ' the name into the current book row.
            TextBoxCssSelectFile.Text = BookPages.StyleTable.Rows(ComboBoxCssSelect.SelectedIndex)("cssfile")
            BookPages.LastCssRowIndex = BookPages.CurrentRowIndex
        End If
    End Sub
    Private Sub OnCssSelectNoOp(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Stores the file name in the cssfile column of the current book row on every text change. Any
    ''' exception from the assignment, such as a row index past the end of BookTable, is discarded,
    ''' so editing the box is not interrupted.
    ''' </summary>
    Private Sub OnSaveCssFileName(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCssSelectFile.TextChanged
        Try
            BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("cssfile") = TextBoxCssSelectFile.Text
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Clicking the box opens the file in Notepad. The path CssDirectory\name is wrapped in double
    ''' quotes, so a name like "my style.css" stays one argument. If Notepad cannot be started, the
    ''' exception message is shown.
    ''' </summary>
    Private Sub OnOpenCssFileInNotepad(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCssSelectFile.Click
        Try
            System.Diagnostics.Process.Start("notepad.exe", """" + BookPages.CssDirectory + "\" + TextBoxCssSelectFile.Text + """")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' The three buttons forward to form methods: Add refreshes the book info, Save refreshes the
    ''' save path, and Cover loads the cover image.
    ''' </summary>
    Private Sub OnCssDiyFirstButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAdd.Click
        RefreshBookInfo()
    End Sub
    Private Sub OnCssDiySecondButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSave.Click
        RefreshSavePath()
    End Sub
    Private Sub OnCssDiyThirdButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCover.Click
        LoadCoverImage()
    End Sub
End Class
End Namespace
