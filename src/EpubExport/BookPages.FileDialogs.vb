Imports Localization

Namespace EpubExport
Partial Module BookPages
    ''' <summary>
    ''' Set only by UpdateSavePaths, as the directory part of the save path typed on CssDiyForm.
    ''' </summary>
    Public OutputFolder As String
    ''' <summary>
    ''' Set by UpdateSavePaths to the part of the save path after its last slash or backslash.
    ''' </summary>
    Public BookFileName As String
    Public CoverDirectory As String
    ''' <summary>
    ''' Not created here: OpenSourceDocument and OpenWordDocument only hide it and open files
    ''' through it, so it must already refer to a running Word instance.
    ''' </summary>
    Public WordApp As Microsoft.Office.Interop.Word.Application
    ''' <summary>
    ''' Replaced by each successful OpenSourceDocument or OpenWordDocument; its Name supplies
    ''' SourceFileName and DefaultTitle.
    ''' </summary>
    Public WordDocument As Interop.WordDocument
    ''' <summary>
    ''' Written only by ChooseSourceFile; OpenSourceDocument returns its path without storing it
    ''' here.
    ''' </summary>
    Public SourceFilePath As String

    '-----------------------------------------------------------------------------
#Region "将2维数组转化为 css 规则"
    Public Function BuildCssRule(ByVal Leo(,) As String) As String
        Dim VBStr_Begin, VBStr_Content, VBStr_End As String         '3段
        Dim key, key_Value As String                                '每个<key>
        Dim iStart As Integer = 1                '从第几个开始
        ' Length counts every cell, so with three columns per row this is the last row index: a
        ' 4x3 array has Length 12, giving 12 / 3 - 1 = 3.
        Dim iEnd As Integer = (Leo.Length / 3) - 1

        '获取关键的 鍵 ＝ 値
        key = Leo(0, 0)                     '获取（key, value ) = [index,0][0,1]=
        key_Value = Leo(0, 1)               '获取（key, value ) = [0,0][index,1]=


        VBStr_Begin = "/* " + key_Value + "*/" & vbCrLf + key + " {" + vbCrLf
        VBStr_Content = ""

        For i As Integer = iStart To iEnd           '输出每个 <key> 在 [index,1]
            Dim KeyName As String = Leo(i, 0)
            Dim KeyValue As String = Leo(i, 1)
            ' The unit is appended only to numeric values, so "12" with "pt" becomes "12pt" while
            ' "bold" with "pt" stays "bold". IIf evaluates both branches, so column 2 is read for
            ' every row anyway.
            Dim KeyUnit As String = IIf(IsNumeric(KeyValue), Leo(i, 2), "")
            VBStr_Content += IIf(String.IsNullOrEmpty(KeyValue), "", vbTab + KeyName + ": " + KeyValue + KeyUnit + ";" + vbCrLf)
        Next

        VBStr_End = "}" + vbCrLf
        ' An empty body suppresses the selector and braces too, so callers can concatenate results
        ' without producing empty blocks.
        Return IIf(String.IsNullOrEmpty(VBStr_Content), "", VBStr_Begin + VBStr_Content + VBStr_End)

    End Function
#End Region

    ''' <summary>
    ''' Result goes to CoverImagePath rather than a return value; cancelling the dialog falls back
    ''' to cover.jpg in AppDirectory instead of leaving the previous choice.
    ''' </summary>
    Public Sub ChooseCoverFile()
        '为Novel中的Cover.jpg 文件选择可用的封面图片
        Dim iFilterIndex As Integer                                 '根据文件类型来决定filter
        Dim ofd As New System.Windows.Forms.OpenFileDialog()        '@since 0.0.24 @2010-2-25 change SaveFileDialog to openFileDialog
        ' The filter text comes from the localized resources, so FilterIndex 1 selects whatever
        ' entry is listed first there.
        ofd.Filter = UiLocalizer.Resources.GetString("strOpenCoverFilter", UiLocalizer.UiCulture)
        iFilterIndex = 1            '默认
        ofd.FilterIndex = iFilterIndex
        ofd.RestoreDirectory = True
        ofd.Title = BookPages.GeneratorName
        ofd.InitialDirectory = BookPages.CoverDirectory                  '指向初始目录
        If ofd.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            BookPages.CoverImagePath = BookPages.AppDirectory + "\cover.jpg"       '根据模板中设定的值
        Else
            BookPages.CoverImagePath = ofd.FileName
        End If
    End Sub
    '-----------------------------------------------------------------------------

    Public Function ChooseSourceFile() As String

        '获取源文件全路径，如果取消选择则返回空 ;@since 3.0 @date 2013-3-5
        Dim k1 As New System.Windows.Forms.OpenFileDialog()         '指定源文件名
        k1.Filter = UiLocalizer.Resources.GetString("strOpenSourceFilter", UiLocalizer.UiCulture)
        ' The preselected filter follows the current source kind; kinds not listed here leave
        ' FilterIndex at the dialog's default of 1.
        Select Case CurrentSourceKind
            Case ExportMode.WordTwoThr, ExportMode.WpsOffice       '默认word  word\wps
                k1.FilterIndex = 1
            Case ExportMode.Wps, ExportMode.WpsInside      ' docs.Open 对于 .wps 的处理，与.doc相同
                k1.FilterIndex = 2
            Case ExportMode.BookRTF      ' bookstar
                k1.FilterIndex = 3
            Case ExportMode.Html
                k1.FilterIndex = 4
            Case ExportMode.Left
                k1.FilterIndex = 5

        End Select

        k1.RestoreDirectory = True
        k1.Title = BookPages.GeneratorName
        k1.InitialDirectory = BookPages.InitialDirectory                  '指向初始目录
        ' Only a confirmed choice updates SourceFilePath, SourceFileName and DefaultTitle; on
        ' cancel all three keep their earlier values and the caller gets "".
        If k1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SourceFilePath = k1.FileName                   '指向已经转换好full文件全路径,如果取消，则返回空
            SourceFileName = GetFileNameWithExtension(SourceFilePath)
            ' DefaultTitle is later used by ChooseOutputFile as the proposed output name, e.g.
            ' "D:\books\Tale.docx" gives "Tale".
            DefaultTitle = GetFileNameWithoutExtension(SourceFilePath).Trim

            Return SourceFilePath
        Else
            Return ""
        End If
    End Function
    '-----------------------------------------------------------------------------

    Public Function GetExtension(ByVal s As String) As String
        '获取指定路径的文件扩展名，如果没有则返回空
        Dim trimStartStr As String
        Dim ext_StartAt As Integer          '获取到扩展名的起始位置
        ' Positions from InStrRev are 1-based, so for "book.docx" the dot is at 5 and Mid from 6
        ' returns "docx"; a name without any dot returns "".
        trimStartStr = Trim(s)
        ext_StartAt = InStrRev(trimStartStr, ".")
        If ext_StartAt = 0 Then
            Return ""
        Else
            Return Mid(trimStartStr, ext_StartAt + 1)
        End If

    End Function
    '-----------------------------------------------------------------------------

    Public Function GetDirectoryPath(ByVal s As String) As String
        '获取指定路径的目录，如果没有则返回空
        Dim trimStartStr As String
        Dim ext_StartAt As Integer          '获取到最后一个"\"的位置
        trimStartStr = Trim(s)
        ' Both separator styles count, and Max keeps whichever occurs later, so "D:\books/a.docx"
        ' splits at the slash.
        ext_StartAt = Math.Max(InStrRev(trimStartStr, "\"), InStrRev(trimStartStr, "/"))
        If ext_StartAt = 0 Then
            Return ""
        Else
            ' The separator itself is excluded: "D:\books\a.docx" has its last backslash at 9 and
            ' returns "D:\books"; "D:\a.docx" returns "D:".
            Return Mid(trimStartStr, 1, ext_StartAt - 1)
        End If

    End Function
    '-----------------------------------------------------------------------------

    Public Function GetFileNameWithExtension(ByVal s As String) As String
        '获取指定路径的文件名（含扩展名），如果没有则返回空
        Dim trimStartStr As String
        Dim ext_StartAt As Integer          '获取到最后一个"\"的位置
        trimStartStr = Trim(s)
        ext_StartAt = Math.Max(InStrRev(trimStartStr, "\"), InStrRev(trimStartStr, "/"))
        If ext_StartAt = 0 Then
            Return ""
        Else
            ' "D:\books\a.docx" returns "a.docx"; a bare "a.docx" has no separator and returns ""
            ' rather than the whole string.
            Return Mid(trimStartStr, ext_StartAt + 1)
        End If

    End Function
    '-----------------------------------------------------------------------------

    Public Function GetFileNameWithoutExtension(ByVal s As String) As String
        '获取源文件的主文件名，同并供后续步骤全局使用这个名称作为标注的名字及所有文件的前缀
        Dim trimStartStr As String
        Dim ext_StartAt_from4left As Integer          '获取到最后一个"\"的位置
        Dim ext_StartAt_from4right As Integer          '获取到扩展名的起始位置
        trimStartStr = Trim(s)
        ' Forward slashes are treated like backslashes here, the same way as in GetDirectoryPath.
        ext_StartAt_from4left = Math.Max(InStrRev(trimStartStr, "\"), InStrRev(trimStartStr, "/"))
        ext_StartAt_from4right = InStrRev(trimStartStr, ".")
        If ext_StartAt_from4right <= ext_StartAt_from4left Then
            Return ""
        Else
            ' The name lies between the last backslash and the last dot: "D:\books\a.b.docx" gives
            ' "a.b". Without a backslash the start is 1, so "a.docx" gives "a". A path without any
            ' dot, or whose last dot stands before the last separator, gives an empty string.
            Return Mid(trimStartStr, ext_StartAt_from4left + 1, ext_StartAt_from4right - ext_StartAt_from4left - 1)
        End If

    End Function
    '-----------------------------------------------------------------------------

    Public Function OpenSourceDocument() As String

        '获取源文件全路径，如果取消选择则返回空
        Dim k1 As New System.Windows.Forms.OpenFileDialog()         '指定源文件名
        k1.Filter = UiLocalizer.Resources.GetString("strOpenSourceFilter", UiLocalizer.UiCulture)

        ' FilterIndex is fixed at 2 here, regardless of CurrentSourceKind, unlike
        ' ChooseSourceFile.
        k1.FilterIndex = 2  '默认支持 word2007/10
        k1.RestoreDirectory = True
        k1.Title = BookPages.GeneratorName
        k1.InitialDirectory = BookPages.InitialDirectory                  '指向初始目录
        If k1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim sourcePath As String = k1.FileName


            ' Word is hidden before the document is opened, so the opened document does not appear
            ' in a visible Word window.
            WordApp.Visible = False                                 '使wordApp是透明的


            Dim vfile As Object
            Dim d As DocumentCollectionInterop.IDocumentCollection

            d = WordApp.Documents

            vfile = sourcePath
            ' Only the file name is passed; every other optional Open argument is Type.Missing so
            ' Word applies its own defaults.
            WordDocument = d.Open( _
            vfile, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing, _
            Type.Missing _
           )


            SourceFileName = WordDocument.Name

            Dim i_pos As Integer
            ' The title is taken from the name Word reports for the opened document, split at its
            ' last dot, so "a.b.docx" gives "a.b".
            i_pos = InStrRev(SourceFileName, ".")                  '最后一个"."之前是源文件的主文件名，以"."后是扩展名
            DefaultTitle = Left(SourceFileName, i_pos - 1)        '获取不带扩展名的文件名


            Return sourcePath


        Else

            Return ""
        End If
    End Function

    ''' <summary>
    ''' Works like OpenSourceDocument but uses a fixed Word-only filter, sets no initial directory
    ''' and returns nothing; on cancel no state is changed.
    ''' </summary>
    Public Sub OpenWordDocument()
        '获取源文件全路径，如果取消选择则返回空
        Dim intpos As Integer
        Dim d As New System.Windows.Forms.OpenFileDialog()         '指定源文件名
        d.Filter = "Word2003文件(*.doc)|*.doc|Word2007-2010文件(*.docx)|*.docx|所有文件(*.*)|*.*"

        ' Index 2 is the .docx entry of the three filters listed just above.
        d.FilterIndex = 2  '默认支持 word2007/10
        d.RestoreDirectory = True
        d.Title = BookPages.GeneratorName

        If d.ShowDialog() = Windows.Forms.DialogResult.OK Then
            WordApp.Visible = False                                 '使wordApp是透明的

            With WordApp
                Dim d_doc As Interop.WordDocument

                d_doc = .Documents.Open( _
                d.FileName, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing, _
                Type.Missing _
                )

                ' The document is only published to the shared field after Open returns, so a
                ' failed Open leaves the previous WordDocument in place.
                WordDocument = d_doc

                SourceFileName = WordDocument.Name

                intpos = InStrRev(SourceFileName, ".")                  '最后一个"."之前是源文件的主文件名，以"."后是扩展名
                DefaultTitle = Left(SourceFileName, intpos - 1)        '获取不带扩展名的文件名
            End With
        Else

        End If
    End Sub
    '-----------------------------------------------------------------------------

    Public Function ChooseOutputFile() As String
        Dim kemk As New System.Windows.Forms.SaveFileDialog()   '需要指定保存的文件名
        kemk.Filter = UiLocalizer.Resources.GetString("strOpenOutputFilter", UiLocalizer.UiCulture)           '@2013-6-2 mobi文件
        kemk.FilterIndex = 1                              '默认是 Epub
        kemk.RestoreDirectory = True
        kemk.Title = BookPages.GeneratorName
        kemk.InitialDirectory = BookPages.OutputDirectory                 '指向初始目录
        ' The proposed name follows the target format; for formats outside these two groups the
        ' dialog opens with no file name filled in.
        Select Case ExportFormat
            Case ExportFormat2.Epub2, ExportFormat2.Epub3, ExportFormat2.EpubFixedLayout
                kemk.FileName = DefaultTitle + ".epub"       '根据源文件变化产生新的文件名
            Case ExportFormat2.Mobi7, ExportFormat2.Kf8
                kemk.FileName = DefaultTitle + ".mobi"       '根据源文件变化产生新的文件名
        End Select

        ' The path is returned as chosen; nothing is written here and cancelling returns "".
        If kemk.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return kemk.FileName
        Else
            Return ""
        End If
    End Function
    '-----------------------------------------------------------------------------

    Public Sub UpdateSavePaths()
        Dim trimPath As String

        ' The form's save path text is the single source for both OutputFolder and BookFileName;
        ' "D:\out\book.epub" gives "D:\out" and "book.epub".
        trimPath = Trim(My.Forms.CssDiyForm.tbPathSave.Text)                       '@since 2013-5-6


        OutputFolder = GetDirectoryPath(trimPath)                            '获取目录  D:\
        BookFileName = GetFileNameWithExtension(trimPath)                    '获取文件名 temp200Files
    End Sub

    Public Function ExtractMetadataField(firstStr As String, compareStr As String, CompareStr2 As String) As String
        Dim matchenum As System.Text.RegularExpressions.MatchCollection
        Dim mc As System.Text.RegularExpressions.Match
        Dim varKeyValue As String = ""

        matchenum = System.Text.RegularExpressions.Regex.Matches(compareStr, firstStr)
        For Each mc In matchenum
            ' "." does not cross line breaks, so the group runs to the end of the line; the
            ' trailing CR of a CRLF line is removed by Trim, e.g. "书名：Tale" plus CRLF yields
            ' "Tale".
            varKeyValue = mc.Groups("text").Value.Trim
            If varKeyValue <> "" Then Exit For
        Next

        If varKeyValue = "" Then
            matchenum = System.Text.RegularExpressions.Regex.Matches(CompareStr2, firstStr)
            For Each mc In matchenum
                varKeyValue = mc.Groups("text").Value.Trim
                If varKeyValue <> "" Then Exit For
            Next
        End If

        Return varKeyValue
    End Function

    Public Sub LoadBookMetadata()                                          '得到 书名 等信息（书名，作者，出版社 

        ' A fresh BookMetadata is created on every call, so nothing from a previous book survives
        ' into fields that the matching below leaves empty.
        BookInfo = Nothing
        BookInfo = New Ebook.Metadata.BookMetadata()
        '(Copyright|backcover).txt传入：分别读出书名、作者、出版社、出版日期、ISBN、定价、类别、制作声明、编校团队、版本等
        Dim filePathCopyright As String = TempDirectory + "\copyright.txt"
        Dim filePathBackcover As String = TempDirectory + "\backcover.txt"

        ' Either file being present is enough to take the text path; the other branch fills the
        ' metadata from the current table row instead.
        If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(filePathCopyright) Or Microsoft.VisualBasic.FileIO.FileSystem.FileExists(filePathBackcover) Then
            ' This handler stays active for the rest of the procedure. If only one file exists,
            ' opening the other raises an error that is skipped, its reader stays Nothing and its
            ' text stays "", so matching proceeds on the file that exists.
            On Error Resume Next

            '----------------------------------------------
            Dim copyrightText, backcoverText As String
            Dim compareStr, firstStr As String

            copyrightText = ""                     '检查是否有copyright.txt相关记录
            backcoverText = ""
            Dim txtCopyRight As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(filePathCopyright)
            Dim txtBackCover As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(filePathBackcover)


            copyrightText = txtCopyRight.ReadToEnd
            backcoverText = txtBackCover.ReadToEnd


            firstStr = UiLocalizer.Resources.GetString("strBookTitle", UiLocalizer.UiCulture)
            ' Each pattern has the same shape: built-in Chinese label variants, the localized
            ' label in its original, upper and lower case, then a half- or full-width colon or
            ' slash, then the captured value. The leading (?=\s*) is zero-width and always
            ' succeeds, so it does not anchor the match.
            compareStr = "(?=\s*)(?:(?:[书書报報]\s*[名])|(?:[书書报報]\s*[刊]*\s*[名]*)|(?:[刊]\s*[名]*)|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & "|" & "Title|TITLE)\s*[:：/／]\s*(?<text>.*)"
            BookInfo.Title = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            '-----------------------------------------------------------------------
            firstStr = UiLocalizer.Resources.GetString("strBookSubTitle", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:副\s*[书書报報]*\s*刊*\s*[名]*)|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & "|" & "Subtitle|SUBTITLE)\s*[:：/／] *(?<text>.*)"
            ' The subtitle pattern's result is stored in Creator; each later pattern writes into
            ' the BookInfo property named on its own line, which maintainers must keep in step
            ' when adding fields.
            BookInfo.Creator = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strBookAutor", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[著作]\s*[者])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Language = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strBookTranslator", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[译譯]\s*[者])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Identifier = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strBookIssues", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[刊]\s*[期])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Coverage = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookPublisher", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[出]\s*版\s*[发發]*[行]*[者]*)|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Subject = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookPubdate", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[出]\s*[版]\s*[日]\s*[期])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Relation = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookFormat", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[开開]\s*[本])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Date = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookPages", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[页頁]\s*[码碼])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Pages = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookWordCounts", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[字]\s*[数數])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Format = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = "ISBN"
            ' Unlike the other labels, ISBN also accepts plain whitespace as separator, so "ISBN
            ' 978..." matches without a colon.
            compareStr = "(?=\s*)(?:(?:[Ii]\s*[Ss]\s*[Bb]\s*[Nn])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[\s:：/／] *(?<text>.*)"
            BookInfo.Rights = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookPrice", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[定]\s*[价價])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Contributor = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strBookBooktype", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[类類]\s*[别別])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.SeriesName = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strMakingNotice", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[制製]\s*[作]\s*[声聲]\s*[明])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            ' This value is overwritten a few lines below by the Notice column, so the Notice
            ' column decides the final Version.
            BookInfo.Version = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strMakingTeam", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[编編]*\s*[校]*\s*[团團]\s*[队隊])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.TocPath = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strMakingCreator", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[排]*\s*[版]*\s*[制製]\s*[作])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.SeriesIndex = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strMakingVer", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[制製]*\s*[作]*\s*[版]\s*[本])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.FilePath = ExtractMetadataField(compareStr, copyrightText, backcoverText)


            firstStr = UiLocalizer.Resources.GetString("strMakingDate", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[制製]*\s*[作]*\s*[时時]\s*[间間])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.SortKey = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            firstStr = UiLocalizer.Resources.GetString("strMakingLast", UiLocalizer.UiCulture)
            compareStr = "(?=\s*)(?:(?:[更]*\s*[新]*\s*[时時]\s*[间間])|" + firstStr & "|" & firstStr.ToUpper & "|" & firstStr.ToLower & ")\s*[:：/／] *(?<text>.*)"
            BookInfo.Editor = ExtractMetadataField(compareStr, copyrightText, backcoverText)

            '  从 notice 中得到 部分数据：@since 2013-5-6
            BookInfo.Version = Trim(BookTable.Rows(CurrentRowIndex).Item("Notice").ToString)

            ' With the error handler active, closing a reader that was never opened is skipped
            ' rather than failing.
            txtCopyRight.Close()
            txtBackCover.Close()
        Else                '如果文件不存在，则需要从数据库中获取相关信息。@since 2013-4-10
            LoadMetadataFromRow(CurrentRowIndex)

        End If

        ' Applies to both branches: when neither source filled SeriesIndex, the contributor column
        ' is used; a database NULL converts to "" through ToString.
        If BookInfo.SeriesIndex = "" Then     '防止数据库中是 NULL 的情况。
            BookInfo.SeriesIndex = Trim(BookTable.Rows(CurrentRowIndex).Item("contributor").ToString)
        End If

        Dim intExikt_cssProjName As String = Trim(BookTable.Rows(CurrentRowIndex).Item("cssname").ToString)
        ' DIY style names are made unique per book by prefixing SeriesIndex, e.g. "TeamA" +
        ' "EpubSTAR-DIY".
        If intExikt_cssProjName = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture) Or intExikt_cssProjName = "EpubSTAR-DIY" Then
            '@since 2011-12-23
            intExikt_cssProjName = BookInfo.SeriesIndex + intExikt_cssProjName
        Else
            ' For other names starting with one of these prefixes, the part in parentheses is
            ' reduced to its date: "EpubSTAR Blue(x,2012)" becomes "EpubSTAR Blue(2012)". The
            ' author group is greedy, so the split happens at the last comma; names that do not
            ' match are returned unchanged.
            Dim reRegex As String = "(?<name>^(小鹿|EpubSTAR|epubstar|EPUBSTAR|EpubStar|epubStar|Epubstar).*)\((?<author>.*),(?<date>.*)\)"
            Dim repl As String = "${name}" + "(${date})"
            intExikt_cssProjName = System.Text.RegularExpressions.Regex.Replace(intExikt_cssProjName, reRegex, repl)
        End If

        BookInfo.NavPath = intExikt_cssProjName                 '在源文件配置信息中设置css_proj名称

        ' "s" is the sortable date pattern, so the stamp is built from a yyyy-MM-ddTHH:mm:ss
        ' string of the current time.
        BookInfo.Description = "EpubSTAR-" + StripDateSeparators(Format(Now, "s"))       '制作程序：添加时间戳，@since 2012-8-3
        ' Replaces any Editor value extracted from the text files with the current time in the
        ' invariant sortable format.
        BookInfo.Editor = Now.ToString("s", System.Globalization.DateTimeFormatInfo.InvariantInfo)      '最后更新时间

    End Sub
    '-----------------------------------------------------------------------------
End Module
End Namespace
