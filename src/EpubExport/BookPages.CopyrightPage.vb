Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace EpubExport
Partial Module BookPages

#Region "编辑元数据"
    Public Sub CreateCopyrightPage()

        Dim stcan As String = ""
        Dim stcany As String = ""
        Dim stcanm As String = ""

        Dim stb1 As String
        Dim stb1y As String
        Dim stb1m As String
        Dim stb1j As String

        Dim stb2 As String = ""
        Dim stb2c As String
        Dim stb2a As String
        Dim stb2m As String
        Dim stb2j As String
        Dim stb2d As String
        Dim stb2das As String
        Dim stb2ax As String

        Dim stb3 As String
        Dim stb3z As String
        Dim stb3x As String = ""

        Dim stc As String
        Dim stcall As String = ""

        Dim stcw As String
        Dim stcp As String = "<p class=""center"">"
        Dim stcpz As String = "</p>"
        Dim stcdt As String
        Dim stcup As String

        WordApp.Visible = False

        ' The head block. The title goes through SecurityElement.Escape, so a title of A&B is
        ' written as A&amp;B and cannot break the markup.
        stcan = "<head>" & vbCrLf & "  <title>" & System.Security.SecurityElement.Escape(BookInfo.Title) & "版权页</title>" & vbCrLf & "  <link href=""" & StylesheetFolder & "/" & StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf & "</head>" & vbCrLf & vbCrLf & "<body>" & vbCrLf
        stcany = "<h2>开卷有益　快乐生活</h2>" & vbCrLf & vbCrLf & "<div class=""copyright"">" & vbCrLf
        ' The opening div is closed only at the end of stb3, so it wraps both the book details and
        ' the production details.
        stcanm = stcp & "<img src = ""../Images/cover.jpg"" width = ""100"" height = ""135"" alt = ""封面"" />" & stcpz & vbCrLf

        ' Every optional line starts empty. A BookInfo field that is empty adds nothing to the
        ' page, rather than adding a label with no value.
        stb1 = "" : stb1y = "" : stb1m = "" : stb1j = "" : stb2c = "" : stb2a = "" : stb2d = "" : stb2m = "" : stb2j = "" : stb2das = "" : stb2ax = "" : stb3z = ""

        ' Only the title line and, further down, the production line, creation time and update
        ' time have fallbacks. Each of these always appears on the page.
        If BookInfo.Title <> "" Then
            stb1 = stcp & "书名／" & System.Security.SecurityElement.Escape(BookInfo.Title) & stcpz & vbCrLf
        Else
            stb1 = stcp & "书名／" & System.Security.SecurityElement.Escape(DefaultTitle) & stcpz & vbCrLf
        End If

        If BookInfo.Language <> "" Then
            stb1y = stcp & "作者／" & System.Security.SecurityElement.Escape(BookInfo.Language) & stcpz & vbCrLf
        End If

        If BookInfo.Identifier <> "" Then
            stb1m = stcp & "译者／" & System.Security.SecurityElement.Escape(BookInfo.Identifier) & stcpz & vbCrLf
        End If

        If BookInfo.Coverage <> "" Then
            stb1j = stcp & "刊期／" & System.Security.SecurityElement.Escape(BookInfo.Coverage) & stcpz & vbCrLf
        End If

        If BookInfo.Subject <> "" Then
            stb2c = stcp & "出版／" & System.Security.SecurityElement.Escape(BookInfo.Subject) & stcpz & vbCrLf
        End If

        If BookInfo.Relation <> "" Then
            stb2a = stcp & "出版日期／" & System.Security.SecurityElement.Escape(BookInfo.Relation) & stcpz & vbCrLf
        End If

        If BookInfo.[Date] <> "" Then
            stb2d = stcp & "开本／" & System.Security.SecurityElement.Escape(BookInfo.[Date]) & stcpz & vbCrLf
        End If

        If BookInfo.Pages <> "" Then
            stb2m = stcp & "页码／" & System.Security.SecurityElement.Escape(BookInfo.Pages) & stcpz & vbCrLf
        End If

        If BookInfo.Format <> "" Then
            stb2j = stcp & "字数／" & System.Security.SecurityElement.Escape(BookInfo.Format) & stcpz & vbCrLf
        End If

        If BookInfo.Rights <> "" Then
            stb2das = stcp & "ISBN／" & System.Security.SecurityElement.Escape(BookInfo.Rights) & stcpz & vbCrLf
        End If

        If BookInfo.Contributor <> "" Then
            stb2ax = stcp & "定价／" & System.Security.SecurityElement.Escape(BookInfo.Contributor) & stcpz & vbCrLf
        End If

        If BookInfo.SeriesName <> "" Then
            stb3z = stcp & "类别／" & System.Security.SecurityElement.Escape(BookInfo.SeriesName) & stcpz & vbCrLf & vbCrLf
        End If

        ' The output order is fixed by this concatenation, not by the order of the If blocks. The
        ' class line carries an extra blank line that separates the two blocks.
        stb2 = stb1 & stb1y & stb1m & stb1j & stb2c & stb2a & stb2d & stb2m & stb2j & stb2das & stb2ax & stb3z

        stc = "" : stcdt = "" : stcw = "" : stcup = "" : stb3 = ""

        If BookInfo.SeriesIndex <> "" Then
            stc = stcp & "排版制作／" & System.Security.SecurityElement.Escape(BookInfo.SeriesIndex) & stcpz & vbCrLf
        Else
            stc = stcp & "排版制作／" & System.Security.SecurityElement.Escape(DefaultCreator) & stcpz & vbCrLf
        End If

        If BookInfo.FilePath <> "" Then
            stcdt = stcp & "制作版本／" & System.Security.SecurityElement.Escape(BookInfo.FilePath) & stcpz & vbCrLf
        End If

        If BookInfo.SortKey <> "" Then
            stcw = stcp & "制作时间／" & System.Security.SecurityElement.Escape(BookInfo.SortKey) & stcpz & vbCrLf
        Else
            ' With no SortKey, today's date is written using the current culture's ToString format
            ' and is not escaped, unlike user-supplied values.
            stcw = stcp & "制作时间／" & Date.Today.ToString & stcpz & vbCrLf
        End If

        If BookInfo.Editor <> "" Then
            stcup = stcp & "更新时间／" & System.Security.SecurityElement.Escape(BookInfo.Editor) & stcpz & vbCrLf
        Else
            stcup = stcp & "更新时间／" & Now.ToString & stcpz & vbCrLf
        End If

        stb3 = "<h5>制作软件</h5>" & vbCrLf & stcp & "" & GeneratorName & " " & GeneratorVersion & stcpz & vbCrLf & stcp & "" & CopyrightYear & stcpz & vbCrLf & "</div>" & vbCrLf
        stb3x = "<h5>制作信息</h5>" & vbCrLf & stc & stcdt & stcw & stcup & stb3
        stcall = stcany & stcanm & stb2 & stb3x

        ' Each InsertAfter is preceded by a collapse to the end of the selection. This appends the
        ' header, head, body and footer in that order instead of overwriting earlier text.
        Dim wpp As Microsoft.Office.Interop.Word.Document = WordApp.Documents.Add
        With wpp
            Dim wrange As Object = CObj(wpp).Selection
            wrange.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            wrange.InsertAfter(GetXhtmlHeader())
            wrange.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            wrange.InsertAfter(stcan)
            wrange.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            wrange.InsertAfter(stcall)
            wrange.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            wrange.InsertAfter(GetXhtmlFooter())

            wrange = Nothing

            Call SaveDocumentAs("copyright.xhtml", OutputFolder3)
            .Close()
        End With

        WordApp.Visible = True
    End Sub

    Public Sub ApplyCopyrightClasses()

        Dim ststz As String = ""
        Dim ststk As String = ""
        Dim stsze As String = ""

        Try

            Dim ststo As String
            Dim stst As String = ""
            ststo = OutputFolder3 & "\copyright.xhtml"
            Using sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(ststo)
                stst = sr.ReadToEnd()
            End Using

            '去标题
            ststz = "(?m)^(?<pre><h" & CutDepth & ")(?<end>>)"
            ststk = "${pre} hidden=""hidden""${end}"
            ' With CutDepth = 2, a line starting with <h2> becomes <h2 hidden="hidden">.
            stst = Regex.Replace(stst, ststz, ststk)

            '分段落标题
            ststz = "(?m)^(?<pre><h[^" & CutDepth & "])(?<end>>)"
            stsze = " class = ""copyrighth"""
            ststk = "${pre}" & stsze & "${end}"
            stst = Regex.Replace(stst, ststz, ststk)

            ' Only a literal <p> at the start of a line matches. Paragraphs that already carry
            ' attributes, such as <p class="center">, do not match.
            ststz = "(?m)^(?<pre><p)(?<end>>)"
            stsze = " class = ""copyrightp"""
            ststk = "${pre}" & stsze & "${end}"
            stst = Regex.Replace(stst, ststz, ststk)

            Dim fil As New StreamWriter(ststo)
            fil.Write(stst)
            fil.Close()

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "拆分"
    ''' <summary>
    ''' Joins chapter documents numbered 1 to stc, named TempDirectory/ChapterPrefix plus the number
    ''' plus .doc, into one document saved as epubmerge.doc in TempDirectory. With stc = 3, it reads
    ''' the files numbered 1, 2 and 3 in that order. With stc of 0 or less, the loop is skipped and
    ''' an empty document is saved.
    ''' </summary>
    Public Sub MergeDocuments(ByVal stc As Integer)

        Dim sti As Integer

        WordApp.Visible = False
        ' Chapter content moves through the system clipboard, so the clipboard is cleared first
        ' and its earlier contents are lost.
        Clipboard.Clear()

        Dim dcntss As Microsoft.Office.Interop.Word.Document = WordApp.Documents.Add
        With dcntss
            For sti = 1 To stc '自动化逻辑 循环开始
                Dim dcntssti As Microsoft.Office.Interop.Word.Document = WordApp.Documents.Open(TempDirectory & "/" & ChapterPrefix & sti & ".doc")
                dcntssti.Activate()
                dcntssti.Content.Copy()
                ' Each source chapter is closed without saving after it is copied, which leaves
                ' the files in TempDirectory unchanged.
                dcntssti.Close(Microsoft.Office.Interop.Word.WdSaveOptions.wdDoNotSaveChanges)
                CObj(dcntss).Paste()
                Dim WordRange As Microsoft.Office.Interop.Word.Range = dcntss.Content
                With WordRange
                    ' Collapsing the merged document's whole content to its end makes each chapter
                    ' paste after the ones already added.
                    .Collapse(Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
                    .Paste()
                End With
            Next sti
            dcntss.SaveAs(TempDirectory & "/epubmerge.doc")
            .Close()
        End With

        WordApp.Visible = True
        MsgBox("文件合并完成。", MsgBoxStyle.OkOnly, "epubStar 0.5 Copyright 2010, Sample Author（示例作者）")
    End Sub
#End Region

    ''' <summary>
    ''' Loads about.css from AppDirectory into a new visible Word document, then uses Word's Find to
    ''' select text and overwrite it with a list of font source URLs. The document is neither saved
    ''' nor closed.
    ''' </summary>
    Public Sub InsertAboutStylesheet()

        Dim writer As StreamReader = File.OpenText(AppDirectory & "\about.css")
        Dim writerc As String = writer.ReadToEnd
        writer.Close()

        ' Creates the shared WordApp only when none exists yet. This method can therefore run
        ' before the others have started Word.
        If WordApp Is Nothing Then
            WordApp = New Microsoft.Office.Interop.Word.Application()
        Else
        End If
        WordApp.Visible = True
        Dim wpp As Microsoft.Office.Interop.Word.Document = WordApp.Documents.Add
        With wpp
            Dim wrange As Microsoft.Office.Interop.Word.Selection = WordApp.Selection
            wrange.Collapse(Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            wrange.InsertAfter(writerc)
            wrange = Nothing
        End With

        Dim wcsd As Microsoft.Office.Interop.Word.Selection
        wcsd = WordApp.Selection
        ' With ReplaceSelection on, the following TypeText replaces the text that Find selected
        ' instead of inserting beside it.
        WordApp.Options.ReplaceSelection = True
        With wcsd
            .Find.Text = "(src:)*(\})"
            .Find.Replacement.Text = ""
            .Find.Forward = True
            .Find.MatchWholeWord = True
            .Find.Execute()
            .TypeText("\1url(res:///opt/sony/ebook/FONT/zw.ttf),^13     url(res:///Data/FONT/zw.ttf),^13     url(res:///opt/sony/ebook/FONT/tt0011m_.ttf)^13     url(res:///fonts/ttf/zw.ttf),^13     url(res:///../../media/mmcblk0p1/fonts/zw.ttf),^13     url(res:///DK_System/system/font/zw.ttf),^13     url(res:///abook/fonts/zw.ttf),^13     url(res:///system/fonts/zw.ttf),^13     url(res:///system/media/sdcard/fonts/zw.ttf),^13     url(res:///sdcard/fonts/zw.ttf),^13     url(res:///system/fonts/DroidSansFallback.ttf),^13     url(res:///mnt/MOVIFAT/font/zw.ttf),^13     url(fonts/zw.ttf);^13\2")
        End With
        WordApp.Visible = True

    End Sub
#Region "变量保存"
    ''' <summary>
    ''' Returns the value of Key stw inside Section stt, taken from the key's second attribute. An
    ''' element counts only when its first attribute is Name, so attribute order in the file
    ''' matters. It returns Nothing when no element matches, when the root is not config, or when
    ''' the file fails to load.
    ''' </summary>
    Public Function ReadConfigValue(ByVal stt As String, ByVal stw As String, Optional ByVal configs As String = Nothing) As String

        Dim xd As New Xml.XmlDocument()
        xd.XmlResolver = Nothing
        Dim iniele As System.Xml.XmlElement

        ' In VB, comparing a string with Nothing is also true for "". So an empty configs string
        ' loads ConfigFilePath as well, rather than parsing the empty string.
        If configs = Nothing Then
            Try
                xd.Load(ConfigFilePath)
            Catch ex As Exception
                MsgBox(Localization.UiLocalizer.Resources.GetString("PromptErrer") & ControlChars.CrLf & ConfigFilePath)
                Return Nothing
            End Try
        Else
            xd.LoadXml(configs)
        End If

        iniele = xd.DocumentElement

        If iniele.Name = "config" Then
            Dim eleSec, eleKey As Xml.XmlElement
            For Each eleSec In iniele.ChildNodes.OfType(Of Xml.XmlElement)()
                If eleSec.NodeType = XmlNodeType.Element AndAlso eleSec.HasAttributes AndAlso eleSec.Name = "Section" Then
                    ' The first Section and Key that match win. Any later duplicates are never
                    ' read.
                    If eleSec.Attributes(0).Name = "Name" AndAlso eleSec.Attributes(0).Value = stt Then
                        For Each eleKey In eleSec.ChildNodes.OfType(Of Xml.XmlElement)()
                            If eleKey.NodeType = XmlNodeType.Element AndAlso eleKey.HasAttributes AndAlso eleKey.Name = "Key" Then
                                If eleKey.Attributes(0).Name = "Name" AndAlso eleKey.Attributes(0).Value = stw Then
                                    Return eleKey.Attributes(1).Value
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Sets the value of Key stw in Section stt and saves the file. Every matching key is updated.
    ''' A missing section or key adds nothing, yet the function still returns True.
    ''' </summary>
    Public Function WriteConfigValue(ByVal stt As String, ByVal stw As String, ByVal stx As String) As Boolean

        Dim xd As New System.Xml.XmlDocument()
        xd.XmlResolver = Nothing

        Dim iniele, eleSec, eleKey As System.Xml.XmlElement

        Try

            ' A missing settings file is recreated from DefaultConfigPath. If that default is
            ' missing too, the user is warned and the process exits instead of returning.
            If Not FileIO.FileSystem.FileExists(ConfigFilePath) Then

                If FileIO.FileSystem.FileExists(DefaultConfigPath) Then
                    FileIO.FileSystem.CopyFile(DefaultConfigPath, ConfigFilePath, True)
                Else
                    MsgBox(DefaultConfigPath & ControlChars.CrLf & Localization.UiLocalizer.Resources.GetString("PromptINI"), MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
                    Environment.Exit(0)
                End If
            End If

            xd.Load(ConfigFilePath)
            iniele = xd.DocumentElement

            If iniele.Name = "config" Then
                For Each eleSec In iniele.ChildNodes.OfType(Of Xml.XmlElement)()
                    If eleSec.Name = "Section" Then
                        If eleSec.Attributes(0).Name = "Name" And eleSec.Attributes(0).Value = stt Then
                            For Each eleKey In eleSec.ChildNodes.OfType(Of Xml.XmlElement)()
                                If eleKey.NodeType = XmlNodeType.Element AndAlso eleKey.HasAttributes AndAlso eleKey.Name = "Key" Then
                                    If eleKey.Attributes(0).Name = "Name" AndAlso eleKey.Attributes(0).Value = stw Then
                                        eleKey.Attributes(1).Value = stx
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            xd.Save(ConfigFilePath)
            Return True

        Catch x As XmlException
            Dim xd0 As New XmlDocument()
            Dim element, element2 As XmlElement
            element = xd0.CreateElement("config")
            element2 = xd0.CreateElement("Section")
            element2.SetAttribute("Name", stt)
            Dim keyElement As XmlElement = xd0.CreateElement("Key")
            keyElement.SetAttribute("Name", stw)
            keyElement.SetAttribute("Value", stx)
            element2.AppendChild(keyElement)
            element.AppendChild(element2)
            xd0.AppendChild(element)
            xd0.Save(ConfigFilePath)
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

End Module
End Namespace
