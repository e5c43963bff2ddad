' Copies the pictures embedded in a Word document into the book's image folder, and builds
' table-of-contents entries from heading paragraphs. ExtractDocumentFiles saves a .doc as filtered
' HTML or unzips a renamed .docx, then calls RenameImageFiles. RenameImageFiles drops a tiny first
' picture, pads picture numbers to three digits, sorts the names, and sets ImageFileNames and
' ImageCount2 in the shared BookPages state. The copy loop reads that state afterwards.
' ScanImageFiles and LoadFileList fill the same shared array by Dir enumeration, and AddTocEntry
' reads and advances the shared navigation counters.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Namespace HtmlExport
Partial Module DocumentExporter

#Region "SaveAsPictures"

    '保存散图
    Public Sub ExtractDocumentFiles(ByVal JS As Interop.WordDocument, ByVal PrgB As System.ComponentModel.BackgroundWorker)
        Dim strFileName, strDirName, OldFDPath, OldName As String
        Dim s8 As String

        ' An edition level of None stops the method before the document is touched, so nothing is
        ' extracted or copied.
        If EpubExport.BookPages.Edition.Level = EpubExport.BookPages.CssItem.None Then : Exit Sub
        End If

        '激活并保存当前文档
        PrepareInlineImages(JS)


        '把doc转化为html，目的是分开图片，得到散图
        Dim FileType As String = EpubExport.BookPages.GetExtension(JS.Name)
        ' Only "doc" and "docx" are handled; for any other extension neither branch assigns
        ' strDirName or s8.
        Select Case FileType

            Case "doc"

                strFileName = EpubExport.BookPages.DefaultTitle
                strDirName = EpubExport.BookPages.TempDirectory & "\" & strFileName '生成临时文件夹的名字，目的是把散图单独放一个文件夹中。
                ' Filtered HTML writes the pictures as separate files, and the code then looks for
                ' them in the folder named after the page with ".files" appended.
                JS.SaveAs(strDirName & ".htm", Microsoft.Office.Interop.Word.WdSaveFormat.wdFormatFilteredHTML) '把doc另存为html
                JS.Close() '关闭文档
                s8 = "*.*"
                strDirName = strDirName & ".files"

            Case "docx"

                ' A .docx is a zip package, so it is closed, renamed to .zip and unpacked; after
                ' this the original file exists only under the .zip name.
                OldFDPath = JS.FullName
                OldName = Regex.Replace(OldFDPath, "\.docx$", ".zip")
                Dim NewFDPath = EpubExport.BookPages.TempDirectory & "\" & EpubExport.BookPages.GetFileNameWithoutExtension(JS.Name)
                JS.Close()

                ' Any leftover .zip is deleted first because Rename raises an error when the
                ' target path already exists.
                If FileIO.FileSystem.FileExists(OldName) Then FileIO.FileSystem.DeleteFile(OldName)

                Rename(OldFDPath, OldName)
                Dim waitR = Ebook.Text.FileEncodings.Unzip(OldName, NewFDPath)
                ' A Nothing result from Unzip is taken as failure, and the method leaves before
                ' any picture is copied.
                If waitR Is Nothing Then MsgBox("Extract failed!") : Exit Sub
                s8 = "*.*"
                ' Pictures inside a .docx package sit under word\media, which becomes the source
                ' folder.
                strDirName = NewFDPath & "\word\media\"

        End Select

        If Not FileIO.FileSystem.DirectoryExists(strDirName) Then Exit Sub

        '得到图片数目，散图的个数
        RenameImageFiles(strDirName, s8)


        ' Only the first ImageCount2 names are copied, and RenameImageFiles may cap that below the
        ' array length depending on the edition level.
        If EpubExport.BookPages.ImageFileNames.Length > 0 Then
            For i11 As Integer = 0 To EpubExport.BookPages.ImageCount2 - 1 Step 1

                ' The counter starts at zero, so with 12 pictures the first message reads "0/12"
                ' and the last "11/12".
                EpubExport.BookPages.ReportStepProgress(PrgB, True, String.Format(Localization.UiLocalizer.Resources.GetString("PromptMGetPicinfo", Localization.UiLocalizer.UiCulture) & "{0}/{1}", i11.ToString, EpubExport.BookPages.ImageCount2.ToString)) '进度条

                ' A backslash is inserted only when the folder path does not already end in one,
                ' so both the .files path and the media path join correctly.
                Dim SrcFullname As String = strDirName & IIf(Right(strDirName, 1) = "\", "", "\") & EpubExport.BookPages.ImageFileNames(i11)
                Dim DestFullname As String = EpubExport.BookPages.ImagesDirectory & "\" & EpubExport.BookPages.ImageFileNames(i11)

                FileCopy(SrcFullname, DestFullname)
            Next i11
        End If

    End Sub

    ''' <summary>
    ''' Reports a picture as tiny when both its height and its width are below a configured pixel
    ''' threshold; a missing file gives False.
    ''' </summary>
    Public Function IsTinyImage(ByVal strPath As String) As Boolean
        IsTinyImage = False
        Dim xx As Integer
        If FileIO.FileSystem.FileExists(strPath) Then
            Dim Image1 As System.Drawing.Image
            ' The bytes are read into memory first, so the file is not held open by the Image, and
            ' RenameImageFiles can delete it right after.
            Image1 = System.Drawing.Image.FromStream(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(strPath)))
            xx = CInt(EpubExport.BookPages.ReadConfigValue("Options", "ImageBasicPixel", Nothing))
            ' A negative configured value falls back to 5, so by default a 4×4 picture is tiny,
            ' but a 4×10 picture is not.
            If xx < 0 Then xx = 5
            If Image1.Size.Height < xx And Image1.Size.Width < xx Then
                IsTinyImage = True
            End If
            Image1.Dispose()
        End If
        Return IsTinyImage
    End Function

    ''' <summary>
    ''' Normalises picture file names in a folder and fills ImageFileNames with the bare names,
    ''' sorted, and with ImageCount2 capped by edition level.
    ''' </summary>
    Public Sub RenameImageFiles(ByVal strPath1 As String, ByVal strImage As String)

        ' Only image1.png is checked for tininess, and it is deleted before enumeration so it
        ' never enters the list.
        Dim strTemp As String = strPath1 & IIf(Right(strPath1, 1) = "\", "", "\") & "image1.png"
        If FileIO.FileSystem.FileExists(strTemp) Then
            If IsTinyImage(strTemp) Then FileIO.FileSystem.DeleteFile(strTemp)
        End If

        ' GetFiles returns full paths; each entry is cut to its file name below, while strnewstr
        ' keeps the full path for the rename.
        EpubExport.BookPages.ImageFileNames = System.IO.Directory.GetFiles(strPath1, strImage)  ' 取得strPath1目录下符合strImage条件的文件
        If EpubExport.BookPages.ImageFileNames.Length > 0 Then
            Dim imgnameold, strnewstr As String

            '图片命名image01,image02……, 需要统一为image001的命名
            Dim word1 As String = "", word2 As String = "", word3 As String = ""

            For d11 = 1 To EpubExport.BookPages.ImageFileNames.Length
                imgnameold = EpubExport.BookPages.ImageFileNames(d11 - 1)
                strnewstr = imgnameold
                EpubExport.BookPages.ImageFileNames(d11 - 1) = EpubExport.BookPages.GetFileNameWithExtension(imgnameold)

                ' The three named groups are the only groups, so they are numbered 1 to 3 in order
                ' and the Groups(1..3) lookups below hit them.
                Dim reg As New System.Text.RegularExpressions.Regex("(?<image>image)(?<d>\d{1,3})(?<else>\.[^.]*)")

                Dim m1 As System.Text.RegularExpressions.Match = reg.Match(EpubExport.BookPages.ImageFileNames(d11 - 1))

                '　如果有成功匹配 
                If m1.Success Then

                    'm1.Groups(1).Value第一个"()"内的数据:  "image" 
                    word1 = m1.Groups(1).Value
                    'm1.Groups(2).Value第二个"()"内的数据: "002" 
                    word2 = m1.Groups(2).Value
                    'm1.Groups(3).Value第三个"()"内的数据: ".xxxx" 
                    word3 = m1.Groups(3).Value

                End If


                ' Names with one or two digits are padded: "image7.png" becomes "image007.png" and
                ' "image12.png" becomes "image012.png". Three-digit names are left as they are.
                If m1.Success AndAlso Len(word2) < 3 Then
                    EpubExport.BookPages.ImageFileNames(d11 - 1) = word1 & Format$(Val(word2), "000") & word3

                    Dim OldMGFipth As String = strnewstr, NewMGFipth As String = strPath1 & IIf(Right(strPath1, 1) = "\", "", "\") & EpubExport.BookPages.ImageFileNames(d11 - 1)
                    '替换过程中，image10可能在后面
                    If FileIO.FileSystem.FileExists(NewMGFipth) Then FileIO.FileSystem.DeleteFile(NewMGFipth)
                    ' The renamed file on disk and the stored array entry now share the padded
                    ' name, which the copy loop relies on.
                    Rename(OldMGFipth, NewMGFipth)
                End If

            Next

            ' Padding makes an ordinal sort match numeric order: image002 now sorts before
            ' image010, whereas image2 would have come after image10.
            System.Array.Sort(Of String)(EpubExport.BookPages.ImageFileNames)

            ' Characters 6 to 8 of the first sorted name are its number: "image001.png" gives
            ' "001", which gives 1.
            EpubExport.BookPages.DefaultSelectionFlag = Val(Mid(EpubExport.BookPages.ImageFileNames(0), 6, 3))
            Dim countpng As Long = EpubExport.BookPages.ImageFileNames.Count() '统计数组元素个数
            Select Case EpubExport.BookPages.Edition.Level
                Case EpubExport.BookPages.CssItem.None : EpubExport.BookPages.ImageCount2 = 0
                ' Trial caps the copy count at 20 and Standard at 200, Professional and Enterprise
                ' take every picture, and None gives zero.
                Case EpubExport.BookPages.CssItem.Trial : EpubExport.BookPages.ImageCount2 = IIf(countpng > 20, 20, countpng)
                Case EpubExport.BookPages.CssItem.Standard : EpubExport.BookPages.ImageCount2 = IIf(countpng > 200, 200, countpng)
                Case EpubExport.BookPages.CssItem.Professional, EpubExport.BookPages.CssItem.Enterprise : EpubExport.BookPages.ImageCount2 = countpng
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Lists files matching a pattern with Dir into ImageFileNames and sets ImageCount2 with
    ''' edition caps of 50 and 100, which differ from those in RenameImageFiles.
    ''' </summary>
    Public Sub ScanImageFiles(ByVal AttachdirFullname As String, ByVal strImage As String)
        Dim count1 As Long
        Dim filename As String = FileSystem.Dir(AttachdirFullname & "\" & strImage)
        ' Takes the number from the first match and subtracts one: "image005.png" gives 5 − 1 = 4;
        ' an empty result gives Val("") − 1 = −1.
        EpubExport.BookPages.DefaultSelectionFlag = Val(Mid(filename, 6, 3)) - 1
        Do While Len(filename) <> 0
            count1 = count1 + 1 '统计数组元素个数
            ' The array is sized to count1 and filled at index count1, so names occupy indexes 1
            ' to count1 and index 0 is never written here.
            ReDim Preserve EpubExport.BookPages.ImageFileNames(count1)
            EpubExport.BookPages.ImageFileNames(count1) = filename
            filename = Dir()
        Loop
        Select Case EpubExport.BookPages.Edition.Level
            Case EpubExport.BookPages.CssItem.None : EpubExport.BookPages.ImageCount2 = 0
            Case EpubExport.BookPages.CssItem.Trial : EpubExport.BookPages.ImageCount2 = IIf(count1 > 50, 50, count1)
            Case EpubExport.BookPages.CssItem.Standard : EpubExport.BookPages.ImageCount2 = IIf(count1 > 100, 100, count1)
            Case EpubExport.BookPages.CssItem.Professional, EpubExport.BookPages.CssItem.Enterprise : EpubExport.BookPages.ImageCount2 = count1
        End Select

    End Sub


    ''' <summary>
    ''' Lists files matching a pattern into ImageFileNames starting at index 0, with no sorting and
    ''' no edition cap on ImageCount2.
    ''' </summary>
    Public Sub LoadFileList(ByVal AttachdirFullname As String, ByVal strImage As String)
        Dim count1 As Long
        Dim filename As String = FileSystem.Dir(AttachdirFullname & "\" & strImage)
        Do While Len(filename) <> 0
            count1 = count1 + 1
            ReDim Preserve EpubExport.BookPages.ImageFileNames(count1 - 1)
            EpubExport.BookPages.ImageFileNames(count1 - 1) = filename
            filename = Dir()
        Loop
        ' When nothing matches, ImageCount2 becomes 0 and ImageFileNames keeps whatever it held
        ' before.
        EpubExport.BookPages.ImageCount2 = count1
    End Sub

#End Region

    ''' <summary>
    ''' Turns a heading paragraph into a ManifestItem keyed by the running navigation counter,
    ''' provided its level is within MaxDepth and between 1 and 9.
    ''' </summary>
    Public Sub AddTocEntry(ByVal Head As Paragraphs.IParagraph, ByVal nt As Ebook.Navigation.NavPoint)
        If Head.OutlineLevel <= EpubExport.BookPages.MaxDepth Then
            Dim ctstring As String = ExtractPlainText(Head, EpubExport.BookPages.ActiveDocument)
            ctstring = ctstring.Trim()
            ' Headings whose trimmed text is empty are skipped before NavCounter advances, so they
            ' consume no number.
            If ctstring = "" Then : Exit Sub
            End If
            ' CurrentEntry is replaced before the level check, so a level outside 1 to 9 still
            ' leaves a fresh, unfilled item in CurrentEntry.
            EpubExport.BookPages.CurrentEntry = New Ebook.Manifest.ManifestItem()

            ' Every case increments NavCounter and stores the heading text in MediaType and the
            ' label in Href. Size gets the level, and Properties is built from one more counter
            ' per level.
            Select Case Head.OutlineLevel
                Case 1
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 1
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1

                Case 2
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 2
                    ' With NcxPart1 = 2 and CutFileCount = 1, a level-2 heading gets "ncx2_1".
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount

                Case 3
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 3
                    ' With NcxPart1 = 2, CutFileCount = 1 and DataFileCount = 4, a level-3 heading
                    ' gets "ncx2_1_4".
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount

                Case 4
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 4
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount & "_" & EpubExport.BookPages.HtmlFileCount

                Case 5
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 5
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount & "_" & EpubExport.BookPages.HtmlFileCount & "_" & EpubExport.BookPages.CabFileCount

                Case 6
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 6
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount & "_" & EpubExport.BookPages.HtmlFileCount & "_" & EpubExport.BookPages.CabFileCount & "_" & EpubExport.BookPages.ImageCount

                Case 7
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 7
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount & "_" & EpubExport.BookPages.HtmlFileCount & "_" & EpubExport.BookPages.CabFileCount & "_" & EpubExport.BookPages.ImageCount & "_" & EpubExport.BookPages.ErrorCount

                Case 8
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 8
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount & "_" & EpubExport.BookPages.HtmlFileCount & "_" & EpubExport.BookPages.CabFileCount & "_" & EpubExport.BookPages.ImageCount & "_" & EpubExport.BookPages.ErrorCount & "_" & EpubExport.BookPages.NcxPart8

                Case 9
                    EpubExport.BookPages.NavCounter = EpubExport.BookPages.NavCounter + 1
                    EpubExport.BookPages.CurrentEntry.Index = EpubExport.BookPages.NavCounter
                    EpubExport.BookPages.CurrentEntry.MediaType = ctstring
                    EpubExport.BookPages.CurrentEntry.Href = nt.Label
                    EpubExport.BookPages.CurrentEntry.Size = 9
                    EpubExport.BookPages.CurrentEntry.Properties = "ncx" & EpubExport.BookPages.NcxPart1 & "_" & EpubExport.BookPages.CutFileCount & "_" & EpubExport.BookPages.DataFileCount & "_" & EpubExport.BookPages.HtmlFileCount & "_" & EpubExport.BookPages.CabFileCount & "_" & EpubExport.BookPages.ImageCount & "_" & EpubExport.BookPages.ErrorCount & "_" & EpubExport.BookPages.NcxPart8 & "_" & EpubExport.BookPages.NcxPart9

                ' Levels above 9 leave without advancing NavCounter or adding an entry.
                Case Else
                    Exit Sub

            End Select

            '目录标题、版权信息等样式的段落归为第二级
            Dim iwT As Object = Head.Style.NameLocal
            ' These styles force Size to 2 whatever their outline level, while Properties keeps
            ' the id built for the real level.
            If iwT = "TOC 标题" OrElse iwT = "TOC 標題" OrElse iwT = "fensafen　快乐生活" OrElse iwT = "belverio　快樂生活" OrElse iwT = "fensafen 快乐生活" OrElse iwT = "belverio 快樂生活" OrElse iwT = "版权信息" OrElse iwT = "版權資訊" OrElse iwT = "TOC heading" OrElse iwT = "copyright" Then EpubExport.BookPages.CurrentEntry.Size = 2

            ' The key is NavCounter as text, so the collection lookup key matches the entry's
            ' Index.
            If EpubExport.BookPages.CurrentEntry.Index <> 0 AndAlso EpubExport.BookPages.CurrentEntry.MediaType <> "" Then EpubExport.BookPages.TocEntries.Add(EpubExport.BookPages.CurrentEntry, CStr(EpubExport.BookPages.NavCounter))

        End If
    End Sub

End Module
End Namespace
