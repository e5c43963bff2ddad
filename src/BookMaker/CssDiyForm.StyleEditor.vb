' Connects the CSS customization form's controls to the shared BookPages state: the book table,
' the current row index, and the source, output and cover paths. One group of methods picks files
' through BookPages and mirrors the results into text boxes, the grid and the cover picture.
' Another group moves eleven CSS values between the current book row and the "old" combo boxes,
' and copies those boxes into the editing boxes. Selecting a selector in the list loads that
' selector's styles, and deselecting one applies them. Both stay keyed by
' BookPages.CurrentRowIndex, so that index must point at a valid row before these handlers run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Text
Imports System.Data
Imports EpubExport
Imports Localization

Namespace BookMaker
Partial Public Class CssDiyForm
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Asks BookPages for a source file and keeps the previous text when the chooser returns an
    ''' empty string. It then shows DefaultTitle in the text box, grid cell (0,0) and label. When
    ''' there is a title, it derives the save path and opens the source by its extension.
    ''' </summary>
    Private Sub RefreshBookInfo()

        Dim tmp As String = tbSource.Text
        Dim tmp2 As String = BookPages.ChooseSourceFile()
        tbSource.Text = IIf(tmp2 = "", tmp, tmp2)
        tbBookName.Text = BookPages.DefaultTitle
        DataGridViewBook.Item(0, 0).Value = BookPages.DefaultTitle
        LabelBookName.Text = BookPages.DefaultTitle


        Dim tmpType As String
        Dim tmpPathSave As String
        If Not BookPages.DefaultTitle = "" Then
            BookPages.OutputFolder = BookPages.GetDirectoryPath(tbSource.Text.Trim)
            tmpPathSave = ""
            ' Formats 0 to 2 give ".epub" and 3 to 4 give ".mobi". Any other value leaves the name
            ' empty, so the path ends in a backslash.
            Select Case BookPages.ExportFormat
                Case 0, 1, 2
                    tmpPathSave = BookPages.DefaultTitle & ".epub"
                Case 3, 4
                    tmpPathSave = BookPages.DefaultTitle & ".mobi"
            End Select
            ' For title "Book", format 3 and OutputFolder "C:\out", this yields
            ' "C:\out\Book.mobi". An empty OutputFolder falls back to the configured
            ' "Path"/"PathObject" value.
            tbPathSave.Text = IIf(BookPages.OutputFolder <> "", BookPages.OutputFolder, BookPages.ReadConfigValue("Path", "PathObject", Nothing)) & "\" & tmpPathSave

            BookPages.InitialDirectory = BookPages.GetDirectoryPath(Trim(tbSource.Text))
            tmpType = BookPages.GetExtension(tbSource.Text)
            OpenFileByExtension(tmpType)
        End If

    End Sub

    ''' <summary>
    ''' Writes the chosen source file and the current default title into the row at CurrentRowIndex.
    ''' An empty chooser result is stored as is.
    ''' </summary>
    Private Sub UpdateCurrentBookRow()

        Dim tmp As String
        Dim pRow As DataRow
        Dim pTable As DataTable = BookPages.BookTable
        pRow = pTable.Rows(BookPages.CurrentRowIndex)
        tmp = BookPages.ChooseSourceFile()
        pRow("Sourcefile") = tmp
        pRow("Title") = BookPages.DefaultTitle
        pTable = Nothing
    End Sub

    ''' <summary>
    ''' Uses the same keep-previous-on-empty rule as RefreshBookInfo, then lets BookPages recompute
    ''' its save paths.
    ''' </summary>
    Private Sub RefreshSavePath()

        Dim tmp As String = tbPathSave.Text
        Dim tmp2 As String = BookPages.ChooseOutputFile()
        tbPathSave.Text = IIf(tmp2 = "", tmp, tmp2)
        BookPages.UpdateSavePaths()


    End Sub

    ''' <summary>
    ''' Lets BookPages choose a cover, then shows it only if the file exists. Otherwise it shows a
    ''' localized prompt.
    ''' </summary>
    Private Sub LoadCoverImage()
        Dim i As Integer
        Dim tmpmsgfile As Boolean
        Dim myBitmap As Bitmap
        Dim oldImage As System.Drawing.Image
        BookPages.ChooseCoverFile()


        tmpmsgfile = FileIO.FileSystem.FileExists(BookPages.CoverImagePath)
        If tmpmsgfile Then
            PictureBoxCover.ImageLocation = BookPages.CoverImagePath
            PictureBoxCover.SizeMode = PictureBoxSizeMode.Zoom
            ' Copying into a second Bitmap lets the file-backed one be disposed at End Using, so
            ' GDI+ releases its lock on the image file.
            Using fileBitmap As New Bitmap(BookPages.CoverImagePath)
                myBitmap = New Bitmap(fileBitmap)
            End Using
            PictureBoxCover.ClientSize = New System.Drawing.Size(PictureBoxCover.Width, PictureBoxCover.Height) '设定显示控件的显示大小
            ' The previous image is disposed only after the new one is assigned, so the picture
            ' box never holds a disposed image.
            oldImage = PictureBoxCover.Image
            PictureBoxCover.Image = myBitmap
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ' InStrRev returns 0 when there is no backslash, and then CoverDirectory is left
            ' unchanged. For "C:\img\cover.jpg", i is 7 and the directory becomes "C:\img".
            i = InStrRev(BookPages.CoverImagePath, "\")
            If i Then BookPages.CoverDirectory = Mid(BookPages.CoverImagePath, 1, i - 1)
        Else
            MsgBox(UiLocalizer.Resources.GetString("PromptLoadCover", UiLocalizer.UiCulture), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Application.ProductName)
        End If

    End Sub

    Private Sub OnFirstButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCSSDowndoad.Click
        BookPages.UpdateCssFiles()
    End Sub

    Private Sub OnSecondButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCssAdd.Click
        BookPages.AddCssFiles()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so the tab switches only for the radio that
    ''' became checked.
    ''' </summary>
    Private Sub OnAdvanceRadioChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButtonCssDiyAdvance.CheckedChanged
        If Me.RadioButtonCssDiyAdvance.Checked Then
            TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiyAdvance")
        End If
    End Sub

    Private Sub OnSimpleRadioChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButtonCssDiySimple.CheckedChanged
        If Me.RadioButtonCssDiySimple.Checked Then
            TabControlCssDiySimpleAdvance.SelectTab("TabPageCssDiySimple")
        End If
    End Sub

    Private Sub SetSplitVertical(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButtonCssDiySplitVertical.CheckedChanged
        SplitContainerssCssDiyAdvance.Orientation = Orientation.Vertical
    End Sub

    Private Sub SetSplitHorizontal(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButtonCssDiySplitHorizon.CheckedChanged
        SplitContainerssCssDiyAdvance.Orientation = Orientation.Horizontal
    End Sub

    ''' <summary>
    ''' A number such as "12" enables the unit box. A keyword or an empty string disables it,
    ''' because IsNumeric is false for those.
    ''' </summary>
    Private Sub OnFontSizeTextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxCssDiyTextFontSize.TextChanged
        If IsNumeric(ComboBoxCssDiyTextFontSize.Text) Then
            ComboBoxCssDiyTextFontSizeUnit.Enabled = True
        Else
            ComboBoxCssDiyTextFontSizeUnit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the same rule as the font-size box, applied to each border side's width and unit.
    ''' </summary>
    Private Sub OnBorderTopWidthTextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxCssDiyBorderTopWidth.TextChanged
        ComboBoxCssDiyBorderTopWidthUnit.Enabled = IsNumeric(ComboBoxCssDiyBorderTopWidth.Text)
    End Sub

    Private Sub OnBorderRightWidthTextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxCssDiyBorderRightWidth.TextChanged
        ComboBoxCssDiyBorderRightWidthUnit.Enabled = IsNumeric(ComboBoxCssDiyBorderRightWidth.Text)
    End Sub

    Private Sub OnBorderBottomWidthTextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxCssDiyBorderBottomWidth.TextChanged
        ComboBoxCssDiyBorderBottomWidthUnit.Enabled = IsNumeric(ComboBoxCssDiyBorderBottomWidth.Text)
    End Sub

    Private Sub OnBorderLeftWidthTextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboBoxCssDiyBorderLeftWidth.TextChanged
        ComboBoxCssDiyBorderLeftWidthUnit.Enabled = IsNumeric(ComboBoxCssDiyBorderLeftWidth.Text)
    End Sub

    Private Sub OnSelectorItemChecked(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewCssDiySelector.ItemChecked

    End Sub

    ''' <summary>
    ''' A selection move raises this once for the item losing selection and once for the item
    ''' gaining it. The first event stores the outgoing selector's styles, and the second loads the
    ''' incoming one's.
    ''' </summary>
    Private Sub OnSelectorItemSelectionChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListViewCssDiySelector.ItemSelectionChanged
        '记忆上次设置并启用本次选定的选择器
        If eventArgs.IsSelected Then
            LoadSelectorStyles(BookPages.CurrentRowIndex, eventArgs.Item.Text)
        Else
            ApplySelectorStyles(BookPages.CurrentRowIndex, eventArgs.Item.Text)
        End If
    End Sub

    ''' <summary>
    ''' Under On Error Resume Next, a failing apply, such as when there is no focused item, is
    ''' skipped, and the row is still reloaded into the boxes.
    ''' </summary>
    Private Sub SaveSelectorAndReload(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCssDiySave.Click
        On Error Resume Next '禁用错误的实用写法
        ApplySelectorStyles(BookPages.CurrentRowIndex, ListViewCssDiySelector.FocusedItem.Text)
        LoadCssValuesToOldBoxes()
    End Sub

    ''' <summary>
    ''' The row is saved from the old boxes first, then the editing boxes are made to mirror those
    ''' same boxes.
    ''' </summary>
    Private Sub OnApplySimpleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ButtonCssDiySaveSimple.Click
        SaveCssValuesToRow()
        CopyOldValuesToNewBoxes()
    End Sub

    ''' <summary>
    ''' Reads eleven CSS columns of the current row into the old boxes, matching column for column
    ''' what SaveCssValuesToRow writes. Option Strict Off lets each Object cell be assigned to Text
    ''' directly.
    ''' </summary>
    Private Sub LoadCssValuesToOldBoxes()
        Dim pRow As DataRow
        pRow = BookPages.BookTable.Rows(BookPages.CurrentRowIndex)
        ComboBoxCssDiyPageUp.Text = pRow("bodyMargin-top")
        ComboBoxCssDiyPageRight.Text = pRow("bodyMargin-right")
        ComboBoxCssDiyPageBottom.Text = pRow("bodyMargin-bottom")
        ComboBoxCssDiyPageLeft.Text = pRow("bodyMargin-left")
        ComboBoxCssDiyLineHeightOld.Text = pRow("bodyline-height")
        ComboBoxCssDiyPMarginTop.Text = pRow("pMargin-top")
        ComboBoxCssDiyPMarginBottom.Text = pRow("pMargin-bottom")

        ComboBoxCssDiyTextFontSizeOld.Text = pRow("bodyfont-size")
        ComboBoxCssDiyTextFontColor.Text = pRow("bodycolor")
        ComboBoxCssDiyTextIndentOld.Text = pRow("ptext-indent")
        ComboBoxCssDiyTextAlignOld.Text = pRow("bodytext-align")
        pRow = Nothing

    End Sub

    ''' <summary>
    ''' Copies nine values; the paragraph top and bottom margins have no editing counterpart here.
    ''' Setting the font-size text raises its TextChanged handler, which re-enables or disables the
    ''' unit box.
    ''' </summary>
    Private Sub CopyOldValuesToNewBoxes()

        ComboBoxCssDiyMarginTop.Text = ComboBoxCssDiyPageUp.Text
        ComboBoxCssDiyMarginRight.Text = ComboBoxCssDiyPageRight.Text
        ComboBoxCssDiyMarginBottom.Text = ComboBoxCssDiyPageBottom.Text
        ComboBoxCssDiyMarginLeft.Text = ComboBoxCssDiyPageLeft.Text
        ComboBoxCssDiyLineHeight.Text = ComboBoxCssDiyLineHeightOld.Text

        ComboBoxCssDiyTextFontSize.Text = ComboBoxCssDiyTextFontSizeOld.Text
        ComboBoxCssDiyColor.Text = ComboBoxCssDiyTextFontColor.Text
        ComboBoxCssDiyTextIndent.Text = ComboBoxCssDiyTextIndentOld.Text
        ComboBoxCssDiyTextAlign.Text = ComboBoxCssDiyTextAlignOld.Text
    End Sub

    ''' <summary>
    ''' Writes the same eleven columns back to the row at CurrentRowIndex, so a load followed by a
    ''' save leaves the row unchanged.
    ''' </summary>
    Private Sub SaveCssValuesToRow()

        Dim pRow As DataRow

        pRow = BookPages.BookTable.Rows(BookPages.CurrentRowIndex)
        pRow("bodyMargin-top") = ComboBoxCssDiyPageUp.Text
        pRow("bodyMargin-right") = ComboBoxCssDiyPageRight.Text
        pRow("bodyMargin-bottom") = ComboBoxCssDiyPageBottom.Text
        pRow("bodyMargin-left") = ComboBoxCssDiyPageLeft.Text
        pRow("bodyline-height") = ComboBoxCssDiyLineHeightOld.Text

        pRow("pMargin-top") = ComboBoxCssDiyPMarginTop.Text
        pRow("pMargin-bottom") = ComboBoxCssDiyPMarginBottom.Text

        pRow("bodyfont-size") = ComboBoxCssDiyTextFontSizeOld.Text
        pRow("bodycolor") = ComboBoxCssDiyTextFontColor.Text
        pRow("ptext-indent") = ComboBoxCssDiyTextIndentOld.Text
        pRow("bodytext-align") = ComboBoxCssDiyTextAlignOld.Text
        pRow = Nothing
    End Sub

End Class

End Namespace
