' Handles the cover-design pad and the menus of the CssDiyForm partial class. The cover size
' boxes, the logo text box, the colour picker and the label font editors write each change into
' the row of BookPages.BookTable at BookPages.CurrentRowIndex, so that row must exist for a change
' to be kept. Every cover label shares one drag routine: its MouseDown stores the grab point in
' _cutDepth and _showDepth, and its MouseMove reads them back to move the label. While the cursor
' is over a label, that label shows a raised frame. Menu handlers set the source kind, export
' format, view flags and UI language through BookPages and UiLocalizer, then refresh the menu
' checks, status bar and selector grid columns that depend on them. SaveCssSetting appends a name
' to a backtick-separated list in the Css section of the config.
Imports System.Globalization
Imports System.Resources
Imports System.Threading
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.IO.Compression
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Management
Imports EpubExport
Imports Localization

Namespace BookMaker
Partial Public Class CssDiyForm
    Inherits Form

    ''' <summary>
    ''' Appends name to a backtick-separated list in the Css config section. The list is keyed by a
    ''' stem chosen from type (0 to 6), with a suffix taken from the edition mode. No check is made
    ''' for duplicates, so the same name can be appended more than once.
    ''' </summary>
    Private Sub SaveCssSetting(ByVal type As Integer, ByVal name As String)
        Dim secName As String = "Css"
        Dim ikStyles As String
        Dim keyName, keyValue As String

        Select Case type
            Case 0 : ikStyles = "SelectorName"
            Case 1 : ikStyles = "Pre"
            Case 2 : ikStyles = "Di"
            Case 3 : ikStyles = "Ji"
            Case 4 : ikStyles = "zhang"
            Case 5 : ikStyles = "DIY"
            Case 6 : ikStyles = "WordStyle"
            Case Else : ikStyles = Nothing
        End Select

        ' Modes 0 and 1 keep one list per UI culture, and modes 2, 3 and 5 share a single "Multi"
        ' list. For example, type 1 in mode 0 under culture "en" gives the key "Pre_en". For any
        ' other mode keyName stays Nothing.
        Select Case BookPages.Edition.Mode
            Case 0, 1 : keyName = ikStyles & "_" & UiLocalizer.UiCulture.ToString()
            Case 2, 3, 5 : keyName = ikStyles & "_" & "Multi"
        End Select

        keyValue = BookPages.ReadConfigValue(secName, keyName, Nothing)
        ' In VB, Nothing = "" is True, so a missing key and an empty value both take this branch.
        If keyValue = "" Then
            ' Falls back to the bare stem key and writes the result back to that stem, not to the
            ' suffixed key. For example, with "Pre" holding "a`b" and name "c", "Pre" becomes
            ' "a`b`c". If "Pre" is empty too, the stored value starts with the separator, as in
            ' "`c".
            keyValue = BookPages.ReadConfigValue(secName, ikStyles, Nothing)
            keyValue = keyValue & "`" & name
            BookPages.WriteConfigValue(secName, ikStyles, keyValue)
        Else
            keyValue = keyValue & "`" & name
            BookPages.WriteConfigValue(secName, keyName, keyValue)
        End If
    End Sub

    ''' <summary>
    ''' Val reads the leading number of the box text, so "800px" gives 800. The Double it returns is
    ''' rounded when it is stored in the Integer.
    ''' </summary>
    Private Sub CoverWidthChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DomainUpDownCoverWidth.SelectedItemChanged
        Try
            ' Widths outside 240 to 1600 are ignored with no change. The height box is not
            ' range-checked here.
            If Val(DomainUpDownCoverWidth.Text) < 240 OrElse Val(DomainUpDownCoverWidth.Text) > 1600 Then Exit Sub
            Dim iWidth As Integer = Val(DomainUpDownCoverWidth.Text)
            Dim iheight As Integer = Val(DomainUpDownCoverHeight.Text)
            ' The pad is resized before the labels are refilled and the preview is reloaded, and
            ' the row is written last. Because every exception is swallowed, a failure in any
            ' earlier step leaves CoverWidth in the row unchanged.
            BookPages.FitCoverPadToPanel(iWidth, iheight)
            BookPages.FillCoverLabels()
            BookPages.LoadCoverPreview()
            BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("CoverWidth") = iWidth
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CoverHeightChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DomainUpDownCoverHeight.SelectedItemChanged
        Try
            ' Heights outside 320 to 2560 are ignored. The width is passed on as read, without the
            ' 240 to 1600 check that the width handler applies.
            If Val(DomainUpDownCoverHeight.Text) < 320 OrElse Val(DomainUpDownCoverHeight.Text) > 2560 Then Exit Sub
            Dim iWidth As Integer = Val(DomainUpDownCoverWidth.Text)
            Dim iheight As Integer = Val(DomainUpDownCoverHeight.Text)
            BookPages.FitCoverPadToPanel(iWidth, iheight)
            BookPages.FillCoverLabels()
            BookPages.LoadCoverPreview()
            BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("CoverHeight") = iheight
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CoverLogoTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCoverLogoText.TextChanged
        ' In EasyMode the box is forced to a fixed text and the row is never written, so anything
        ' typed there is not kept.
        If BookPages.Edition.Mode = BookPages.CssItem.EasyMode Then
            TextBoxCoverLogoText.Text = "EpubSTAR"
            LabelCoverLogo.Text = TextBoxCoverLogoText.Text
        Else
            LabelCoverLogo.Text = TextBoxCoverLogoText.Text
            BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("CoverLogoText") = TextBoxCoverLogoText.Text
        End If
    End Sub

    Private Sub CoverColorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelCoverPad.Click
        Dim CoverColorDialog As ColorDialog = New ColorDialog
        With CoverColorDialog
            .AllowFullOpen = True
            ' Preset swatches for the dialog's custom colour area. The dialog opens on the pad's
            ' current colour.
            .CustomColors = New Integer() {6916092, 15195440, 16107657, 1836924, 3758726, 12566463, 7526079, 7405793, 6945974, 241502, 2296476, 5130294, 3102017, 7324121, 14993507, 11730944}
            .ShowHelp = False
            .Color = PanelCoverPad.BackColor
            If .ShowDialog = DialogResult.OK Then
                PanelCoverPad.BackColor = .Color
                ' Stores the colour as the hex of its signed ARGB value. Opaque red (ToArgb =
                ' -65536) is stored as "FFFF0000". If the dialog is cancelled, both the pad and
                ' the row are left unchanged.
                BookPages.BookTable.Rows(BookPages.CurrentRowIndex)("CoverColor") = Hex(.Color.ToArgb)
            End If
        End With
    End Sub

    Private Sub CoverLogoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverLogo.Click
        ' Each label click hands its label and a config key to EditLabelFont. The key strings are
        ' used exactly as written, including "CoverBackgroud".
        BookPages.EditLabelFont(LabelCoverLogo, "CoverLogo")
    End Sub

    Private Sub CoverBackgroundClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverBackgroud.Click
        BookPages.EditLabelFont(LabelCoverBackgroud, "CoverBackgroud")
    End Sub

    Private Sub CoverBookNameClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverBookname.Click
        BookPages.EditLabelFont(LabelCoverBookname, "CoverBookName")
    End Sub

    Private Sub CoverAuthorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverAuthor.Click
        BookPages.EditLabelFont(LabelCoverAuthor, "CoverAuthor")
    End Sub

    Private Sub CoverTranslatorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverTranslator.Click
        BookPages.EditLabelFont(LabelCoverTranslator, "CoverTranslator")
    End Sub

    ''' <summary>
    ''' A click on LabelPublisher also edits the font of LabelCoverPublisher, not of the label that
    ''' was clicked.
    ''' </summary>
    Private Sub CoverPublisherClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverPublisher.Click, LabelPublisher.Click
        BookPages.EditLabelFont(LabelCoverPublisher, "CoverPublisher")
    End Sub

    Private Sub CoverPubdateClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverPubdate.Click
        BookPages.EditLabelFont(LabelCoverPubdate, "CoverPubdate")
    End Sub

    Private Sub CoverContributorClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverContributor.Click
        BookPages.EditLabelFont(LabelCoverContributor, "CoverContributor")
    End Sub

    Private Sub CoverMakerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCoverMaker.Click
        BookPages.EditLabelFont(LabelCoverMaker, "CoverMaker")
    End Sub

    ''' <summary>
    ''' Shared MouseMove body for every cover label. Dragging is off in EasyMode and ExpertLite.
    ''' sender is late-bound, so it must be a control that has a Location.
    ''' </summary>
    Public Sub MoveCoverLabelOnDrag(ByVal sender As Object, ByVal e As MouseEventArgs)
        If BookPages.Edition.Mode = BookPages.CssItem.EasyMode Or BookPages.Edition.Mode = BookPages.CssItem.ExpertLite Then Exit Sub
        ' Passes the event on to the form's own mouse-down processing. Its coordinates are
        ' relative to the label, not to the form.
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            Me.Capture = False
            Dim p As New Point
            ' Adds the cursor's movement since MouseDown to the label's position, so the grab
            ' point stays under the cursor. For example, a label at (50,40) grabbed at (10,5),
            ' with the cursor now at (13,9) within the label, moves to (53,44).
            p.X = sender.Location.X + (e.X - _cutDepth)
            p.Y = sender.Location.Y + (e.Y - _showDepth)
            sender.Location = p
        End If
    End Sub

    Private Sub CoverLogoEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverLogo.MouseEnter
        LabelCoverLogo.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverLogoMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverLogo.MouseDown
        MyBase.OnMouseDown(e)
        ' Records the grab point inside the label in the two fields shared by all labels. The last
        ' label to receive MouseDown is the one whose offset the drag uses.
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverLogoMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverLogo.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverLogoLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverLogo.MouseLeave
        ' A label's Bounds are in PanelCoverPad coordinates, so the screen cursor position is
        ' converted to the pad's client space before the test.
        If Not LabelCoverLogo.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverLogo.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CoverBackgroundEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverBackgroud.MouseEnter
        LabelCoverBackgroud.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverBackgroundMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverBackgroud.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverBackgroundMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverBackgroud.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverBackgroundLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverBackgroud.MouseLeave
        ' Mono makes a label's window again when its BorderStyle changes, and reports a leave while
        ' the mouse is still on it; that leave is passed over, or the frame flickers without end.
        If Not LabelCoverBackgroud.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverBackgroud.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' Keeps the pad's background under the other cover labels. Mono restacks only labels that
    ''' show (one with empty text does not), and puts a label whose window is made again (as a
    ''' BorderStyle change does) on top; so the labels are raised again, last first, which keeps
    ''' their order. Runs when the labels are filled and after the background's window is made.
    ''' </summary>
    Public Sub KeepCoverBackgroundBehind()
        ' The reversed list is copied to an array first because BringToFront reorders
        ' PanelCoverPad.Controls while the loop runs. For example, with the order [A, Bg, C]
        ' (index 0 in front), C is raised to give [C, A, Bg], Bg is skipped, and A is raised to
        ' give [A, C, Bg].
        For Each c As Control In PanelCoverPad.Controls.Cast(Of Control)().Reverse().ToArray()
            If c IsNot LabelCoverBackgroud Then c.BringToFront()
        Next
    End Sub

    Private Sub CoverBackgroundCreated() Handles LabelCoverBackgroud.HandleCreated
        ' BeginInvoke posts the restack so that it runs after the current handle creation has
        ' finished, instead of in the middle of it.
        BeginInvoke(New MethodInvoker(AddressOf KeepCoverBackgroundBehind))
    End Sub

    Private Sub CoverBookNameEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverBookname.MouseEnter
        LabelCoverBookname.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverBookNameMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverBookname.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverBookNameMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverBookname.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverBookNameLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverBookname.MouseLeave
        ' Same pad-coordinate test as the other labels. The frame is cleared only when the cursor
        ' has really left the title label.
        If Not LabelCoverBookname.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverBookname.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CoverAuthorEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverAuthor.MouseEnter
        LabelCoverAuthor.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverAuthorMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverAuthor.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverAuthorMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverAuthor.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverAuthorLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverAuthor.MouseLeave
        If Not LabelCoverAuthor.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverAuthor.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CoverTranslatorEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverTranslator.MouseEnter
        LabelCoverTranslator.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverTranslatorMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverTranslator.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverTranslatorMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverTranslator.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverTranslatorLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverTranslator.MouseLeave
        If Not LabelCoverTranslator.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverTranslator.BorderStyle = BorderStyle.None
    End Sub

    ''' <summary>
    ''' LabelPublisher shares these handlers, but the frame is always set on LabelCoverPublisher.
    ''' </summary>
    Private Sub CoverPublisherEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverPublisher.MouseEnter, LabelPublisher.MouseEnter
        LabelCoverPublisher.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverPublisherMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverPublisher.MouseDown, LabelPublisher.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    ''' <summary>
    ''' MoveCoverLabelOnDrag moves the sender, so dragging LabelPublisher moves that label itself
    ''' while the frame stays on LabelCoverPublisher.
    ''' </summary>
    Private Sub CoverPublisherMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverPublisher.MouseMove, LabelPublisher.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverPublisherLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverPublisher.MouseLeave, LabelPublisher.MouseLeave
        If Not LabelCoverPublisher.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverPublisher.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CoverPubdateEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverPubdate.MouseEnter
        LabelCoverPubdate.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverPubdateMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverPubdate.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverPubdateMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverPubdate.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverPubdateLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverPubdate.MouseLeave
        If Not LabelCoverPubdate.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverPubdate.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CoverContributorEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverContributor.MouseEnter
        LabelCoverContributor.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverContributorMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverContributor.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverContributorMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverContributor.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverContributorLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverContributor.MouseLeave
        If Not LabelCoverContributor.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverContributor.BorderStyle = BorderStyle.None
    End Sub

    Private Sub CoverMakerEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverMaker.MouseEnter
        LabelCoverMaker.BorderStyle = BorderStyle.Fixed3D
    End Sub

    Private Sub CoverMakerMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverMaker.MouseDown
        MyBase.OnMouseDown(e)
        _cutDepth = e.X
        _showDepth = e.Y
    End Sub

    Private Sub CoverMakerMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelCoverMaker.MouseMove
        MoveCoverLabelOnDrag(sender, e)
    End Sub

    Private Sub CoverMakerLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelCoverMaker.MouseLeave
        If Not LabelCoverMaker.Bounds.Contains(PanelCoverPad.PointToClient(MousePosition)) Then LabelCoverMaker.BorderStyle = BorderStyle.None
    End Sub

    Private Sub BookTabSelecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlBook.Selected

    End Sub

    Private Sub EmptyHandlerOne(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFileNewProjext.Click

    End Sub

#Region "菜单栏"
    '菜单栏 

    Private Sub EmptyHandlerTwo(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFileOpenProjext.Click

    End Sub

    Private Sub OpenInWordClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFileCreateWord.Click
        ' Word's /t switch opens a new document based on the template whose path follows it
        ' directly.
        Process.Start("winword.exe", " /t" & BookPages.WordTemplatePath)
    End Sub

    Private Sub CloseButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFileExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the source kind from an extension, then refreshes everything that depends on it.
    ''' Because the extension is lower-cased first, "Texts" matches "texts". An unknown extension
    ''' keeps the current kind but still refreshes. A Nothing argument fails on ToLower.
    ''' </summary>
    Public Sub OpenFileByExtension(ByVal s As String)
        Select Case s.ToLower
            ' Both Word extensions warn if Word is already running, but only "docx" also sets the
            ' status label text.
            Case "doc"
                BookPages.WarnIfWordRunning()
                BookPages.CurrentSourceKind = BookPages.ExportMode.WordToEpub
            Case "docx"
                BookPages.WarnIfWordRunning()
                BookPages.CurrentSourceKind = BookPages.ExportMode.WordToEpub
                ToolStripStatusLabelEpubMod.Text = "Word to Epub"

            Case "chm"
                BookPages.CurrentSourceKind = BookPages.ExportMode.ChmToEpub
            Case "txt"
                BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub
            Case "texts"
                BookPages.CurrentSourceKind = BookPages.ExportMode.TxtsToEpub
            Case "markdown", "md", "markdn", "mdown"
                BookPages.CurrentSourceKind = BookPages.ExportMode.MarkdownToEpub
            Case "html"
                BookPages.CurrentSourceKind = BookPages.ExportMode.HtmlToEpub
        End Select

        ' Runs after the source kind is set: menu checks first, then the status label, the status
        ' bar size and the grid columns.
        RefreshOutputFormatChecks()
        BookPages.UpdateStatusLabel()
        ResizeStatusBar()
        RefreshColumnVisibility()

    End Sub

    Private Sub RefreshColumnVisibility()
        Dim d As DataGridView = DataGridViewSelectorTag
        ' Columns 1 to 5 of the selector grid show only for TxtToEpub. IIf returns an Object that
        ' is converted back to Boolean.
        d.Columns(1).Visible = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub, True, False)
        d.Columns(2).Visible = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub, True, False)
        d.Columns(3).Visible = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub, True, False)
        d.Columns(4).Visible = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub, True, False)
        d.Columns(5).Visible = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub, True, False)
        ' Column 6 shows for WordToEpub and for WordHtmlToEpub. The grid needs at least seven
        ' columns, or this indexing throws.
        d.Columns(6).Visible = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.WordToEpub Or BookPages.CurrentSourceKind = BookPages.ExportMode.WordHtmlToEpub, True, False)
        ' Column 6 takes the grid width minus column 0. For example, a 400-wide grid with a
        ' 100-wide column 0 gives column 6 a width of 300. Borders, the scroll bar and the hidden
        ' columns are not subtracted.
        d.Columns(6).Width = d.Width - d.Columns(0).Width
        d = Nothing
    End Sub

    Private Sub RefreshOutputFormatChecks()
        ' At most one of these items ends up checked. WordHtmlToEpub has no item, so under that
        ' kind none is checked.
        ToolStripMenuItemEpubModWord.Checked = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.WordToEpub, True, False)
        ToolStripMenuItemEpubModChm.Checked = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.ChmToEpub, True, False)
        ToolStripMenuItemEpubModTxt.Checked = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtToEpub, True, False)
        ToolStripMenuItemEpubModTxts.Checked = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.TxtsToEpub, True, False)
        ToolStripMenuItemEpubModMarkdown.Checked = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.MarkdownToEpub, True, False)
        ToolStripMenuItemEpubModHtml.Checked = IIf(BookPages.CurrentSourceKind = BookPages.ExportMode.HtmlToEpub, True, False)
    End Sub

    Public Sub RefreshExportFormatChecks()
        ' Sets exactly one export item from BookPages.ExportFormat when it holds one of these five
        ' values. The Select*ExportClick handlers below only call SetExportFormat and do not call
        ' this method themselves.
        ToolStripMenuItemExportFormatEpub2.Checked = IIf(BookPages.ExportFormat = BookPages.ExportFormat2.Epub2, True, False)
        ToolStripMenuItemExportFormatEpub3.Checked = IIf(BookPages.ExportFormat = BookPages.ExportFormat2.Epub3, True, False)
        ToolStripMenuItemExportFormatEpub32.Checked = IIf(BookPages.ExportFormat = BookPages.ExportFormat2.Epub32, True, False)
        ToolStripMenuItemExportFormatMobi6.Checked = IIf(BookPages.ExportFormat = BookPages.ExportFormat2.Mobi6, True, False)
        ToolStripMenuItemExportFormatMobi8.Checked = IIf(BookPages.ExportFormat = BookPages.ExportFormat2.Mobi8, True, False)
    End Sub

    Private Sub SelectDocFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEpubModWord.Click
        ' Passes "doc", not "docx", so the status label text is left as it was.
        OpenFileByExtension("doc")
    End Sub

    Private Sub SelectChmFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEpubModChm.Click
        OpenFileByExtension("chm")
    End Sub

    Private Sub SelectTxtFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEpubModTxt.Click
        OpenFileByExtension("txt")
    End Sub

    Private Sub SelectTextsFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEpubModTxts.Click
        OpenFileByExtension("Texts")
    End Sub

    Private Sub SelectMarkdownFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEpubModMarkdown.Click
        OpenFileByExtension("markdown")
    End Sub

    Private Sub SelectHtmlFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemEpubModHtml.Click
        OpenFileByExtension("html")
    End Sub

    Private Sub SelectEpub2ExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExportFormatEpub2.Click
        BookPages.SetExportFormat("epub2")
    End Sub

    Private Sub SelectEpub3ExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExportFormatEpub3.Click
        BookPages.SetExportFormat("epub3")
    End Sub

    Private Sub SelectEpub32ExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExportFormatEpub32.Click
        BookPages.SetExportFormat("epub32")
    End Sub

    Private Sub SelectMobi6ExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExportFormatMobi6.Click
        BookPages.SetExportFormat("mobi6")
    End Sub

    Private Sub SelectMobi8ExportClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemExportFormatMobi8.Click
        BookPages.SetExportFormat("mobi8")
    End Sub

    Private Sub CreateSplitButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButtonCreate.ButtonClick
        HandleCreateOrCancel(ToolStripSplitButtonCreate.Text)
    End Sub

    Private Sub EmptyCreateHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemNewBook.Click

    End Sub

    Private Sub CreateMenuItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCreate.Click
        HandleCreateOrCancel(ToolStripMenuItemCreate.Text)
    End Sub

    Private Sub SelectBookTabZeroClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemBookInfo.Click
        ' Selects the tab and forces the options panel on, then applies the layout so the tab is
        ' visible. Unlike ToggleTabsClick, these handlers never hide the panel.
        TabControlBook.SelectedIndex = 0
        BookPages.ToolStripModeOptions = True
        ApplyBookOptionsLayout()
    End Sub

    Private Sub SelectBookTabOneClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemMakingInfo.Click
        TabControlBook.SelectedIndex = 1
        BookPages.ToolStripModeOptions = True
        ApplyBookOptionsLayout()
    End Sub

    Private Sub SelectBookTabTwoClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSelectorTag.Click
        TabControlBook.SelectedIndex = 2
        BookPages.ToolStripModeOptions = True
        ApplyBookOptionsLayout()
    End Sub

    Private Sub SelectBookTabThreeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemStyles.Click
        TabControlBook.SelectedIndex = 3
        BookPages.ToolStripModeOptions = True
        ApplyBookOptionsLayout()
    End Sub

    Private Sub SelectBookTabFourClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemCoverDIY.Click
        TabControlBook.SelectedIndex = 4
        BookPages.ToolStripModeOptions = True
        ApplyBookOptionsLayout()
    End Sub

    Private Sub ShowPreferencesClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItemWallpaper.Click
        ToggleWallpaper()
    End Sub

    Private Sub ShowHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemSaveINI.Click
        PromptSaveIni()
    End Sub

    Private Sub RestoreDefaultsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDefault.Click
        Dim Promptrestoredefault As String = UiLocalizer.Resources.GetString("PromptRestoreDefault", UiLocalizer.UiCulture)
        Dim message As String = Promptrestoredefault
        Dim errorbox_style As MsgBoxStyle
        Dim errorbox_title As String = BookPages.GeneratorName
        ' The dialog is Yes/No with No as the default button, so pressing Enter declines.
        errorbox_style = MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2
        Dim Ret As MsgBoxResult = MsgBox(message, errorbox_style, errorbox_title)

        If Ret = MsgBoxResult.Yes Then
            If FileIO.FileSystem.FileExists(BookPages.DefaultConfigPath) Then
                ' Overwrites the current config file with the default copy.
                FileIO.FileSystem.CopyFile(BookPages.DefaultConfigPath, BookPages.ConfigFilePath, True)
            Else
                Dim Promptini As String = UiLocalizer.Resources.GetString("PromptINI", UiLocalizer.UiCulture)
                MsgBox(BookPages.DefaultConfigPath & vbCrLf & Promptini, MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
                ' With no default config to restore, the process exits at once after the message,
                ' without closing the form normally.
                Environment.Exit(0)
            End If
            ' Runs only after a successful copy, because the other branch has already exited.
            PromptSaveDefaultIni()
        End If
    End Sub

    '设置->简易模式
    Private Sub ToggleSidebarClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemViewNewbie.Click
        ' The Newbie and Expert items set the same flag, each to its own view.
        BookPages.ViewModNewbie = True
        SwitchViewMode()
    End Sub

    Private Sub ToggleSidebarMenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemViewExpert.Click
        BookPages.ViewModNewbie = False
        SwitchViewMode()
    End Sub

    Private Sub ToggleRulerClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemViewBookList.Click
        ' Each click flips the book-list flag and reapplies the layout.
        BookPages.ToolStripModeList = Not BookPages.ToolStripModeList
        ApplyBookListLayout()
    End Sub

    Private Sub ToggleTabsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemViewBookOptions.Click
        BookPages.ToolStripModeOptions = Not BookPages.ToolStripModeOptions
        ApplyBookOptionsLayout()
    End Sub

    Public Sub SetLanguage(ByVal Language As String)
        ' The thread culture is set first and UiLocalizer.UiCulture is copied from it. The
        ' CultureInfo constructor throws for a name it does not know.
        Thread.CurrentThread.CurrentUICulture = New CultureInfo(Language)
        UiLocalizer.UiCulture = Thread.CurrentThread.CurrentUICulture
        ' The resource manager is rebuilt on each call. Lookups fall back from a specific culture
        ' to its parent and then to the neutral resources.
        UiLocalizer.Resources = New ResourceManager("EpubSTAR.resources", Assembly.GetExecutingAssembly())

        ' Names are compared exactly, so an OS culture such as "en-US" leaves every language item
        ' unchecked.
        ToolStripMenuItemLanguageEn.Checked = IIf(Language = "en", True, False)
        ToolStripMenuItemLanguageZhCN.Checked = IIf(Language = "zh-CN", True, False)
        ToolStripMenuItemLanguageZhSG.Checked = IIf(Language = "zh-SG", True, False)
        ToolStripMenuItemLanguageZhTW.Checked = IIf(Language = "zh-TW", True, False)
        ToolStripMenuItemLanguageZhHK.Checked = IIf(Language = "zh-HK", True, False)
        ToolStripMenuItemLanguageZhMO.Checked = IIf(Language = "zh-MO", True, False)
        ToolStripMenuItemLanguageDe.Checked = IIf(Language = "de", True, False)
        ToolStripMenuItemLanguageEs.Checked = IIf(Language = "es", True, False)

        ' The localized texts are applied first, and the grid column visibility is then recomputed
        ' for the current source kind.
        UiLocalizer.ApplyLocalizedUi(UiLocalizer.Initialized)
        RefreshColumnVisibility()
    End Sub
    Private Sub ApplyCurrentLanguageClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageOS.Click
        ' Uses the OS culture's name, for example "zh-CN" or "fr-FR", and passes it on as it is.
        SetLanguage(UiLocalizer.CurrentCulture.ToString)
    End Sub

    Private Sub SelectEnglishLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageEn.Click
        SetLanguage("en")
    End Sub

    Private Sub SelectChineseSimplifiedLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageZhCN.Click
        SetLanguage("zh-CN")
    End Sub

    Private Sub SelectChineseSingaporeLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageZhSG.Click
        SetLanguage("zh-SG")
    End Sub

    Private Sub SelectChineseTraditionalLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageZhTW.Click
        SetLanguage("zh-TW")
    End Sub

    Private Sub SelectChineseHongKongLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageZhHK.Click
        SetLanguage("zh-HK")
    End Sub

    Private Sub SelectChineseMacauLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageZhMO.Click
        SetLanguage("zh-MO")
    End Sub

    Private Sub SelectGermanLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageDe.Click
        SetLanguage("de")
    End Sub

    Private Sub SelectSpanishLanguage(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemLanguageEs.Click
        SetLanguage("es")
    End Sub

    Private Sub RefreshBookClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelp.Click
        BookPages.OpenGuide()
    End Sub

    Private Sub SaveBookClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelpReadme.Click
        BookPages.OpenReadme()
    End Sub

    Private Sub ShowFirstDialogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemRegistry.Click
        My.Forms.RegistrationForm.ShowDialog()
    End Sub

    Private Sub ShowPreviewClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemDonate.Click
        BookPages.OpenDonatePage()
    End Sub

    Private Sub ShowStatusClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelpVerDescription.Click
        BookPages.OpenEditionList()
    End Sub

    Private Sub ShowLogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemHelpHomePage.Click
        BookPages.OpenHomePage()
    End Sub

    Private Sub ShowSecondDialogClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemAbout.Click
        My.Forms.AboutBox.ShowDialog()
    End Sub

#End Region

    Private Sub OpenRecentFileClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripAD.Click
        ' Any error, including an _selectedIndex of 0 or one past the end of _sourceFiles, is
        ' ignored silently. _selectedIndex is 1-based, so a value of 1 opens element 0.
        On Error Resume Next
        BookPages.ShellOpen(_sourceFiles(_selectedIndex - 1))
    End Sub

    Private Sub OpenHomepageClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripLabelAD.Click
        Try
            ' If opening _bookTitle throws, _bookFolder is tried when it is not empty. An error
            ' from that second attempt is not caught.
            BookPages.ShellOpen(_bookTitle)
        Catch ex As Exception
            If _bookFolder <> "" Then BookPages.ShellOpen(_bookFolder)
        End Try
    End Sub

    Private Sub OpenVersionLinkClick(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripStatusLabelVersion.Click
        ' Tag is an Object compared late-bound, so a Tag of Nothing counts as "" and leads to
        ' ShowMessage.
        If ToolStripStatusLabelVersion.Tag <> "" Then
            BookPages.ShellOpen(ToolStripStatusLabelVersion.Tag)
        Else
            BookPages.ShowMessage()
        End If
    End Sub
End Class
End Namespace
