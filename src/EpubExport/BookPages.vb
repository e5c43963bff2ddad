' Shared state and helpers for a desktop EPUB exporter. Public module fields hold paths, counters
' and option flags that the init routines fill at startup, the conversion run reads, and
' ResetState clears between books. RunConversion picks a converter from the source file's
' extension. ReportStepProgress turns weighted step counts into a percentage and checks for
' cancellation. Separate helpers probe for a Word automation server, build the temp EPUB folder
' tree and load saved options into the settings form. The expected order is InitializeFilePaths,
' then InitializeEnvironment, then LoadOptionsIntoForm, with CleanupSession at the end.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports BookPacker
Imports Ebook.Manifest
Imports Ebook.Metadata
Imports Ebook.Navigation
Imports EpubConverter
Imports HtmlExport
Imports Localization

Namespace EpubExport
Partial Module BookPages

#Region "基本变量"

    '软件名称
    '版本号(AssemblyInfo.vb)
    Public GeneratorVersion As String
    Public ReleaseYearVersion As String
    Public CopyrightYear As String

    Public IsBetaBuild As Boolean
    Public BetaExpiryDate As DateTime
    Public DefaultTemplatePath As String

    Public AppDirectory As String '程序主目录
    Public ConfigFilePath As String
    Public DefaultConfigPath As String
    Public StylesXmlPath As String '"/css/styles.xml"
    Public DataFolder As String  '"/res"
    Public TemplateEpubXmlPath As String  '"/res/epub.xml"
    ''' <summary>
    ''' Working copy of the EPUB XML in the program folder; CleanupSession deletes it, while
    ''' TemplateEpubXmlPath under res stays in place.
    ''' </summary>
    Public EpubXmlPath As String  'AppDirectory & "/epub.xml"
    Public OutputDirectory As String '输出目录
    Public WallpaperImagePath As String '"/res/Wallpaper.jpg"
    ''' <summary>
    ''' Set by InitializeWorkspace to temp\DefaultTitle, so DefaultTitle must be set before that
    ''' call or the book folder becomes temp\ itself.
    ''' </summary>
    Public BookDirectory As String '临时目录下的BOOK
    Public MetaInfDirectory As String
    Public OutputFolder2 As String '"/OEBPS"
    Public ImagesDirectory As String '插图目录
    Public OutputFolder3 As String '正文文本目录
    Public StylesDirectory As String '样式表路径
    Public UserSurPath As String

    Public ProgressMessage As String
    ''' <summary>
    ''' CompletedSteps rises by one per finished step in ReportStepProgress, while TotalSteps is
    ''' recomputed there on every call from the row count and the five weights below.
    ''' </summary>
    Public CompletedSteps As Integer
    Public TotalSteps As Integer
    Public CutStepWeight As Integer
    Public DataStepWeight As Integer
    Public HtmlStepWeight As Integer
    Public CabStepWeight As Integer
    Public OkStepWeight As Integer

    Public CurrentBookTitle As String
    Public SourceFileName As String
    Public DefaultTitle As String
    Public ChapterPrefix As String

    Public HideContentsEntry As Boolean
    Public HasHowToRead As Boolean
    Public HasCopyrightPage As Boolean
    Public HasBackCover As Boolean
    Public AddFootnotes As Boolean
    Public HasFootnotes As Boolean

    Public DefaultCreator As String
    Public StyleFileName As String
    Public StylesheetName As String
    Public StylesheetFolder As String
    Public ImagesRelativePath As String
    Public ContentBasePath As String
    Public CoverImagePath As String

    Public NcxPart1 As Integer
    Public CutFileCount As Integer
    Public DataFileCount As Integer
    Public HtmlFileCount As Integer
    Public CabFileCount As Integer
    Public ImageCount As Integer
    Public ErrorCount As Integer
    Public NcxPart8 As Integer
    Public NcxPart9 As Integer
    Public DefaultSelectionFlag As Integer
    Public ImageStyle As Integer
    Public NavCounter As Integer
    '目录深度
    Public MaxDepth As Integer
    ''' <summary>
    ''' Row of BookTable currently being converted; StartRowWorkers moves it through each row and
    ''' restores the earlier value afterwards.
    ''' </summary>
    Public CurrentRowIndex As Integer

    ''' <summary>
    ''' Written by SetOutputFormat and read by RunConversion; an unrecognised extension leaves the
    ''' previous value in place.
    ''' </summary>
    Public CurrentSourceKind As ExportMode
    Public SuppressNotice As Boolean

    ''' <summary>
    ''' These three collections build up across a conversion and are emptied by ResetState, so a
    ''' second book does not inherit the first one's entries.
    ''' </summary>
    Public ChapterItems As New Collection
    Public TocEntries As New Collection
    Public BookInfo As New BookMetadata
    Public BookInfoItems As New Collection
    Public BookTable As DataTable

#End Region

#Region "Cpu序列号等"

    '主板序列号

    Public Function GetMacAddress() As String
        ' Returns the first IP-enabled adapter's MAC address with its colons removed. Only when no
        ' adapter qualifies does it fall back to the C: volume serial, which the first
        ' Win32_PhysicalMedia serial then replaces if any such instance exists.
        Dim mc As System.Management.ManagementClass = New System.Management.ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As System.Management.ManagementObjectCollection = mc.GetInstances()
        For Each mo As System.Management.ManagementObject In moc
            ' The WMI property arrives as an Object, so CBool converts it before the test; the
            ' loop returns at the first match and ignores any later adapters.
            If CBool(mo("IPEnabled")) = True Then
                Dim si As String = mo("MacAddress").ToString().Trim()
                si = si.Replace(":", "")
                Return si
            End If
        Next
        Dim disk As System.Management.ManagementObject = New System.Management.ManagementObject("win32_logicaldisk.deviceid=""c:""")
        disk.Get()
        Dim si2 As String = disk.GetPropertyValue("VolumeSerialNumber").ToString()
        Dim query As System.Management.ManagementObjectSearcher = New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
        ' Exit For keeps only the first physical medium; with none, si2 keeps the volume serial
        ' read above.
        For Each mo As System.Management.ManagementObject In query.Get()
            si2 = mo("SerialNumber").ToString().Trim()
            Exit For
        Next
        Return si2
    End Function

    ' Cpu序列号
    Public Function GetProcessorId() As String
        Dim mcObject As ManagementClass
        Dim mocObject As ManagementObjectCollection
        Dim meReturn As String = Nothing
        ' Reads ProcessorId of the first processor instance only; the result stays Nothing if WMI
        ' returns no processors.
        mcObject = New ManagementClass("win32_Processor")
        mocObject = mcObject.GetInstances
        For Each moObject As ManagementObject In mocObject
            meReturn = moObject.Properties("Processorid").Value.ToString
            Exit For
        Next
        Return meReturn
    End Function

#End Region

#Region "转换处理"

    Public Sub StartRowWorkers()
        ' The worker reads the shared CurrentRowIndex, so it is set before each start, and the
        ' caller's value is put back once the loop ends.
        Dim savedRowIndex As Integer = CurrentRowIndex
        Dim rowIndex As Integer
        For rowIndex = 0 To BookTable.Rows.Count - 1
            CurrentRowIndex = rowIndex
            ExportSettingsForm.BackgroundWorker1.RunWorkerAsync()
        Next
        CurrentRowIndex = savedRowIndex
    End Sub

    Public Function RunConversion(ByVal worker As BackgroundWorker) As Boolean
        ' Classifying first means the Select below always acts on the current file rather than a
        ' kind left over from an earlier one.
        SetOutputFormat(SourceFileName)
        Dim result As Boolean
        ' The result stays False for any branch that does not assign it: Txts, Html, Chm, or a
        ' kind with no case.
        Select Case CurrentSourceKind
            Case ExportMode.Doc, ExportMode.Docx
                result = DocumentExporter.ConvertDocument(worker)
            Case ExportMode.Txt
                result = BookBuilder.RunBuildWithSplit(worker)
            Case ExportMode.Txts
            Case ExportMode.Markdown
                result = MarkdownFormatter.BuildEpub(worker)
            Case ExportMode.Html
                MsgBox("It's worth waiting the html format support.")
                ' For Html and Chm the user is told support is pending, and the file is handed to
                ' the form's extension-based opener, using the EpubMod value from the Menu
                ' section.
                ExportSettingsForm.OpenFileByExtension(ReadConfigValue("Menu", "EpubMod", Nothing))
            Case ExportMode.Chm
                MsgBox("It's worth waiting the chm format support.")
                ExportSettingsForm.OpenFileByExtension(ReadConfigValue("Menu", "EpubMod", Nothing))
        End Select
        Return result
    End Function

    Public Sub SetOutputFormat(ByVal fileName As String)
        ' A checked Txts menu item overrides the extension, so a .txt file is then handled as
        ' Txts, not Txt.
        If ExportSettingsForm.ToolStripMenuItemEpubModTxts.Checked Then
            CurrentSourceKind = ExportMode.Txts
        Else
            ' The match is exact against whatever GetExtension returns; four spellings map to
            ' Markdown, and any other extension changes nothing.
            Select Case GetExtension(fileName)
                Case "doc"
                    CurrentSourceKind = ExportMode.Doc
                Case "docx"
                    CurrentSourceKind = ExportMode.Docx
                Case "txt"
                    CurrentSourceKind = ExportMode.Txt
                Case "txts"
                    CurrentSourceKind = ExportMode.Txts
                Case "markdown", "md", "markdn", "mdown"
                    CurrentSourceKind = ExportMode.Markdown
                Case "html"
                    CurrentSourceKind = ExportMode.Html
                Case "chm"
                    CurrentSourceKind = ExportMode.Chm
            End Select
        End If
    End Sub

#End Region

#Region "Word检测"

    Public Function IsWordInstalled() As Boolean
        ' Errors are caught through Err, not exceptions. GetObject with no path attaches only to a
        ' Word instance that is already running.
        On Error Resume Next
        Dim wordApp As Object = GetObject(, "Word.Application")
        If Err.Number <> 0 Then
            Err.Clear()
            ' No running instance, so the code tries to start one; success proves Word is
            ' installed and the new instance is quit at once.
            wordApp = CreateObject("Word.Application")
            If Err.Number <> 0 Then
                Err.Clear()
                IsWordInstalled = False
                Exit Function
            End If
            wordApp.Quit()
            IsWordInstalled = True
            Exit Function
        End If
        ' A running Word was found: the user is warned and True is returned, and that instance is
        ' left open because the user owns it.
        MsgBox(UiLocalizer.Resources.GetString("PromptWord", UiLocalizer.UiCulture))
        IsWordInstalled = True
    End Function

    Public Function CanCreateWord() As Boolean
        On Error Resume Next
        ' Tests only whether Word can be started, regardless of any copy that is already running;
        ' the started instance is quit immediately.
        Dim wordApp As Object = CreateObject("Word.Application")
        If Err.Number <> 0 Then
            Err.Clear()
            CanCreateWord = False
            Exit Function
        End If
        wordApp.Quit()
        CanCreateWord = True
    End Function

    Public Function WarnIfWordRunning() As Boolean
        On Error Resume Next
        ' Err.Number is non-zero when no Word instance is running; then the function returns False
        ' without a message.
        Dim wordApp As Object = GetObject(, "Word.Application")
        If Err.Number <> 0 Then
            WarnIfWordRunning = False
            Exit Function
        End If
        MsgBox(UiLocalizer.Resources.GetString("PromptWord", UiLocalizer.UiCulture), MsgBoxStyle.Information)
        WarnIfWordRunning = True
    End Function

#End Region

#Region "进度显示"

    Public Sub UpdateStatusLabel(ByVal stepDone As Boolean, ByVal message As String)
        ' Advances the sub-progress bar and refreshes all the labels without counting steps or
        ' reporting to the worker; ReportStepProgress adds both.
        If stepDone Then ProgressForm.pgbSub.PerformStep()
        ProgressForm.lblInfo.Text = message
        ProgressForm.lblInfo.Refresh()
        ProgressForm.lblCut.Refresh()
        ProgressForm.lblData.Refresh()
        ProgressForm.lblHTML.Refresh()
        ProgressForm.lblCab.Refresh()
        ProgressForm.lblOK.Refresh()
    End Sub

    Public Sub ReportStepProgress(ByVal worker As BackgroundWorker, ByVal stepDone As Boolean, ByVal message As String)
        Dim percent As Integer
        If stepDone Then ProgressForm.pgbSub.PerformStep()
        ProgressForm.lblInfo.Text = message
        ProgressForm.lblInfo.Refresh()
        ProgressForm.lblCut.Refresh()
        ProgressForm.lblData.Refresh()
        ProgressForm.lblHTML.Refresh()
        ProgressForm.lblCab.Refresh()
        ProgressForm.lblOK.Refresh()
        If stepDone Then CompletedSteps += 1
        ' Example: 3 rows with every weight 1 give 3 × 5 = 15 steps; after 6 steps, 6 / 15 × 100 =
        ' 40, so 40 is reported.
        TotalSteps = BookTable.Rows.Count * (CutStepWeight + DataStepWeight + HtmlStepWeight + CabStepWeight + OkStepWeight)
        ProgressMessage = message
        percent = CInt(CSng(CompletedSteps) / CSng(TotalSteps) * 100)
        worker.ReportProgress(percent)
        ' The run holds the UI thread, so the window answers (a Cancel click) between steps. A
        ' cancelled run ends here, through its Catch, so no later click meets it still going.
        System.Windows.Forms.Application.DoEvents()
        ' The exception unwinds the conversion to the caller's handler, which is what stops the
        ' run early.
        If worker.CancellationPending Then Throw New OperationCanceledException()
    End Sub

#End Region

#Region "清理"

    ''' <summary>
    ''' Order matters here: state is reset and temporary files are removed before Word objects are
    ''' released and the forms are closed. closeForms is False where the window is closing already
    ''' (FormClosing), so it is not closed a second time.
    ''' </summary>
    Public Sub CleanupSession(Optional ByVal closeForms As Boolean = True)
        ResetState()
        DeleteTempDirectory()
        ' Checked first because File.Delete would target a path that may never have been created
        ' in this session.
        If FileIO.FileSystem.FileExists(EpubXmlPath) Then File.Delete(EpubXmlPath)
        DocumentExporter.ReleaseWordObjects()
        If Not closeForms Then Exit Sub
        ' Reached only when closeForms is True; both calls act on the default instance of the
        ' settings form.
        ExportSettingsForm.Dispose()
        ExportSettingsForm.Close()
    End Sub

    Public Sub ResetState()
        ' Errors are skipped so a failed removal or a form that is not yet loaded does not stop
        ' the remaining resets.
        On Error Resume Next
        Dim navItem As NavPoint
        Dim manifestEntry As ManifestItem
        Dim bookMeta As BookMetadata
        ' Each pass removes item 1 (VB collections are 1-based), emptying the collection from the
        ' front.
        For Each navItem In ChapterItems
            ChapterItems.Remove(1)
        Next
        For Each manifestEntry In TocEntries
            TocEntries.Remove(1)
        Next
        For Each bookMeta In BookInfoItems
            BookInfoItems.Remove(1)
        Next
        ' Counters here and in BookBuilder return to zero, so the next book's file numbering and
        ' chapter counts start fresh.
        NcxPart1 = 0
        CutFileCount = 0
        DataFileCount = 0
        HtmlFileCount = 0
        CabFileCount = 0
        ImageCount = 0
        ErrorCount = 0
        NcxPart8 = 0
        NcxPart9 = 0
        NavCounter = 0
        CurrentBookTitle = ""
        BookBuilder.PageCount = 0
        BookBuilder.FileCounter = 0
        BookBuilder.LastTitle = ""
        BookBuilder.ParagraphIndex = 0
        BookBuilder.ChapterCount = 0
        BookBuilder.ChapterNumber = 0
        BookBuilder.SectionNumber = 0
        BookBuilder.CurrentHeading = ""
        HasBackCover = False
        HideContentsEntry = False
        HasCopyrightPage = False
        HasHowToRead = False
        AddFootnotes = False
        HasFootnotes = False
        ' The main progress bar and status text are cleared as well, so the next run starts from
        ' an empty display.
        ExportSettingsForm.ToolStripProgressBarMain.Value = 0
        ExportSettingsForm.ToolStripStatusLabelMsg.Text = ""
    End Sub

    Public Sub DeleteTempDirectory()
        Try
            ' Deletes the whole temp tree, book folders included; any failure, such as a locked
            ' file or a missing folder, is ignored.
            Directory.Delete(TempDirectory, True)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "初始化"

    Public Sub InitializeWorkspace()

        '主程序名称
        GeneratorName = "EpubStar"

        '版本号
        GeneratorVersion = "1.0.0.110519"

        ' Fixed product and author strings; InitializeEnvironment later replaces GeneratorName and
        ' GeneratorVersion with edition and assembly values.
        CopyrightYear = "[C]2010-201, Sample Author"

        AppDirectory = System.Windows.Forms.Application.StartupPath
        ChapterPrefix = "chapter"

        DefaultCreator = "Sample Author"

        StyleFileName = "style.css"
        StylesheetName = StyleFileName

        StylesheetFolder = "../Styles"
        ImagesRelativePath = "../Images"
        ContentBasePath = "../Text"

        ' The cover is expected next to the executable; FileCopy below raises an error if it is
        ' missing.
        CoverImagePath = AppDirectory + "\cover.jpg"

        '生成EPUB工作目录
        TempDirectory = AppDirectory + "\temp"
        ' Dir returns an empty string when the folder is absent, and MkDir creates only one level,
        ' so each parent is made before its child.
        If Dir(TempDirectory, FileAttribute.Directory) = "" Then
            MkDir(TempDirectory)
        End If

        '生成EPUB目录
        BookDirectory = TempDirectory + "\" + DefaultTitle
        ' The book folder is named after DefaultTitle and holds the META-INF and OEBPS trees of
        ' the EPUB layout.
        If Dir(BookDirectory, FileAttribute.Directory) = "" Then
            MkDir(BookDirectory)
        End If

        '生成META-INF目录(相对固定)
        MetaInfDirectory = BookDirectory + "\META-INF"
        If Dir(MetaInfDirectory, FileAttribute.Directory) = "" Then
            MkDir(MetaInfDirectory)
        End If

        '生成OEBPS目录(相对固定)
        OutputFolder2 = BookDirectory + "\OEBPS"
        If Dir(OutputFolder2, FileAttribute.Directory) = "" Then
            MkDir(OutputFolder2)
        End If

        '生成OEBPS-Images目录(相对固定)
        ImagesDirectory = OutputFolder2 + "\Images"
        If Dir(ImagesDirectory, FileAttribute.Directory) = "" Then
            MkDir(ImagesDirectory)
        End If

        ' Runs after the Images folder exists, since FileCopy does not create the destination
        ' folder.
        FileCopy(CoverImagePath, ImagesDirectory + "\cover.jpg")

        '生成OEBPS-Text目录(相对固定)
        OutputFolder3 = OutputFolder2 + "\Text"
        If Dir(OutputFolder3, FileAttribute.Directory) = "" Then
            MkDir(OutputFolder3)
        End If

        '生成OEBPS-Styles目录(相对固定)
        StylesDirectory = OutputFolder2 + "\Styles"
        If Dir(StylesDirectory, FileAttribute.Directory) = "" Then
            MkDir(StylesDirectory)
        End If

        ImageStyle = 0

        ' ImageStyle was just set to 0, so this branch sets DefaultSelectionFlag to 1.
        If ImageStyle = 0 Then
            DefaultSelectionFlag = 1
        Else
            DefaultSelectionFlag = 0
        End If

        '目录深度
        MaxDepth = 2

        ' The description carries a timestamp from Now in General Date format; SortKey holds
        ' today's date and Editor the current date and time, each as text.
        BookInfo.Description = "EpubStar-" & Format(Now, "General Date")
        BookInfo.SortKey = DateTime.Today.ToString()
        BookInfo.Editor = Now.ToString()
    End Sub

    '检查当天是否为软件Beta体验升级日
    Public Sub CheckBetaExpiry()
        Dim today As DateTime = DateTime.Now.Date
        Dim answer As DialogResult
        ' Acts only on beta builds once today's date is past BetaExpiryDate; the time of day is
        ' dropped, so the expiry day itself still passes.
        If IsBetaBuild AndAlso DateTime.Compare(today, BetaExpiryDate) > 0 Then
            answer = CType(MsgBox(UiLocalizer.Resources.GetString("PromptBetaExpired", UiLocalizer.UiCulture), MsgBoxStyle.OkCancel), DialogResult)
            If answer = DialogResult.OK Then ShellOpen("http://www.vendor.example/epubstar/download.html")
            ' Cleanup runs whatever button was pressed; OK only adds opening the download page
            ' first.
            CleanupSession()
        End If
    End Sub

    Public Sub InitializeFilePaths()

        '安装目录
        AppDirectory = System.Windows.Forms.Application.StartupPath

        ' Every path hangs off the startup folder. The editable config lives in the program
        ' folder, while res holds the default copy that InitializeEnvironment restores from.
        CssDirectory = AppDirectory + "\css"
        StylesXmlPath = CssDirectory + "\styles.xml"

        DataFolder = AppDirectory + "\res"
        WallpaperImagePath = DataFolder + "\Wallpaper.jpg"

        UserSurPath = AppDirectory + "\EpubSTARuser.sur"

        DefaultConfigPath = DataFolder + "\EpubSTAR.ini"
        ConfigFilePath = AppDirectory + "\EpubSTAR.ini"

        OutputDirectory = ReadConfigValue("Path", "PathObject", Nothing)

        TempDirectory = AppDirectory + "\temp"

        TemplateEpubXmlPath = DataFolder + "\epub.xml"
        EpubXmlPath = AppDirectory + "\epub.xml"
    End Sub

    Public Sub InitializeEnvironment()
        Dim DirectorySecurity As Security.AccessControl.DirectorySecurity
        Dim UserName As String
        Dim betaSuffix As String
        Dim sErrInfo As String

        Try

            IsBetaBuild = False
            ' A beta build with this date makes CheckBetaExpiry prompt on any later day; with
            ' IsBetaBuild False the suffix below is empty.
            BetaExpiryDate = #1/21/2014#

            ' IIf evaluates both arguments and returns Object, so CStr brings the chosen suffix
            ' back to String.
            betaSuffix = CStr(IIf(IsBetaBuild, " [Beta]", ""))

            LoadUserInfo(UserSurPath)
            If IsBetaBuild Then
                SuppressNotice = False
            End If

            GeneratorName = CStr(GetEditionName(Edition.Level) & betaSuffix)

            ApplyEditionSettings()

            ' Keeps the first three digits of the current year and appends the assembly revision;
            ' with revision 7 the result is those three digits followed by 7.
            ReleaseYearVersion = Left(Now.Year.ToString(), 3) & CStr(My.Application.Info.Version.Revision)
            GeneratorVersion = My.Application.Info.Version.ToString()

            ' A missing user config is restored from the res default; if that file is also
            ' missing, the user is told and the process ends at once through Environment.Exit(0).
            If Not FileIO.FileSystem.FileExists(ConfigFilePath) Then
                If FileIO.FileSystem.FileExists(DefaultConfigPath) Then
                    FileIO.FileSystem.CopyFile(DefaultConfigPath, ConfigFilePath, True)
                Else
                    sErrInfo = UiLocalizer.Resources.GetString("PromptINI", UiLocalizer.UiCulture)
                    MsgBox(DefaultConfigPath + vbCrLf + sErrInfo, MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
                    Environment.Exit(0)
                End If
            End If

            '建立临时目录

            If Dir(TempDirectory, FileAttribute.Directory) = "" Then
                MkDir(TempDirectory)
            End If

            DirectorySecurity = New Security.AccessControl.DirectorySecurity()
            ' CreateDirectory does nothing when the folder exists, so it is harmless after the
            ' MkDir above.
            My.Computer.FileSystem.CreateDirectory(TempDirectory)

            ' Only Windows folders carry these access rules.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Exit Sub
            ' Both rules below grant the current user FullControl with InheritOnly: one for
            ' subfolders (ContainerInherit), one for files (ObjectInherit). They apply to items
            ' inside temp rather than to the temp folder itself.
            UserName = Environment.UserName

            DirectorySecurity.AddAccessRule(New Security.AccessControl.FileSystemAccessRule(UserName, Security.AccessControl.FileSystemRights.FullControl, Security.AccessControl.InheritanceFlags.ContainerInherit, Security.AccessControl.PropagationFlags.InheritOnly, Security.AccessControl.AccessControlType.Allow))

            ' 对所有文件的访问

            DirectorySecurity.AddAccessRule(New Security.AccessControl.FileSystemAccessRule(UserName, Security.AccessControl.FileSystemRights.FullControl, Security.AccessControl.InheritanceFlags.ObjectInherit, Security.AccessControl.PropagationFlags.InheritOnly, Security.AccessControl.AccessControlType.Allow))

            ' 设置完全控制权限

            Directory.SetAccessControl(TempDirectory, DirectorySecurity)
        Catch ex As Exception

            ' Any failure above, from the config copy to the access-control call, ends here as a
            ' message box and the rest of the setup is skipped.
            MsgBox(ex.Message)

        End Try

    End Sub

    Public Sub LoadOptionsIntoForm()
        ExportSettingsForm.Text = GeneratorName
        ProgressForm.Text = GeneratorName
        My.Forms.AboutBox.Text = GeneratorName

        ' Only non-beta builds check for a new version, and its result becomes
        ' DefaultTemplatePath.
        If Not IsBetaBuild Then DefaultTemplatePath = CheckForNewVersion()

        LoadProjectSettings()

        ExportSettingsForm.cbShowDepth.Text = ReadConfigValue("Options", "TocDepth", Nothing)
        ExportSettingsForm.cbCutDepth.Text = ReadConfigValue("Options", "CutDepth", Nothing)
        ' Any saved CutDepth other than "2" falls back to the first entry of the list.
        If Not ExportSettingsForm.cbCutDepth.Text = "2" Then ExportSettingsForm.cbCutDepth.SelectedIndex = 0
        ExportSettingsForm.cbCutPrefix.Text = ReadConfigValue("Options", "CutFileName", Nothing)
        ExportSettingsForm.tbTeam.Text = ReadConfigValue("Options", "Team", Nothing)
        ExportSettingsForm.tbCreator.Text = ReadConfigValue("Options", "Creator", Nothing)
        ExportSettingsForm.tbBookVer.Text = ReadConfigValue("Options", "BookVer", Nothing)

        ExportSettingsForm.tbBookName.Text = ReadConfigValue("Bookinfo", "Title", Nothing)
        ExportSettingsForm.tbAuthor.Text = ReadConfigValue("Bookinfo", "Author", Nothing)
        ExportSettingsForm.tbTranslator.Text = ReadConfigValue("Bookinfo", "Translator", Nothing)
        ExportSettingsForm.tbPublisher.Text = ReadConfigValue("Bookinfo", "Publisher", Nothing)
        ExportSettingsForm.tbPubDate.Text = ReadConfigValue("Bookinfo", "Pubdate", Nothing)
        ExportSettingsForm.tbBookType.Text = ReadConfigValue("Bookinfo", "Type", Nothing)
        ExportSettingsForm.tbDescription.Text = ReadConfigValue("Bookinfo", "Description", Nothing)

        ' These values must be text CBool accepts, such as True, False or a number; other text
        ' raises InvalidCastException, which nothing here catches.
        ExportSettingsForm.CheckBoxCoverPage.Checked = CBool(ReadConfigValue("Options", "Cover", Nothing))
        ExportSettingsForm.CheckBoxTitlePage.Checked = CBool(ReadConfigValue("Options", "Titlepage", Nothing))
        ExportSettingsForm.CheckBoxContentsPage.Checked = CBool(ReadConfigValue("Options", "Contents", Nothing))
        ExportSettingsForm.CheckBoxAboutPage.Checked = CBool(ReadConfigValue("Options", "About", Nothing))
        ExportSettingsForm.CheckBoxHowtoreadPage.Checked = CBool(ReadConfigValue("Options", "Howtoread", Nothing))
        ExportSettingsForm.CheckBoxCopyrightPage.Checked = CBool(ReadConfigValue("Options", "Copyright", Nothing))
    End Sub

#End Region

#Region "DataSet"

    Private Sub RunDataSetDemo()
        Dim i As Integer
        Dim idColumn, itemColumn As DataColumn
        Dim newDataSet As DataSet
        Dim row As DataRow
        Dim originalDataSet As New DataSet("dataSet")
        ' The namespace ends up in the written XML, so the reloaded DataSet carries it too.
        originalDataSet.Namespace = "NetFrameWork"
        Dim table As New DataTable("table")
        idColumn = New DataColumn("id", Type.GetType("System.Int32"))
        ' With the default seed 0 and step 1, the ten rows get ids 0 to 9 and item text "item 0"
        ' to "item 9".
        idColumn.AutoIncrement = True
        itemColumn = New DataColumn("item")
        table.Columns.Add(idColumn)
        table.Columns.Add(itemColumn)
        originalDataSet.Tables.Add(table)
        Dim xmlFilename As String
        For i = 0 To 9
            row = table.NewRow()
            row("item") = "item " & i.ToString()
            table.Rows.Add(row)
        Next
        originalDataSet.AcceptChanges()
        PrintDataSet(originalDataSet, "Original DataSet")
        ' A bare file name resolves against the current working directory, not the program folder.
        xmlFilename = "XmlDocument.xml"
        originalDataSet.WriteXml(xmlFilename)
        originalDataSet.Dispose()
        newDataSet = New DataSet("New DataSet")
        ' WriteXml above saved no schema, so ReadXml infers one, and the columns come back as
        ' String rather than Int32.
        newDataSet.ReadXml(xmlFilename)
        PrintDataSet(newDataSet, "New DataSet")
    End Sub

    Private Sub PrintDataSet(ByVal ds As DataSet, ByVal label As String)
        ' Prints the label, then each table's name and one tab-separated line per row, with values
        ' in column order.
        Console.WriteLine(vbCr & label)
        Dim table As DataTable
        Dim row As DataRow
        Dim column As DataColumn
        For Each table In ds.Tables
            Console.WriteLine("TableName: " & table.TableName)
            For Each row In table.Rows
                For Each column In table.Columns
                    Console.Write(vbTab & " " & row(column).ToString())
                Next
                Console.WriteLine()
            Next
        Next
    End Sub

#End Region

End Module
End Namespace
