' Keeps the application's settings in an XML config file made of Section and Key elements.
' InitDefaultSettings writes a fixed table of section/key/value defaults, and SaveSettings writes
' a table of the same shape filled from the current book row and a few module fields; both write
' one entry at a time through WriteConfigValue. FindDefaultStyle reads one Key from the Style
' section back into the shared SectionKeys and SectionValues lists. The remaining methods choose a
' guide, readme or edition-list file by UI culture and open it, the last one through ShellOpen,
' which switches to xdg-open outside Windows.
Imports System.Xml
Imports Localization

Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Scans the config file for the first Section whose first attribute is Name="Style", and
    ''' inside it for the first Key whose first attribute is Name="Style". That Key's second and
    ''' third attribute values are appended to SectionKeys and SectionValues, and the function
    ''' returns True. False means no such pair exists or the root element is not named config. There
    ''' is no Try here, so a missing or malformed file throws from Load to the caller.
    ''' </summary>
    Private Function FindDefaultStyle() As Boolean
        Dim xSectionName As String
        xSectionName = "Style"
        Dim xKeyName As String
        xKeyName = "Style"
        Dim xl As XmlDocument = New XmlDocument()
        xl.Load(ConfigFilePath)
        Dim Root As XmlElement = xl.DocumentElement ' Get the root element.
        '取得根元素 getRoot 
        If Root.Name = "config" Then '检查是否有根元素 getRoot 
            For Each xe As XmlElement In Root.ChildNodes.OfType(Of XmlElement)()
                If xe.NodeType = XmlNodeType.Element Then
                    If xe.HasAttributes Then
                        If xe.Name = "Section" Then
                            ' Attributes are matched by position, not by name. If Name is not the
                            ' first attribute of a Section, that section is skipped even when it
                            ' does have a Name attribute.
                            If xe.Attributes(0).Name = "Name" AndAlso xe.Attributes(0).Value = xSectionName Then
                                For Each xxe As XmlElement In xe.ChildNodes.OfType(Of XmlElement)()
                                    If xxe.NodeType = XmlNodeType.Element Then
                                        If xxe.HasAttributes Then
                                            If xxe.Name = "Key" Then
                                                If xxe.Attributes(0).Name = "Name" AndAlso xxe.Attributes(0).Value = xKeyName Then
                                                    ' Positions 1 and 2 are read without checking the
                                                    ' attribute count, so a matching Key with fewer than
                                                    ' three attributes throws instead of returning
                                                    ' False. Nothing here clears the lists, so each
                                                    ' successful call adds one more entry to each of
                                                    ' them.
                                                    SectionKeys.Add(xxe.Attributes(1).Value)
                                                    SectionValues.Add(xxe.Attributes(2).Value)
                                                    ' Returning on the first match adds exactly one key
                                                    ' and one value per successful call, which keeps
                                                    ' index i of SectionKeys paired with index i of
                                                    ' SectionValues.
                                                    Return True
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' SaveSettings writes this flag to Menu/ViewModNewbie as "True" or "False" through CStr.
    ''' </summary>
    Public ViewModNewbie As Boolean '开启新手模式
    ''' <summary>
    ''' SaveSettings writes this to Path/PathWallpaper.
    ''' </summary>
    Public DefaultWallpaperPath As String 'Wallpaper for setting style
    ''' <summary>
    ''' SaveSettings writes this to Path/Wallpaper. The defaults leave that key empty.
    ''' </summary>
    Public Wallpaper As String 'Wallpaper for setting style
    ''' <summary>
    ''' Only FindDefaultStyle fills this list, in step with SectionValues. ArrayList entries are
    ''' untyped Objects, so a reader must convert them back to String.
    ''' </summary>
    Public SectionKeys As New ArrayList
    Public SectionValues As New ArrayList

    Public Sub InitDefaultSettings()
        ' Each row is section, key, value. Choose is 1-based, so ExportMode.Friendly + 1 picks one
        ' of the seven names by the enum's value: 0 gives "doc", 2 gives "txt", and a value
        ' outside 0 to 6 makes Choose return Nothing. The Cover rows are comma-separated strings
        ' stored as they are. Notice and DefaultName are looked up in the resources for
        ' UiLocalizer.UiCulture, so those two defaults differ by UI language.
        Dim xArray(,) As String = New String(,) {{"App", "AppName", GeneratorName},
                                               {"App", "Ver", GeneratorVersion},
                                               {"App", "CopyRight", CopyrightYear},
                                               {"Menu", "EpubMod", Choose(ExportMode.Friendly + 1, "doc", "docx", "txt", "texts", "md", "html", "chm")},
                                               {"Menu", "ViewModNewbie", "True"},
                                               {"Settings", "MultiLanguage", "False"},
                                               {"Path", "PathSouce", My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString},
                                               {"Path", "PathObject", My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString},
                                               {"Path", "PathCover", My.Computer.FileSystem.SpecialDirectories.MyPictures.ToString},
                                               {"Path", "PathWallpaper", My.Computer.FileSystem.SpecialDirectories.MyPictures.ToString},
                                               {"Path", "Wallpaper", ""},
                                               {"Options", "TocDepth", "2"},
                                               {"Options", "CutDepth", "2"},
                                               {"Options", "CutParagraphs", "100"},
                                               {"Options", "CutFileName", "chapter"},
                                               {"Options", "ImgStyle", "0"},
                                               {"Options", "ImageBasic", "0"},
                                               {"Options", "ImageBasicPixel", "5"},
                                               {"Options", "Creator", Environment.UserName},
                                               {"Options", "Team", ""},
                                               {"Options", "BookVer", "1.0"},
                                               {"Options", "InitialStyle", "0"},
                                               {"Options", "IndentStyle", "1"},
                                               {"Options", "ImageNoteStyle", "0"},
                                               {"Options", "AnnotationStyle", "0"},
                                               {"Options", "HtmlStyle", "0"},
                                               {"Options", "WritingMode", "0"},
                                               {"Options", "ExportFormat", "2"},
                                               {"Bookinfo", "Title", ""},
                                               {"Bookinfo", "Author", ""},
                                               {"Bookinfo", "Translator", ""},
                                               {"Bookinfo", "Publisher", ""},
                                               {"Bookinfo", "Pubdate", ""},
                                               {"Bookinfo", "Format", ""},
                                               {"Bookinfo", "Pages", ""},
                                               {"Bookinfo", "Wordcounts", ""},
                                               {"Bookinfo", "isbn", ""},
                                               {"Bookinfo", "Price", ""},
                                               {"Bookinfo", "Type", ""},
                                               {"Bookinfo", "Description", ""},
                                               {"Bookinfo", "Notice", UiLocalizer.Resources.GetString("strNoticeText", UiLocalizer.UiCulture)},
                                               {"Options", "Cover", "True"},
                                               {"Options", "Titlepage", "True"},
                                               {"Options", "Contents", "True"},
                                               {"Options", "About", "False"},
                                               {"Options", "Howtoread", "False"},
                                               {"Options", "Copyright", "True"},
                                               {"Cover", "Width", "600"},
                                               {"Cover", "Height", "800"},
                                               {"Cover", "Color", "FFFFE4C4"},
                                               {"Cover", "LogoText", "EpubSTAR"},
                                               {"Cover", "Logo", "方正兰亭特黑长_GBK,30,1,3,FFF0F8FF ,229.2,38.2"},
                                               {"Cover", "Backgroud", "微软雅黑,12,1,3,FFF0F8FF,229.2,305.6"},
                                               {"Cover", "BookName", "方正兰亭特黑长_GBK,38.2,0,3,FF8B008B,229.2,305.6"},
                                               {"Cover", "Author", "楷体,16,1,3,FF8B0000 ,229.2,450.6"},
                                               {"Cover", "Translator", "楷体,16,0,3,FF8B0000 ,229.2,480.6"},
                                               {"Cover", "Publisher", "楷体,12,0,3,FF556B2F ,229.2,510.6"},
                                               {"Cover", "Pubdate", "arial,12,0,3,FF556B2F ,229.2,540.6"},
                                               {"Cover", "Contributor", "楷体,10.5,1,3,FF2F4F4F ,229.2,741.8"},
                                               {"Cover", "Maker", "arial,8,0,3,FF2F4F4F ,229.2,761.8"},
                                               {"Style", "DefaultID", "0"},
                                               {"Style", "DefaultName", UiLocalizer.Resources.GetString("strCssNameOxen", UiLocalizer.UiCulture)},
                                               {"Style", "DefaultFile", "oxen.css"},
                                               {"diy", "bodyMargin-top", "0"},
                                               {"diy", "bodyMargin-right", "0"},
                                               {"diy", "bodyMargin-bottom", "0"},
                                               {"diy", "bodyMargin-left", "0"},
                                               {"diy", "line-height", "130"},
                                               {"diy", "pMargin-top", "0"},
                                               {"diy", "pMargin-bottom", "0"},
                                               {"diy", "font-size", "97"},
                                               {"diy", "font-color", "black"},
                                               {"diy", "text-indent", "0"},
                                               {"diy", "text-align", "justify"}
                                              }
        ' Length of a two-dimensional array counts every element, so dividing by the three columns
        ' gives the row count. For example, 80 rows give a Length of 240, and 240 / 3 - 1 = 79 is
        ' the last index. The / operator yields a Double, but it is always whole because every row
        ' has exactly three entries.
        For xi As Integer = 0 To xArray.Length / 3 - 1
            Dim xSectionName = xArray(xi, 0)
            Dim xKeyName = xArray(xi, 1)
            Dim xKeyValue = xArray(xi, 2)
            ' Entries are written in table order, one call each. Any exception from
            ' WriteConfigValue propagates to the caller, because this method has no Try.
            WriteConfigValue(xSectionName, xKeyName, xKeyValue)
        Next
    End Sub

    ''' <summary>
    ''' Persists the current book's settings. The row at CurrentRowIndex in BookTable supplies most
    ''' values; the menu, language and wallpaper entries come from module state, and the style index
    ''' comes from the CSS combo box on ExportSettingsForm. Unlike InitDefaultSettings, this table
    ''' leaves out ImgStyle, ImageBasic and ImageBasicPixel, so they are not written, and it adds a
    ''' Css Selector entry. PathSouce, PathObject and PathCover are all written as the Documents
    ''' folder rather than taken from the row.
    ''' </summary>
    Public Sub SaveSettings()
        Try
            ' Any failure inside the Try is caught below and shown in a message box instead of
            ' reaching the caller. Examples are an index outside BookTable.Rows or a column name
            ' the row lacks.
            Dim dr As DataRow = BookTable.Rows(CurrentRowIndex)
            ' This call runs before the array is built, so the dr values read below are the ones
            ' present after SaveBookSettings returns.
            SaveBookSettings(CurrentRowIndex)
            Dim xArray(,) As String = New String(,) {{"App", "AppName", GeneratorName},
                                               {"App", "Ver", GeneratorVersion},
                                               {"App", "CopyRight", CopyrightYear},
                                               {"Menu", "EpubMod", Choose(CurrentSourceKind + 1, "doc", "docx", "txt", "texts", "md", "html", "chm")},
                                               {"Menu", "ViewModNewbie", CStr(ViewModNewbie)},
                                               {"Settings", "MultiLanguage", CStr(UiLocalizer.IsMultiFileMode)},
                                               {"Path", "PathSouce", My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString},
                                               {"Path", "PathObject", My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString},
                                               {"Path", "PathCover", My.Computer.FileSystem.SpecialDirectories.MyDocuments.ToString},
                                               {"Path", "PathWallpaper", DefaultWallpaperPath},
                                               {"Path", "Wallpaper", Wallpaper},
                                               {"Options", "TocDepth", dr("depth").ToString},
                                               {"Options", "CutDepth", dr("cutDepth").ToString},
                                               {"Options", "CutParagraphs", dr("CutParagraphs").ToString},
                                               {"Options", "CutFileName", dr("CutPrefix").ToString},
                                               {"Options", "Creator", dr("contributor").ToString},
                                               {"Options", "Team", dr("team").ToString},
                                               {"Options", "BookVer", dr("bookver").ToString},
                                               {"Options", "InitialStyle", dr("InitialStyle").ToString},
                                               {"Options", "IndentStyle", dr("IndentStyle").ToString},
                                               {"Options", "ImageNoteStyle", dr("ImageNoteStyle").ToString},
                                               {"Options", "AnnotationStyle", dr("AnnotationStyle").ToString},
                                               {"Options", "HtmlStyle", dr("HtmlStyle").ToString},
                                               {"Options", "WritingMode", dr("WritingMode").ToString},
                                               {"Options", "ExportFormat", dr("ExportFormat").ToString},
                                               {"Bookinfo", "Title", dr("Title").ToString},
                                               {"Bookinfo", "Author", dr("Author").ToString},
                                               {"Bookinfo", "Translator", dr("Translator").ToString},
                                               {"Bookinfo", "Publisher", dr("Publisher").ToString},
                                               {"Bookinfo", "Pubdate", dr("Pubdate").ToString},
                                               {"Bookinfo", "Format", dr("Format").ToString},
                                               {"Bookinfo", "Pages", dr("Pages").ToString},
                                               {"Bookinfo", "Wordcounts", dr("Wordcounts").ToString},
                                               {"Bookinfo", "isbn", dr("isbn").ToString},
                                               {"Bookinfo", "Price", dr("Price").ToString},
                                               {"Bookinfo", "Type", dr("Type").ToString},
                                               {"Bookinfo", "Description", dr("Description").ToString},
                                               {"Bookinfo", "Notice", dr("Notice").ToString},
                                               {"Options", "Cover", "True"},
                                               {"Options", "Titlepage", "True"},
                                               {"Options", "Contents", "True"},
                                               {"Options", "About", "False"},
                                               {"Options", "Howtoread", "False"},
                                               {"Options", "Copyright", "True"},
                                               {"Cover", "Width", dr("CoverWidth").ToString},
                                               {"Cover", "Height", dr("CoverHeight").ToString},
                                               {"Cover", "Color", dr("CoverColor").ToString},
                                               {"Cover", "LogoText", dr("CoverLogoText").ToString},
                                               {"Cover", "Logo", dr("CoverLogo").ToString},
                                               {"Cover", "Backgroud", dr("CoverBackgroud").ToString},
                                               {"Cover", "BookName", dr("CoverBookName").ToString},
                                               {"Cover", "Author", dr("CoverAuthor").ToString},
                                               {"Cover", "Translator", dr("CoverTranslator").ToString},
                                               {"Cover", "Publisher", dr("CoverPublisher").ToString},
                                               {"Cover", "Pubdate", dr("CoverPubdate").ToString},
                                               {"Cover", "Contributor", dr("CoverContributor").ToString},
                                               {"Cover", "Maker", dr("CoverMaker").ToString},
                                               {"Css", "Selector", dr("Selector").ToString},
                                               {"Style", "DefaultID", ExportSettingsForm.ComboBoxCssSelect.SelectedIndex.ToString},
                                               {"Style", "DefaultName", dr("cssname").ToString},
                                               {"Style", "DefaultFile", dr("cssfile").ToString},
                                               {"diy", "bodyMargin-top", dr("bodyMargin-top").ToString},
                                               {"diy", "bodyMargin-right", dr("bodyMargin-right").ToString},
                                               {"diy", "bodyMargin-bottom", dr("bodyMargin-bottom").ToString},
                                               {"diy", "bodyMargin-left", dr("bodyMargin-left").ToString},
                                               {"diy", "line-height", dr("bodyline-height").ToString},
                                               {"diy", "pMargin-top", dr("pMargin-top").ToString},
                                               {"diy", "pMargin-bottom", dr("pMargin-bottom").ToString},
                                               {"diy", "font-size", dr("bodyfont-size").ToString},
                                               {"diy", "font-color", dr("bodycolor").ToString},
                                               {"diy", "text-indent", dr("ptext-indent").ToString},
                                               {"diy", "text-align", dr("bodytext-align").ToString}
                                              }

            For xi As Integer = 0 To xArray.Length / 3 - 1
                Dim xSectionName = xArray(xi, 0)
                Dim xKeyName = xArray(xi, 1)
                Dim xKeyValue = xArray(xi, 2)
                ' Only the Selector key is renamed. For the Guider and Friendly editions, a
                ' Chinese UI culture gets its own key, so zh-TW writes Selector_zh-TW, while any
                ' other culture keeps plain Selector. Netizen, Expert and Totle all share
                ' Selector_Multi, and any other Level also writes plain Selector.
                If xKeyName = "Selector" Then
                    Select Case Edition.Level
                        Case ExportMode.Guider, ExportMode.Friendly
                            ' CultureInfo.ToString returns the culture name, so this compares the
                            ' same strings that OpenGuide matches through UiCulture.Name.
                            Select Case UiLocalizer.UiCulture.ToString
                                Case "zh-CN", "zh-SG", "zh-TW", "zh-HK", "zh-MO"
                                    xKeyName &= "_" & UiLocalizer.UiCulture.ToString
                            End Select
                        Case ExportMode.Netizen, ExportMode.Expert, ExportMode.Totle
                            xKeyName &= "_Multi"
                    End Select

                End If
                WriteConfigValue(xSectionName, xKeyName, xKeyValue)
            Next
            dr = Nothing
        Catch ex As Exception
            ' Entries written before the exception stay written. The message shows the PromptErrer
            ' resource text followed by the exception's own message.
            MsgBox(UiLocalizer.Resources.GetString("PromptErrer") & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the guide file by UI culture name. zh-CN and zh-SG get the zh-Hans file, zh-TW,
    ''' zh-HK and zh-MO get the zh-Hant file, and every other culture, including plain zh, gets the
    ''' English file.
    ''' </summary>
    Public Sub OpenGuide()
        Dim csGuideFile As String
        Select Case UiLocalizer.UiCulture.Name
            Case "zh-CN", "zh-SG"
                csGuideFile = "EpubSTARGuide.zh-Hans.txt"
            Case "zh-TW", "zh-HK", "zh-MO"
                csGuideFile = "EpubSTARGuide.zh-Hant.txt"
            Case Else
                csGuideFile = "EpubSTARGuide.en.txt"
        End Select

        Try
            ' The full path is wrapped in double quotes so that a folder containing spaces reaches
            ' Notepad as one argument. The catch covers failures of Process.Start itself; the
            ' guide file's existence is not checked here, and Notepad receives the path as given.
            Process.Start("notepad.exe", """" & AppDirectory & "\" & csGuideFile & """")
        Catch ex As Exception
            MsgBox(csGuideFile & vbCrLf & UiLocalizer.Resources.GetString("PromptFileNotFoundVerDiscription", UiLocalizer.UiCulture))
        End Try
    End Sub

    Private Sub Placeholder()
    End Sub

    ''' <summary>
    ''' Uses the same culture-to-file mapping and Notepad launch as OpenGuide, but for the readme
    ''' files.
    ''' </summary>
    Public Sub OpenReadme()
        Dim csGuideFile As String
        Select Case UiLocalizer.UiCulture.Name
            Case "zh-CN", "zh-SG"
                csGuideFile = "readme.zh-Hans.txt"
            Case "zh-TW", "zh-HK", "zh-MO"
                csGuideFile = "readme.zh-Hant.txt"
            Case Else
                csGuideFile = "readme.en.txt"
        End Select
        Try
            Process.Start("notepad.exe", """" & AppDirectory & "\" & csGuideFile & """")
        Catch ex As Exception
            MsgBox(csGuideFile & vbCrLf & UiLocalizer.Resources.GetString("PromptFileNotFoundVerDiscription", UiLocalizer.UiCulture))
        End Try
    End Sub

    ''' <summary>
    ''' Unlike OpenGuide and OpenReadme, only zh-CN maps to the zh-Hans list here, so zh-SG falls
    ''' through to the English file. The bare file name is passed without AppDirectory and is opened
    ''' through ShellOpen instead of Notepad.
    ''' </summary>
    Public Sub OpenEditionList()
        Dim csEditionList As String
        Select Case UiLocalizer.UiCulture.Name
            Case "zh-CN"
                csEditionList = "EpubSTAREditionList.zh-Hans.xls"
            Case "zh-TW", "zh-HK", "zh-MO"
                csEditionList = "EpubSTAREditionList.zh-Hant.xls"
            Case Else
                csEditionList = "EpubSTAREditionList.en.xls"
        End Select
        Try
            ' Any exception from ShellOpen, including a failure to find or launch a program for
            ' the file, becomes the message box below.
            Dim p As Process = ShellOpen(csEditionList)
        Catch ex As Exception
            MsgBox(csEditionList & vbCrLf & UiLocalizer.Resources.GetString("PromptFileNotFoundVerDiscription", UiLocalizer.UiCulture))
        End Try

    End Sub

    ''' <summary>
    ''' Process.Start for an address or a document. Outside Windows it goes to xdg-open, which Mono does
    ''' not start for it; an empty target still throws as Process.Start does.
    ''' </summary>
    Public Function ShellOpen(ByVal target As String) As Process
        ' On Windows the target goes to Process.Start unchanged. The empty check sends an empty
        ' target down this same branch on every platform, instead of turning it into a quoted
        ' empty argument for xdg-open.
        If Environment.OSVersion.Platform = PlatformID.Win32NT OrElse target = "" Then Return Process.Start(target)
        ' The target is wrapped in quotes so that xdg-open receives a path with spaces as one
        ' argument; for example, My Book.xls arrives as a single argument "My Book.xls".
        Return Process.Start("xdg-open", """" & target & """")
    End Function
End Module
End Namespace
