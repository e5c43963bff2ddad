Imports Localization
Imports Ebook.Text

Namespace EpubExport
Partial Module BookPages

    Public GeneratorName As String
    Public CssDirectory As String
    Public CssIndexFile As String
    Public InitialDirectory As String
    Public TempDirectory As String
    Public NewCssRow As DataRow
    Public Edition As CoverOptions
    Public CssDataSet As New DataSet
    Public StyleTable As DataTable

    ''' <summary>
    ''' 載入CSS面板+載入CSS樣式列表
    ''' </summary>
    ''' <remarks>20110924</remarks>
    Public Sub InitializeCssSelector()
        With My.Forms.CssDiyForm.ListViewCssDiySelector
            .Clear()
            .View = View.Details
            .HeaderStyle = ColumnHeaderStyle.None
            .LabelEdit = False
            .CheckBoxes = False
            .FullRowSelect = True
            .GridLines = True

            '實際加入選項
            .Columns.Add(UiLocalizer.Resources.GetString("strCssDiySelectorColumn", UiLocalizer.UiCulture), -2, HorizontalAlignment.Left)

            .Groups.Clear()

            '選項群組加入項目
            '目前有：一般
            '標題
            '目錄
            '其他頁面
            '其他
            .Groups.Add(New ListViewGroup(UiLocalizer.Resources.GetString("strCssDiySelectorGeneral", UiLocalizer.UiCulture), HorizontalAlignment.Left))


            Dim strTempSelectorItem1_1 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorBody", UiLocalizer.UiCulture)) '檔案選項，包括標籤、內容等等
            strTempSelectorItem1_1.Checked = True
            strTempSelectorItem1_1.Group = .Groups(0)

            Dim strTempSelectorItem1_2 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorPreface", UiLocalizer.UiCulture)) '檔案選項，包括標籤、內容等等
            strTempSelectorItem1_2.Checked = True
            strTempSelectorItem1_2.Group = .Groups(0)

            Dim strTempSelectorItem1_3 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorP", UiLocalizer.UiCulture))
            strTempSelectorItem1_3.Checked = True
            strTempSelectorItem1_3.Group = .Groups(0)

            Dim strTempSelectorItem1_4 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorImage", UiLocalizer.UiCulture))
            strTempSelectorItem1_4.Group = .Groups(0)

            Dim strTempSelectorItem1_5 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorImagenote", UiLocalizer.UiCulture))
            strTempSelectorItem1_5.Group = .Groups(0)

            .Items.AddRange(New ListViewItem() {strTempSelectorItem1_1, strTempSelectorItem1_2, strTempSelectorItem1_3, strTempSelectorItem1_4, strTempSelectorItem1_5})

            .Groups.Add(New ListViewGroup(UiLocalizer.Resources.GetString("strCssDiySelectorHeadings", UiLocalizer.UiCulture), HorizontalAlignment.Left))

            Dim strTempSelectorItem2_1 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorH1", UiLocalizer.UiCulture))
            strTempSelectorItem2_1.Checked = True
            strTempSelectorItem2_1.Group = .Groups(1)

            Dim strTempSelectorItem2_2 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorH2", UiLocalizer.UiCulture))
            strTempSelectorItem2_2.Checked = True
            strTempSelectorItem2_2.Group = .Groups(1)

            Dim strTempSelectorItem2_3 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorH3", UiLocalizer.UiCulture))
            strTempSelectorItem2_3.Checked = True
            strTempSelectorItem2_3.Group = .Groups(1)

            Dim strTempSelectorItem2_4 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorH4", UiLocalizer.UiCulture))
            strTempSelectorItem2_4.Group = .Groups(1)

            Dim strTempSelectorItem2_5 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorH5", UiLocalizer.UiCulture))
            strTempSelectorItem2_5.Group = .Groups(1)

            Dim strTempSelectorItem2_6 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorH6", UiLocalizer.UiCulture))
            strTempSelectorItem2_6.Group = .Groups(1)

            .Items.AddRange(New ListViewItem() {strTempSelectorItem2_1, strTempSelectorItem2_2, strTempSelectorItem2_3, strTempSelectorItem2_4, strTempSelectorItem2_5, strTempSelectorItem2_6})

            .Groups.Add(New ListViewGroup(UiLocalizer.Resources.GetString("strCssDiySelectorContents", UiLocalizer.UiCulture), HorizontalAlignment.Left))

            Dim strTempSelectorItem3_1 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorContentsFrame", UiLocalizer.UiCulture))
            strTempSelectorItem3_1.Checked = True
            strTempSelectorItem3_1.Group = .Groups(2)


            Dim strTempSelectorItem3_2 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorC1", UiLocalizer.UiCulture))
            strTempSelectorItem3_2.Checked = True
            strTempSelectorItem3_2.Group = .Groups(2)

            Dim strTempSelectorItem3_3 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorC2", UiLocalizer.UiCulture))
            strTempSelectorItem3_3.Checked = True
            strTempSelectorItem3_3.Group = .Groups(2)

            Dim strTempSelectorItem3_4 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorC3", UiLocalizer.UiCulture))
            strTempSelectorItem3_4.Checked = True
            strTempSelectorItem3_4.Group = .Groups(2)


            Dim strTempSelectorItem3_5 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorC4", UiLocalizer.UiCulture))
            strTempSelectorItem3_5.Group = .Groups(2)

            Dim strTempSelectorItem3_6 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorC5", UiLocalizer.UiCulture))
            strTempSelectorItem3_6.Group = .Groups(2)

            Dim strTempSelectorItem3_7 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorC6", UiLocalizer.UiCulture))
            strTempSelectorItem3_7.Group = .Groups(2)

            .Items.AddRange(New ListViewItem() {strTempSelectorItem3_1, strTempSelectorItem3_2, strTempSelectorItem3_3, strTempSelectorItem3_4, strTempSelectorItem3_5, strTempSelectorItem3_6, strTempSelectorItem3_7})

            .Groups.Add(New ListViewGroup(UiLocalizer.Resources.GetString("strCssDiySelectorTitlepages", UiLocalizer.UiCulture), HorizontalAlignment.Left))

            Dim strTempSelectorItem4_1 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorBooktitle", UiLocalizer.UiCulture))
            strTempSelectorItem4_1.Checked = True
            strTempSelectorItem4_1.Group = .Groups(3)
            .Items.Add(strTempSelectorItem4_1)


            Dim strTempSelectorItem4_2 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorBookauthor", UiLocalizer.UiCulture))
            strTempSelectorItem4_2.Checked = True
            strTempSelectorItem4_2.Group = .Groups(3)
            .Items.Add(strTempSelectorItem4_2)

            Dim strTempSelectorItem4_3 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorBooktranslator", UiLocalizer.UiCulture))
            strTempSelectorItem4_3.Checked = True
            strTempSelectorItem4_3.Group = .Groups(3)
            .Items.Add(strTempSelectorItem4_3)

            Dim strTempSelectorItem4_4 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorBookPublisher", UiLocalizer.UiCulture))
            strTempSelectorItem4_4.Group = .Groups(3)
            .Items.Add(strTempSelectorItem4_4)

            Dim strTempSelectorItem4_5 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorBookMaker", UiLocalizer.UiCulture))
            strTempSelectorItem4_5.Group = .Groups(3)
            .Items.Add(strTempSelectorItem4_5)



            Dim strTempSelectorItem4_6 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorTitlepage", UiLocalizer.UiCulture))
            strTempSelectorItem4_6.Group = .Groups(3)
            .Items.Add(strTempSelectorItem4_6)

            .Groups.Add(New ListViewGroup(UiLocalizer.Resources.GetString("strCssDiySelectorCopyrightpages", UiLocalizer.UiCulture), HorizontalAlignment.Left))

            Dim strTempSelectorItem5_1 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorCopyrightpage", UiLocalizer.UiCulture))
            strTempSelectorItem5_1.Checked = True
            strTempSelectorItem5_1.Group = .Groups(4)

            .Items.AddRange(New ListViewItem() {strTempSelectorItem5_1})

            .Groups.Add(New ListViewGroup(UiLocalizer.Resources.GetString("strCssDiySelectorOther", UiLocalizer.UiCulture), HorizontalAlignment.Left))

            Dim strTempSelectorItem6_1 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorSignature", UiLocalizer.UiCulture))
            strTempSelectorItem6_1.Checked = True
            strTempSelectorItem6_1.Group = .Groups(5)
            Dim strTempSelectorItem6_2 As New ListViewItem(UiLocalizer.Resources.GetString("strCssDiySelectorDate", UiLocalizer.UiCulture))
            strTempSelectorItem6_2.Checked = True
            strTempSelectorItem6_2.Group = .Groups(5)


            .Items.AddRange(New ListViewItem() {strTempSelectorItem6_1, strTempSelectorItem6_2})
        End With

    End Sub

    '檢查是否有新版本
    Private Function CheckForNewVersion() As String
        Dim strNewVerNum As String = My.Application.Info.Version.ToString
        Dim strNew As String = ""
        Dim strSaveLocation As String = TempDirectory & "\EpubSTARnewVer.txt"    '短期緩存的目錄，不要在ini記錄位置
        Dim strDownloadSource As String = If(ReadConfigValue("App", "NewVerUrl", Nothing), "http://www.downloads.example/ad/EpubSTARnewVer.txt")
        Try
            My.Computer.Network.DownloadFile(strDownloadSource, strSaveLocation, "", "", False, 500, True) '片刻以後刪除
        Catch ex As Exception
            Return Nothing
        End Try
        Dim myFileRead As System.IO.StreamReader = System.IO.File.OpenText(strSaveLocation)
        strNew = myFileRead.ReadToEnd
        myFileRead.Close()
        If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(strSaveLocation) = True Then System.IO.File.Delete(strSaveLocation)
        With My.Forms.CssDiyForm.ToolStripStatusLabelVersion
            Debug.Print("myVerNum =[{0}]" & ControlChars.NewLine & "newVerNum=[{1}]", strNewVerNum, strNew)
            If strNewVerNum <> strNew Then
                .IsLink = True
                .LinkBehavior = LinkBehavior.HoverUnderline
                .Tag = "http://www.downloads.example/epubstar/download.html"
                .LinkColor = Color.Red
            Else
                strNew = Nothing
            End If
        End With
        Return strNew
    End Function

    '管理CSS
    Public Sub ReloadCssFiles()
        Dim strServerRoot As String = If(ReadConfigValue("Style", "CssServer", Nothing), "http://www.downloads.example/ad")
        Dim strSaveLocation As String = CssDirectory
        Dim strDownloadSource As String
        Dim strDownloadLocation As String
        Dim strMsg As String = ""
        Dim strMsgNoUp As String = ""
        Dim bakettfilename As String = ""
        Dim bakettheadname As String = ""
        Dim bakettcsscheck As String
        strDownloadSource = ""
        strDownloadLocation = ""
        strMsg = ""
        strMsgNoUp = ""
        Dim oldbak As System.IO.FileInfo
        Dim newbak As System.IO.FileInfo
        Dim myFileCopied As String = Nothing
        oldbak = Nothing
        newbak = Nothing
        '還需要一個詞庫檢查，所以記錄文件名
        For Each dtrCSS As DataRow In StyleTable.Rows
            bakettheadname = dtrCSS.Item("cssname")
            bakettfilename = dtrCSS.Item("cssfile")
            bakettcsscheck = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture) & ",自定义,自訂,EpubSTAR-DIY"
            If FileEncodings.ContainsToken(Trim(dtrCSS.Item("cssname")), bakettcsscheck) = True Then Continue For
            If Microsoft.VisualBasic.Left(bakettfilename, 4) = "oxen" Or Microsoft.VisualBasic.Left(bakettfilename, 8) = "EpubSTAR" Then '20110920修改
                Try
                    strDownloadSource = strServerRoot & "/" & bakettfilename  '構建下載位置
                    strDownloadLocation = strSaveLocation & "\" & bakettfilename            '實際下載後首先放到這兒
                    myFileCopied = CssDirectory & "\~" & bakettfilename                        '備份文件緩存位置
                    oldbak = New IO.FileInfo(strDownloadLocation)                  '備份老文件
                    If System.IO.File.Exists(strDownloadLocation) Then oldbak.CopyTo(myFileCopied, True)  '修改的文件試用
                    newbak = New IO.FileInfo(myFileCopied)
                    My.Computer.Network.DownloadFile(strDownloadSource, strDownloadLocation, "", "", False, 500, True) '下載
                    strMsg = strMsg & bakettheadname & "：" & Chr(9) & bakettfilename & ControlChars.NewLine '輸出下載信息
                    If System.IO.File.Exists(myFileCopied) Then newbak.Delete() '這一個刪除便可。
                Catch
                    strMsgNoUp = strMsgNoUp & bakettheadname & "：" & Chr(9) & bakettfilename & ControlChars.NewLine '輸出下載失敗信息
                    If System.IO.File.Exists(myFileCopied) Then
                        newbak.CopyTo(strDownloadLocation, True) '把備份還原過來
                        newbak.Delete()
                    End If
                End Try
            End If
        Next
        Dim strAllmsg As String
        strAllmsg = "【" & UiLocalizer.Resources.GetString("PromptLoadCssOK", UiLocalizer.UiCulture) & "】" & ControlChars.NewLine & strMsg & "【" & UiLocalizer.Resources.GetString("PromptLoadCssFault", UiLocalizer.UiCulture) & "】" & ControlChars.NewLine & strMsgNoUp & ControlChars.NewLine & UiLocalizer.Resources.GetString("PromptLoadCss", UiLocalizer.UiCulture)
        MsgBox(strAllmsg)
        LoadStyleMetadataAndUpdate() '-載入列表
        Dim tempreloadnum As Integer = My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex
        Dim strTempCss1 As String = Nothing
        Dim strTempCss2 As String = Nothing
        Dim boolNotFirst As Integer = 0
        For Each dtrCSS As DataRow In StyleTable.Rows  '自動更新css表的列表
            My.Forms.CssDiyForm.ComboBoxCssSelect.Items.RemoveAt(boolNotFirst)
            If FileEncodings.ContainsToken(Trim(dtrCSS.Item("cssname")), UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture) & ",自定义,自訂,EpubSTAR-DIY") = True Then
                strTempCss1 = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture)
            Else
                strTempCss2 = "(" & dtrCSS.Item("cssauthor") & "," & dtrCSS.Item("cssdate") & ")"
                strTempCss1 = dtrCSS.Item("cssname") & dtrCSS.Item("cssver") & strTempCss2
            End If
            My.Forms.CssDiyForm.ComboBoxCssSelect.Items.Insert(boolNotFirst, strTempCss1)
            boolNotFirst = boolNotFirst + 1
        Next
        My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex = tempreloadnum

    End Sub
    Public Sub UpdateCssFiles()
        Dim strServerRoot As String = If(ReadConfigValue("Style", "CssServer", Nothing), "http://www.downloads.example/ad")
        Dim strSaveLocation As String = CssDirectory
        Dim strDownloadSource As String
        Dim strDownloadLocation As String
        Dim strMsg As String = ""
        Dim strMsgNoUp As String = ""
        Dim bakettfilename As String = ""
        Dim bakettheadname As String = ""
        Dim bakettcsscheck As String
        strDownloadSource = ""
        strDownloadLocation = ""
        strMsg = ""
        strMsgNoUp = ""
        Dim oldbak As System.IO.FileInfo
        Dim newbak As System.IO.FileInfo
        Dim myFileCopied As String = Nothing
        oldbak = Nothing
        newbak = Nothing
        '還需要一個詞庫檢查，所以記錄文件名
        For Each dtrCSS As DataRow In StyleTable.Rows
            bakettheadname = dtrCSS.Item("cssname")
            bakettfilename = dtrCSS.Item("cssfile")
            bakettcsscheck = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture) & ",自定义,自訂,EpubSTAR-DIY"
            If FileEncodings.ContainsToken(Trim(dtrCSS.Item("cssname")), bakettcsscheck) = True Then Continue For
            If Microsoft.VisualBasic.Left(bakettfilename, 4) = "oxen" Or Microsoft.VisualBasic.Left(bakettfilename, 8) = "EpubSTAR" Then '20110920修改
                Try
                    strDownloadSource = strServerRoot & "/" & bakettfilename  '構建下載位置
                    strDownloadLocation = strSaveLocation & "\" & bakettfilename            '實際下載後首先放到這兒
                    myFileCopied = CssDirectory & "\~" & bakettfilename                        '備份文件緩存位置
                    oldbak = New IO.FileInfo(strDownloadLocation)                  '備份老文件
                    If System.IO.File.Exists(strDownloadLocation) Then oldbak.CopyTo(myFileCopied, True)  '修改的文件試用
                    newbak = New IO.FileInfo(myFileCopied)
                    My.Computer.Network.DownloadFile(strDownloadSource, strDownloadLocation, "", "", False, 500, True) '下載
                    strMsg = strMsg & bakettheadname & "：" & Chr(9) & bakettfilename & ControlChars.NewLine '輸出下載信息
                    If System.IO.File.Exists(myFileCopied) Then newbak.Delete() '這一個刪除便可。
                Catch
                    strMsgNoUp = strMsgNoUp & bakettheadname & "：" & Chr(9) & bakettfilename & ControlChars.NewLine '輸出下載失敗信息
                    If System.IO.File.Exists(myFileCopied) Then
                        newbak.CopyTo(strDownloadLocation, True) '把備份還原過來
                        newbak.Delete()
                    End If
                End Try
            End If
        Next
        Dim strAllmsg As String
        strAllmsg = "【" & UiLocalizer.Resources.GetString("PromptLoadCssOK", UiLocalizer.UiCulture) & "】" & ControlChars.NewLine & strMsg & "【" & UiLocalizer.Resources.GetString("PromptLoadCssFault", UiLocalizer.UiCulture) & "】" & ControlChars.NewLine & strMsgNoUp & ControlChars.NewLine & UiLocalizer.Resources.GetString("PromptLoadCss", UiLocalizer.UiCulture)
        MsgBox(strAllmsg)
        LoadStyleMetadataAndUpdate() '-載入列表
        Dim tempreloadnum As Integer = My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex
        PopulateCssList()    '20110720，增加的。如何修改ComboBoxCssSelect，去掉重複的選項
        My.Forms.CssDiyForm.ComboBoxCssSelect.SelectedIndex = tempreloadnum

    End Sub
    '增加更多CSS到列表
    Public Sub AddCssFiles()
        Dim intAllCssItems As Integer = StyleTable.Rows.Count - 5
        Select Case Edition.Level
            Case enmMode.Lite
                If intAllCssItems > 1 Then
                    MsgBox(UiLocalizer.Resources.GetString("PromptAddcssLite", UiLocalizer.UiCulture))
                    Exit Sub
                End If
            Case enmMode.STD
                If intAllCssItems > 5 Then
                    MsgBox(UiLocalizer.Resources.GetString("PromptAddcssSTD", UiLocalizer.UiCulture))
                    Exit Sub
                End If
            Case enmMode.PRO
                If intAllCssItems > 50 Then
                    MsgBox(UiLocalizer.Resources.GetString("PromptAddcssPRO", UiLocalizer.UiCulture))
                    Exit Sub
                End If
            Case enmMode.Stuff
            Case enmMode.Sons
        End Select
        Dim aCssfile As OpenFileDialog = New OpenFileDialog
        aCssfile.Filter = UiLocalizer.Resources.GetString("strCssFileFilter", UiLocalizer.UiCulture)
        aCssfile.FilterIndex = 1
        aCssfile.RestoreDirectory = True
        aCssfile.Title = GeneratorName
        aCssfile.Multiselect = True   '是否允許選中多個文件
        aCssfile.InitialDirectory = InitialDirectory
        If Not (aCssfile.ShowDialog() = DialogResult.OK) Then
            Exit Sub
        Else
            Dim strAllTempCssFile As String() '從開始移入的所有檔案
            strAllTempCssFile = aCssfile.FileNames
            '複製文件到新目錄
            Dim strCheckInTempFile As Boolean  '是否移入成功？
            Dim strMoveMsg As String = ""
            For Each CssFile As String In strAllTempCssFile
                Dim CssFileName As String = GetFileNameWithExtension(CssFile)
                Dim CssfileNewtemplocation As String = TempDirectory & "\" & CssFileName
                strCheckInTempFile = Microsoft.VisualBasic.FileIO.FileSystem.FileExists(CssFile)
                '20110201修改，為了可以批量
                '先移入樣式文件，獲取屬性後再移入ini記錄，再複製文件，再載入數據清單
                If strCheckInTempFile = True Then
                    Microsoft.VisualBasic.FileIO.FileSystem.CopyFile(CssFile, CssfileNewtemplocation, True) '複製檔案到緩存目錄
                Else
                    MsgBox(CssFile & ControlChars.NewLine & UiLocalizer.Resources.GetString("PromptFileNotFound", UiLocalizer.UiCulture), MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
                    Exit Sub
                End If
                NewCssRow = StyleTable.NewRow          '定義一行
                NewCssRow = ReadStyleMetadataFromFile(CssfileNewtemplocation, NewCssRow)    '讀取css檔案內容
                My.Forms.CssInfoForm.ShowDialog()                '手動填寫屬性值，注意，插入準確的位置
                If NewCssRow Is Nothing Then '取消輸入
                    Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(CssfileNewtemplocation) '不理它了，刪除
                    Exit Sub
                Else
                    StyleTable.Rows.Add(NewCssRow)                '先加入few到ini，注意，先排序後再加入，這樣xml是一致的這樣排序後datagridview才正常
                    strCheckInTempFile = WriteStyleMetadataToFile(CssfileNewtemplocation, NewCssRow)     '將css文件的信息寫入ini文件，但不完全，只寫入一些關鍵內容
                    If strCheckInTempFile = False Then '移入更新失敗，取消載入css表操作，直接刪除
                        Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(CssfileNewtemplocation) '刪除緩存css文件
                        Exit Sub
                    End If
                    Dim CssfileNewlocation As String = CssDirectory & "\" & NewCssRow.Item("cssfile")
                    strCheckInTempFile = Microsoft.VisualBasic.FileIO.FileSystem.FileExists(CssfileNewtemplocation)
                    If strCheckInTempFile = True Then
                        Microsoft.VisualBasic.FileIO.FileSystem.MoveFile(CssfileNewtemplocation, CssfileNewlocation, True) '移動檔案到樣式表
                    Else '不存在？再顯示
                        MsgBox(CssFile & ControlChars.NewLine & UiLocalizer.Resources.GetString("PromptFileNotFound", UiLocalizer.UiCulture), MsgBoxStyle.Exclamation, System.Windows.Forms.Application.ProductName)
                        Exit Sub
                    End If

                    CssDataSet.WriteXml(StylesXmlPath)
                    Dim cbo As ComboBox
                    cbo = My.Forms.CssDiyForm.ComboBoxCssSelect
                    Dim idx As Integer = cbo.SelectedIndex                      'ok 先記住，一會還原回來
                    Dim strTempCss1 As String = Nothing
                    Dim strTempCss2 As String = Nothing
                    Dim strTempID As Integer = 0
                    Dim strTagCssDiy As String = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture)
                    Dim strCssDiyCheck As String = strTagCssDiy & ",自定义,自訂,EpubSTAR-DIY"
                    If FileEncodings.ContainsToken(Trim(NewCssRow.Item("cssname")), strCssDiyCheck) = True Then
                        strTempCss1 = UiLocalizer.Resources.GetString("strCssDiy", UiLocalizer.UiCulture)
                    Else
                        strTempCss2 = "(" & NewCssRow.Item("cssauthor") & "," & NewCssRow.Item("cssdate") & ")"
                        strTempCss1 = NewCssRow.Item("cssname") & NewCssRow.Item("cssver") & strTempCss2
                    End If
                    strTempID = cbo.Items.IndexOf(strTempCss1)
                    If strTempID >= 0 Then '如果是aa選項。
                        cbo.Items.RemoveAt(strTempID)
                        cbo.Items.Insert(strTempID, strTempCss1)
                    Else
                        cbo.Items.Add(strTempCss1)
                    End If
                    cbo.SelectedIndex = idx
                    cbo = Nothing
                    strMoveMsg = strMoveMsg & ControlChars.NewLine & CssFile & ChrW(9) & "->" & ControlChars.Tab & NewCssRow.Item("cssfile") & " / " & NewCssRow.Item("cssname")
                End If
            Next
            MsgBox(UiLocalizer.Resources.GetString("PromptAddCssOK", UiLocalizer.UiCulture) & strMoveMsg)  '隨便一個信息就可以了
        End If
    End Sub
End Module
End Namespace
