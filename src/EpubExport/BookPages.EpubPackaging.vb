' Packages an exported book as EPUB or Kindle output. It builds the OPF package document as one
' string and saves it through Word as UTF-8 text, writes the fixed mimetype, META-INF container
' and cover XHTML files, and then writes a batch file that a zip, wzzip or kindlegen tool runs to
' produce the final file. Every member reads module-level state such as BookInfo, ChapterItems,
' Indent and the directory fields, so that state must be set before any call. The zip commands
' archive whatever BookDirectory holds when they run, so the files they should include must be
' written before them. The packaging steps report their result by recolouring and retexting
' ProgressForm.lblInfo, or by a message box for Kindle.
Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Builds each OPF section (metadata, manifest, spine, guide) as a separate string and joins
    ''' them in document order at the end, then saves the result as content.opf in OutputFolder2.
    ''' </summary>
    Public Sub BuildOpfPackage()
        ' The package root's unique-identifier names BookID, which must match the id on the
        ' dc:identifier element in the metadata block.
        Dim strPackage As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf _
                & "<package xmlns=""http://www.idpf.org/2007/opf"" unique-identifier=""BookID"" version=""2.0"">" & vbCrLf
        Dim strMetadata As String
        ' Each BookInfo value fills one dc element in the fixed order shown. The cover meta names
        ' cover.jpg, the same image that WriteCoverPage loads from the Images folder.
        strMetadata = Indent & "<metadata xmlns:dc=""http://purl.org/dc/elements/1.1/"" xmlns:opf=""http://www.idpf.org/2007/opf"">" & vbCrLf _
                & Indent & Indent & "<dc:title>" & BookInfo.Title & "</dc:title>" & vbCrLf _
                & Indent & Indent & "<dc:contributor opf:role=""cre"">" & BookInfo.SeriesIndex & "</dc:contributor>" & vbCrLf _
                & Indent & Indent & "<dc:date opf:event=""creation"">" & BookInfo.SortKey & "</dc:date>" & vbCrLf _
                & Indent & Indent & "<dc:creator opf:role=""aut"">" & BookInfo.Language & "</dc:creator>" & vbCrLf _
                & Indent & Indent & "<dc:type>" & BookInfo.SeriesName & "</dc:type>" & vbCrLf _
                & Indent & Indent & "<dc:description>" & BookInfo.Publisher & "</dc:description>" & vbCrLf _
                & Indent & Indent & "<dc:publisher>" & BookInfo.Subject & "</dc:publisher>" & vbCrLf _
                & Indent & Indent & "<dc:date opf:event=""publication"">" & BookInfo.Relation & "</dc:date>" & vbCrLf _
                & Indent & Indent & "<dc:language>chinese</dc:language>" & vbCrLf _
                & Indent & Indent & "<dc:identifier id=""BookID"" opf:scheme=""UUID"">urn:uuid:" & BookInfo.Description & "</dc:identifier>" & vbCrLf _
                & Indent & Indent & "<meta name=""cover"" content=""cover.jpg""/>" & vbCrLf _
                & Indent & Indent & "<meta name=""" & GeneratorName & " version"" content=""" & GeneratorVersion & """/>" & vbCrLf _
                & Indent & "</metadata>" & vbCrLf
        Dim strManifest As String
        strManifest = Indent & "<manifest>" & vbCrLf

        Dim strNcx As String
        ' The id "ncx" here is what the spine's toc="ncx" attribute points to, so the two must
        ' change together.
        strNcx = Indent & Indent & "<item id=""ncx"" href=""toc.ncx"" media-type=""application/x-dtbncx+xml""/>" & vbCrLf

        Dim strCssFile As String
        strCssFile = Indent & Indent & "<item id=""" & StylesheetName & """ href=""Styles/" & StylesheetName & """ media-type=""text/css""/>" & vbCrLf

        Dim strImageItem As String = ""
        Dim b As Int32
        ' ImageFileNames is read from index 1 through ImageCount2, so index 0 is never used, and a
        ' count of 0 adds no items. Each name serves as both id and href, and every image is
        ' declared image/jpeg.
        For b = 1 To ImageCount2
            strImageItem = strImageItem _
                & Indent & Indent & "<item id=""" & ImageFileNames(b) & """ href=""Images/" & ImageFileNames(b) & """ media-type=""image/jpeg""/>" & vbCrLf
        Next

        Dim strContentItem0 As String = ""
        Dim strContentItem As String = ""

        ' The cover is kept in its own string so that it comes before the title page in both the
        ' manifest and the spine.
        strContentItem0 = Indent & Indent & "<item id=""cover.xhtml"" href=""Text/cover.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf
        strContentItem = Indent & Indent & "<item id=""titlepage.xhtml"" href=""Text/titlepage.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf

        ' The spine below applies the same HideContentsEntry test, so the contents page is either
        ' in both lists or in neither.
        If Not HideContentsEntry Then
            strContentItem = strContentItem _
                    + Indent & Indent & "<item id=""contents.xhtml"" href=""Text/contents.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf
        End If

        Dim strContentFile As String = ""
        Dim n As Ebook.Navigation.NavPoint
        ' Each chapter label becomes both the manifest id and the file name under Text. Labels
        ' must therefore match the written chapter files and be usable as XML ids; two equal
        ' labels would give duplicate ids.
        For Each n In ChapterItems
            strContentFile = strContentFile _
                    & Indent & Indent & "<item id=""" & n.Label & """ href=""Text/" & n.Label & """ media-type=""application/xhtml+xml""/>" & vbCrLf
        Next

        Dim strManiEnd As String
        strManiEnd = Indent & "</manifest>" & vbCrLf
        Dim strManifest0 As String
        ' Manifest order: NCX, stylesheet, images, cover, title page, optional contents page,
        ' chapters.
        strManifest0 = strManifest & strNcx & strCssFile & strImageItem & strContentItem0 _
                        & strContentItem & strContentFile & strManiEnd

        Dim strSpine As String
        strSpine = Indent & "<spine toc=""ncx"">" & vbCrLf
        Dim strSpineContentItem0 As String
        strSpineContentItem0 = Indent & Indent & "<itemref idref=""cover.xhtml""/>" & vbCrLf
        Dim strSpineContentItem As String
        strSpineContentItem = Indent & Indent & "<itemref idref=""titlepage.xhtml""/>" & vbCrLf

        If Not HideContentsEntry Then
            strSpineContentItem = strSpineContentItem _
                        & Indent & Indent & "<itemref idref=""contents.xhtml""/>" & vbCrLf
        End If

        Dim strSpineContentFile As String = ""
        Dim m As Ebook.Navigation.NavPoint
        ' The spine follows ChapterItems order, which sets the reading order after the cover, the
        ' title page and the optional contents page.
        For Each m In ChapterItems
            strSpineContentFile = strSpineContentFile _
                    & Indent & Indent & "<itemref idref=""" & m.Label & """/>" & vbCrLf
        Next

        Dim strSpineEnd As String
        strSpineEnd = Indent & "</spine>" & vbCrLf
        Dim strSpine0 As String
        strSpine0 = strSpine & strSpineContentItem0 & strSpineContentItem _
                    & strSpineContentFile & strSpineEnd

        Dim strGuide As String
        ' The guide references are fixed and do not depend on HideContentsEntry.
        strGuide = Indent & "<guide>" & vbCrLf _
                & Indent & Indent & "<reference type=""cover"" title=""Cover"" href=""Text/cover.xhtml""/>" & vbCrLf _
                & Indent & Indent & "<reference type=""toc"" title=""Table of Contents"" href=""Text/contents.xhtml""/>" & vbCrLf _
                & Indent & "</guide>" & vbCrLf

        Dim strPackEnd As String
        strPackEnd = "</package>" & vbCrLf
        Dim strAll As String
        strAll = strPackage & strMetadata & strManifest0 & strSpine0 & strGuide & strPackEnd

        ' Word stays hidden while the text is inserted and saved, and is shown again after the
        ' document closes.
        WordApp.Visible = False
        ''创建文档，输入文本，并保存
        Dim wdDoc As Interop.WordDocument
        wdDoc = WordApp.Documents.Add()
        With wdDoc
            ' The selection is reached late-bound through CObj. Collapsing to the end and then
            ' calling InsertAfter places the whole OPF text into the new, empty document.
            With CObj(wdDoc).Selection
                .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                .InsertAfter(strAll)
            End With

            '导出content.opf文件
            SaveDocumentAs("content.opf", OutputFolder2)
            .Close()
        End With
        WordApp.Visible = True
    End Sub

    ''' <summary>
    ''' Saves WordDocument as plain text with code page 65001, which is UTF-8. The folder and file
    ''' name are joined with a backslash, so folderPath must not end with one.
    ''' </summary>
    Public Sub SaveDocumentAs(ByVal fileName As String, ByVal folderPath As String)
        ''另存为Unicode编码文件,只有保存为文本文件方式时选择文件编码为Unicode才有效
        WordDocument.SaveAs(folderPath + "\" + fileName, Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatText, , , , , , , , , , 65001, , False)
    End Sub
    ''' <summary>
    ''' File.CreateText overwrites any existing file and writes UTF-8. WriteLine adds a line break
    ''' after strInput.
    ''' </summary>
    Public Sub WriteTextFile(ByVal buildFileName As String, ByVal buildFilePath As String, ByVal strInput As String)
        Dim sw As System.IO.StreamWriter
        sw = System.IO.File.CreateText(buildFilePath + "\" + buildFileName)
        sw.WriteLine(strInput)

        sw.Close()
    End Sub
    Public Sub WriteMimetype()
        ' Passing False for append replaces any earlier mimetype file.
        Dim sw As New System.IO.StreamWriter(BookDirectory + "\mimetype", False, System.Text.Encoding.ASCII)
        ' Write, not WriteLine, so the file holds exactly the media type with no trailing newline.
        ' The text is plain ASCII, written with no byte-order mark.
        sw.Write("application/epub+zip")
        sw.Close()
    End Sub
    Public Sub WriteContainerXml()
        ' The rootfile full-path expects content.opf under OEBPS relative to the archive root, so
        ' the OPF must end up there inside the zip.
        Dim sw As New System.IO.StreamWriter(MetaInfDirectory + "\container.xml", False, System.Text.Encoding.Default)
        sw.WriteLine("<?xml version=""1.0"" encoding=""UTF-8""?>")
        sw.WriteLine("<container version=""1.0"" xmlns=""urn:oasis:names:tc:opendocument:xmlns:container"">")
        sw.WriteLine(Indent & "<rootfiles>")
        sw.WriteLine(Indent & Indent & "<rootfile full-path=""OEBPS/content.opf"" media-type=""application/oebps-package+xml""/>")
        sw.WriteLine(Indent & "</rootfiles>")
        sw.WriteLine("</container>")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Writes a two-line batch into BookDirectory, runs it hidden from that directory, and reports
    ''' the result on the progress label.
    ''' </summary>
    Public Sub BuildEpubZipShell()
        Dim sw As New System.IO.StreamWriter(BookDirectory + "\epubcab.bat", False, System.Text.Encoding.Default)
        Dim shellepubcab As String
        Dim epubDirectory As String
        ' An empty OutputFolder makes the archive land in AppDirectory.
        If OutputFolder <> "" Then
            epubDirectory = OutputFolder
        Else
            epubDirectory = AppDirectory
        End If
        ' The mimetype file is added in a command of its own, before anything else, so that it
        ' becomes the archive's first entry as EPUB readers expect. The second command then adds
        ' the rest of "." recursively and uses -x to skip the batch file and mimetype.
        shellepubcab = """" + AppDirectory + "\zip"" -oxqm """ + epubDirectory + "\" + BookFileName + """ mimetype"
        sw.WriteLine(shellepubcab)
        shellepubcab = """" + AppDirectory + "\zip"" -rm """ + epubDirectory + "\" + BookFileName + """ . -x epubcab.bat mimetype"
        sw.WriteLine(shellepubcab)
        sw.Close()


        ' ChDrive is needed only when the path begins with a drive letter, for example "D:\book".
        ' ChDir makes the "." in the batch refer to BookDirectory. The two lines at the end
        ' restore AppDirectory.
        If Mid(BookDirectory, 2, 1) = ":" Then ChDrive(Microsoft.VisualBasic.Left(BookDirectory, 2))
        ChDir(BookDirectory)
        Dim r As Object
        r = StartHiddenProcess(BookDirectory + "\epubcab.bat")
        If r = 0 Then
            ' The yellow label with the retry text is the failure branch and the green label with
            ' the book name is the success branch. Height and alignment are the same in both.
            ProgressForm.lblInfo.BackColor = System.Drawing.Color.LightYellow
            ProgressForm.lblInfo.Height = 126
            ProgressForm.lblInfo.TextAlign = ContentAlignment.MiddleCenter
            ProgressForm.lblInfo.Text = "mimetype打包不成功！抱歉，请重新生成epub文件。" & vbCrLf & "请点我退出。"
        Else
            ProgressForm.lblInfo.BackColor = System.Drawing.Color.LimeGreen
            ProgressForm.lblInfo.Height = 126
            ProgressForm.lblInfo.TextAlign = ContentAlignment.MiddleCenter
            ProgressForm.lblInfo.Text = BookFileName & "已成功生成，谢谢使用！" & vbCrLf & "请点我退出。"
        End If
        If Mid(AppDirectory, 2, 1) = ":" Then ChDrive(Microsoft.VisualBasic.Left(AppDirectory, 2))
        ChDir(AppDirectory)
    End Sub
    ''' <summary>
    ''' Writes the same batch as BuildEpubZipShell but decides success from the batch's exit code.
    ''' That code is readable because StartHiddenProcess waits for the process to exit before
    ''' returning it.
    ''' </summary>
    Public Sub BuildEpubZipProcess()
        Dim sw As New System.IO.StreamWriter(BookDirectory + "\epubcab.bat", False, System.Text.Encoding.Default)
        Dim shellepubcab As String
        Dim epubDirectory As String
        If OutputFolder <> "" Then
            epubDirectory = OutputFolder
        Else
            epubDirectory = AppDirectory
        End If
        shellepubcab = """" + AppDirectory + "\zip"" -oxqm """ + epubDirectory + "\" + BookFileName + """ mimetype"
        sw.WriteLine(shellepubcab)
        shellepubcab = """" + AppDirectory + "\zip"" -rm """ + epubDirectory + "\" + BookFileName + """ . -x epubcab.bat mimetype"
        sw.WriteLine(shellepubcab)
        sw.Close()

        If Mid(BookDirectory, 2, 1) = ":" Then ChDrive(Microsoft.VisualBasic.Left(BookDirectory, 2))
        ChDir(BookDirectory)
        Dim objProcess As System.Diagnostics.Process
        objProcess = StartHiddenProcess(BookDirectory + "\epubcab.bat")
        If objProcess.ExitCode <> 0 Then
            ProgressForm.lblInfo.BackColor = System.Drawing.Color.LightYellow
            ProgressForm.lblInfo.Height = 126
            ProgressForm.lblInfo.TextAlign = ContentAlignment.MiddleCenter
            ProgressForm.lblInfo.Text = "mimetype打包不成功！抱歉，请重新生成epub文件。" & vbCrLf & "请点我退出。"
        Else
            ProgressForm.lblInfo.BackColor = System.Drawing.Color.LimeGreen
            ProgressForm.lblInfo.Height = 126
            ProgressForm.lblInfo.TextAlign = ContentAlignment.MiddleCenter
            ProgressForm.lblInfo.Text = BookFileName & "已成功生成，谢谢使用！" & vbCrLf & "请点我退出。"
        End If
        If Mid(AppDirectory, 2, 1) = ":" Then ChDrive(Microsoft.VisualBasic.Left(AppDirectory, 2))
        ChDir(AppDirectory)
    End Sub
    ''' <summary>
    ''' Runs kindlegen on ContentOpfPath through a one-line batch, then moves the built book from
    ''' OutputFolder2 to the output folder.
    ''' </summary>
    Public Sub BuildKindleBook()
        Dim strBatFileName As String = BookDirectory + "\kindlecab.bat"
        Dim sw As New System.IO.StreamWriter(strBatFileName, False, System.Text.Encoding.Default)
        Dim shellKindle As String
        Dim kindlegenName As String
        ' ExportFormat 4 selects kindlegen; any other value selects kindlegen1.1.
        kindlegenName = Microsoft.VisualBasic.IIf(ExportFormat = 4, "kindlegen", "kindlegen1.1")
        Dim kindlegenPath As String
        Dim mobiPath As String
        Dim OPFPath As String
        Dim compression As String
        Dim verbose As String
        Dim coverImage As String
        Dim thumbNail As String
        Dim Filelist As String
        Dim LOGFileName As String

        ' An example of the assembled line: "<AppDirectory>\kindlegen" "<ContentOpfPath>" -o
        ' "<BookFileName>" -c2 -verbose >kindle.txt. The cover, thumbnail and file-list parts are
        ' empty, so they add nothing.
        kindlegenPath = """" + AppDirectory + "\" + kindlegenName + """"
        OPFPath = " """ + ContentOpfPath + """"
        mobiPath = " -o """ + BookFileName + """"
        compression = " -c2"
        verbose = " -verbose"
        coverImage = ""
        thumbNail = ""
        Filelist = ""
        ' The redirect writes the tool's output to kindle.txt in the working directory. This
        ' method does not change that directory.
        LOGFileName = " >kindle.txt"

        shellKindle = kindlegenPath & OPFPath & mobiPath & compression _
                        & verbose & coverImage & thumbNail _
                        & Filelist & LOGFileName

        ' Debug.Print is compiled only into debug builds.
        Debug.Print(shellKindle)
        sw.WriteLine(shellKindle)
        sw.Close()

        Dim objProcess As System.Diagnostics.Process
        ' A nonzero exit code from the batch shows the failure box, and no file is moved.
        objProcess = StartHiddenProcess(strBatFileName)
        If objProcess.ExitCode <> 0 Then
            MsgBox("打包不成功！抱歉，请重新生成epub文件。")
        Else
            Dim sourceFilePath As String
            Dim destFilePath As String
            ' The move expects the generated book in OutputFolder2. Passing True overwrites a book
            ' of the same name in OutputFolder, or in AppDirectory when OutputFolder is empty.
            sourceFilePath = OutputFolder2 + "\" + BookFileName
            destFilePath = IIf(OutputFolder <> "", OutputFolder, AppDirectory) + "\" + BookFileName
            ' If the book is missing, a localized not-found prompt is shown together with the path
            ' that was checked.
            If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(sourceFilePath) Then
                Microsoft.VisualBasic.FileIO.FileSystem.MoveFile(sourceFilePath, destFilePath, True)
            Else
                MsgBox(Localization.UiLocalizer.Resources.GetString("PromptFileNotFound", Localization.UiLocalizer.UiCulture) & vbCrLf & sourceFilePath, _
                MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
            End If

        End If


    End Sub
    ''' <summary>
    ''' Starts the batch with no window, blocks until it exits, and returns the Process, so callers
    ''' can read ExitCode. The return type is Object, so callers may assign it to either Object or
    ''' Process.
    ''' </summary>
    Private Function StartHiddenProcess(ByVal appPath As String) As Object
        'Start the application.
        ' Outside Windows the batch lines run through sh, without the byte-order mark and with
        ' "\" separators read as "/".
        Dim proc_info As New System.Diagnostics.ProcessStartInfo(IIf(Environment.OSVersion.Platform = PlatformID.Win32NT, appPath, "sh"), IIf(Environment.OSVersion.Platform = PlatformID.Win32NT, "", "-c ""sed '1s/^\xef\xbb\xbf//' '" & appPath.Replace("\", "/") & "' | tr '\\\\' / | sh"""))
        ' UseShellExecute must be False for CreateNoWindow to take effect.
        proc_info.UseShellExecute = False
        proc_info.CreateNoWindow = True
        proc_info.WindowStyle = ProcessWindowStyle.Hidden

        Dim app_process As Process = Process.Start(proc_info)

        'Wait for the process to exit.
        app_process.WaitForExit()

        Return app_process
    End Function
    ''' <summary>
    ''' Writes a wzzip batch into TempDirectory. It adds mimetype by absolute path first and then
    ''' the contents of TempDirectory\DefaultTitle recursively, so that folder's files sit at the
    ''' archive root.
    ''' </summary>
    Public Sub BuildEpubWithWzzip()
        Dim sw As New System.IO.StreamWriter(TempDirectory + "\epubcab.bat", False, System.Text.Encoding.Default)
        Dim shellepubcab As String
        Dim epubDirectory As String
        If OutputFolder <> "" Then
            epubDirectory = OutputFolder
        Else
            epubDirectory = AppDirectory
        End If
        shellepubcab = """" + AppDirectory + "\wzzip"" -oxqb """ + epubDirectory + "\" + BookFileName + """ """ + TempDirectory + "\mimetype"""
        sw.WriteLine(shellepubcab)    '将其添加到bat文件中，因为它是BAT文件的内容所以要特殊处理一下
        ' Content and Images 后加 /* 去掉该目录，否则Cover在目录中
        shellepubcab = """" + AppDirectory + "\wzzip"" -rpb """ + epubDirectory + "\" + BookFileName + """ """ + TempDirectory + "\" + DefaultTitle + "\*.*"""
        sw.WriteLine(shellepubcab)    '将其添加到bat文件中，因为它是BAT文件的内容所以要特殊处理一下
        sw.Close()

        '启动批处理文件
        If Mid(epubDirectory, 2, 1) = ":" Then ChDrive(Microsoft.VisualBasic.Left(epubDirectory, 2))
        ' The working directory changes to the output folder here and is not restored by this
        ' method.
        ChDir(epubDirectory)

        Dim r As Object
        ' With Wait set to False, Shell returns the new process ID at once, so the label test
        ' below reflects only whether the batch started, not whether it finished.
        r = Shell(TempDirectory + "\epubcab.bat", AppWinStyle.Hide, False)
        If r = 0 Then
            ProgressForm.lblInfo.BackColor = System.Drawing.Color.LightYellow
            ProgressForm.lblInfo.Height = 126
            ProgressForm.lblInfo.TextAlign = ContentAlignment.MiddleCenter
            ProgressForm.lblInfo.Text = "mimetype打包不成功！抱歉，请重新生成epub文件。" & vbCrLf & "请点我退出。"
        Else
            ProgressForm.lblInfo.BackColor = System.Drawing.Color.Green
            ProgressForm.lblInfo.Height = 126
            ProgressForm.lblInfo.TextAlign = ContentAlignment.MiddleCenter
            ProgressForm.lblInfo.Text = BookFileName & "已成功生成，谢谢使用！" & vbCrLf & "请点我退出。"
        End If
    End Sub
    ''' <summary>
    ''' Writes cover.xhtml into OutputFolder3: the XHTML header, a head with a title and a
    ''' stylesheet link, a body holding the cover image, and the footer.
    ''' </summary>
    Public Sub WriteCoverPage()
        Const cover1Name As String = "cover"
        ' The resource is looked up without a culture argument, so the current UI culture decides
        ' the heading text.
        Dim headingCover As String = Localization.UiLocalizer.Resources.GetString("strHeadingCovr")
        Dim strHead As String
        Dim htmlHead As String

        ' ChrW(60) is "<". The body opened here is expected to be closed by GetXhtmlFooter.
        strHead = ChrW(60) & "head>" & vbCrLf _
                & "  " & ChrW(60) & "title>" & headingCover & ChrW(60) & "/title>" & vbCrLf _
                & "  " & ChrW(60) & "link href=""" + StylesheetFolder & "/" & StylesheetName + """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf _
                & ChrW(60) & "/head>" & vbCrLf & vbCrLf _
                & ChrW(60) & "body>" & vbCrLf

        htmlHead = strHead

        Dim textbookNameSecond As String
        ' The alt text is the escaped title followed directly by the heading, with no separator.
        ' For example, the title "A&B" and the heading "Cover" give "A&amp;BCover". The image path
        ' ../Images climbs out of Text, matching the manifest layout.
        textbookNameSecond = "<div class=""cover""><img alt=""" & System.Security.SecurityElement.Escape(BookInfo.Title) & headingCover _
                    & """ class=""cover"" src=""../Images/cover.jpg"" /></div>"

        Dim cover1File1 As System.IO.StreamWriter
        ' CreateText overwrites any existing cover file and writes UTF-8 without a byte-order
        ' mark.
        cover1File1 = System.IO.File.CreateText(OutputFolder3 + "\" + cover1Name + ".xhtml")


        cover1File1.WriteLine(GetXhtmlHeader())
        cover1File1.WriteLine(htmlHead)
        cover1File1.WriteLine(textbookNameSecond)
        cover1File1.WriteLine(GetXhtmlFooter())
        cover1File1.Close()
    End Sub

End Module
End Namespace
