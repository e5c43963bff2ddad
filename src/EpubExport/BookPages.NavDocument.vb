' Builds the book's contents.xhtml navigation page from the ordered TocEntries list. Each
' ManifestItem in that list is read as one heading: Size is its level, MediaType its title text,
' Href its target file, and Properties the anchor used for levels 3 and deeper.
' WriteNavigationDocument emits a nested toc nav and a hidden landmarks nav, asking GetStartHref
' for the body start. WriteSimpleContents writes a flat list instead, and InsertContentsIntoWord
' builds a similar list through a Word interop document saved under the same file name. The
' remaining routines copy bundled about and how-to-read pages, or test the series index against a
' fixed token list.
Imports Ebook.Manifest
Imports Ebook.Metadata
Imports Ebook.Text
Imports Localization

Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Walks TocEntries once and builds nested li/ol markup, keeping several counters in step.
    ''' intTocTocLayer is the indentation depth of the current li. intTocLayer counts nested levels
    ''' opened since the last return to level 1. intTocTocLayerOlder collects skipped levels.
    ''' blnWorkFlagOfBR pulls depth one step left when the book does not start at level 1 or after
    ''' back matter begins. blnSwitchOfHide remembers a nested ol that is still open.
    ''' </summary>
    Public Sub WriteNavigationDocument()

        '目次と隠し目次を作成するメソッド

        Dim blnWorkFlagOfBR As Boolean
        Dim fscontents As System.IO.StreamWriter '目次・隠し目次のUTF-8でファイルを読み書きできるようにする

        Dim objNavi, objOlderNavi, objAfterNavi As ManifestItem
        Dim objInsertedNavi As ManifestItem

        Dim intTocLayer As Integer  '下位レベルの記事数
        Dim intTocTocLayer As Integer  '目次－隠し目次のレベル数
        Dim intTocTocLayerOlder As Integer
        Dim intBaseNumber As Integer
        Dim i As Integer

        Dim strContents As String = UiLocalizer.Resources.GetString("strHeadingContents", UiLocalizer.UiCulture)
        Dim strhtmlHead = "<head>" & vbCrLf & "  <title>" & strContents & "</title>" & vbCrLf & "  <link href=""" & StylesheetFolder & "/" & StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf & "</head>" & vbCrLf & vbCrLf & "<body>" & vbCrLf '文頭 
        Dim strNaviAboutHTML As String = ""  '目次－隠し目次－見出し－目次リンク
        Dim blnNaviStartedSwitch As Boolean = False
        Dim strListSubST As String = ""  '目次－隠し目次－目次リンクのHTML
        Dim blnNaviAboutSwitch As Boolean = False  '「目次」追加
        Dim strOnlyTitleAbout As String = UiLocalizer.Resources.GetString("strHeadingAbout", UiLocalizer.UiCulture)
        Dim blnSwitchOfHide As Boolean
        Dim strNaviHTML As String  '目次－隠し目次－見出し－目次リンクのHTML
        Dim strNaviHead As String
        Dim strHeadingCoverXHTMLName As String  'カバーのタイトル
        Dim strHeadingTitlePage As String
        Dim strOnlyTitle As String
        Dim strNaviClass As String
        Dim strListSubED As String
        Dim intNaviLayerPast, intTocByLayer, intLineOver, intDescent As Integer
        Dim nameShowOrHide As String
        Dim strAppendHowtoread As String
        Dim strBody As String
        Dim strLandmarks As String  ' Epub3でNavi中にLandmarksを必須で入れる要件に対応
        Dim strLandmarksList As String
        Dim strOtherFile As String
        Dim strhtmlBody As String
        Dim strhtml As String

        If AddCopyright Then
            strNaviAboutHTML = "<li class = ""c1""><a href = ""about.xhtml"">" & strOnlyTitleAbout & "</a></li>" & vbCrLf
        Else
            strNaviAboutHTML = "<li class = ""c1""><span>" & strOnlyTitleAbout & "</span></li>" & vbCrLf
        End If


        ' Opens the toc nav and its outer ol at indentation 1; the matching closing tags are added
        ' only after the loop, when strBody is built.
        strNaviHead = "<nav epub:type=""toc"">" & vbCrLf & vbCrLf & Indentation(1) & "<h2>" & strContents & "</h2>" & vbCrLf & Indentation(1) & "<ol class = ""contents"">" & vbCrLf
        strNaviHTML = ""
        ' Level-1 items sit at Indentation(2), one step inside the outer ol, so every depth below
        ' is this base plus an offset.
        intBaseNumber = 2 ' 隠しコンテンツはlevel2より下位でしか起こり得ない 
        intTocTocLayer = intBaseNumber
        strHeadingCoverXHTMLName = UiLocalizer.Resources.GetString("strHeadingCovr", UiLocalizer.UiCulture)
        ' Cover, title page and (unless HideContentsEntry) the contents page are listed first but
        ' marked hidden, so they join the toc order without being displayed.
        strNaviHTML = strNaviHTML & Indentation(intTocTocLayer) & "<li class = ""c2"" hidden=""hidden""><a href = ""cover.xhtml"">" & strHeadingCoverXHTMLName & "</a></li>" & vbCrLf
        strHeadingTitlePage = UiLocalizer.Resources.GetString("strHeadingTitlePage", UiLocalizer.UiCulture)


        ' 目次へタイトル追記
        strNaviHTML = strNaviHTML & Indentation(intTocTocLayer) & "<li class = ""c2"" hidden=""hidden""><a href = ""titlepage.xhtml"">" & strHeadingTitlePage & "</a></li>" & vbCrLf
        If HideContentsEntry = False Then
            '目次へ目次を登録
            strNaviHTML = strNaviHTML & Indentation(intTocTocLayer) & "<li class = ""c2"" hidden=""hidden""><a href = ""contents.xhtml"">" & strContents & "</a></li>" & vbCrLf
        End If

        intTocLayer = 0  'レベルをリセット
        objNavi = Nothing  ' メモリー解放
        objOlderNavi = Nothing  ' メモリー解放
        objAfterNavi = Nothing  ' メモリー解放

        intTocTocLayerOlder = 0
        blnSwitchOfHide = False
        ' Reads entries by 1-based position, while later checks use objNavi.Index, so Index must
        ' equal the list position for the previous/next lookups to match.
        For i = 1 To TocEntries.Count '順に記事の記録が収めてあるものを、自然数を順々に使い選びだす

            objNavi = TocEntries.Item(i)

            '目次に採用した記事について追加を行う
            If objNavi.MediaType <> strContents Then
                ' objOlderNavi stays Nothing for the first entry; every branch that reads its Size
                ' is reached only when Index is greater than 1.
                If Not objNavi.Index = 1 Then
                    objOlderNavi = TocEntries.Item(i - 1) '1つ上の項目を記録していく
                End If
                ' On the last entry objAfterNavi is the entry itself.
                If Not objNavi.Index = TocEntries.Count Then
                    ' The next entry is used to decide how many open tags to close after the
                    ' current one.
                    objAfterNavi = TocEntries.Item(objNavi.Index + 1)
                Else
                    objAfterNavi = objNavi
                End If

                '指定された目次の数まで採録する
                If objNavi.Size <= MaxDepth Then '目次の示す指定をチェックする
                    ' Only levels 3 and deeper link to an anchor; for example, Size 3 with
                    ' Properties "p" gives href "file.xhtml#p", while levels 1 and 2 link to the
                    ' top of their file.
                    If objNavi.Size > 2 And objNavi.Size <= MaxDepth Then
                        strListSubED = "#" & objNavi.Properties
                    Else
                        strListSubED = ""
                    End If

                    ' A first entry that is not level 1, or any entry after the flag is set, gets
                    ' base + Size - 2: Size 2 gives depth 2, the same depth as an ordinary level-1
                    ' item.
                    If (objNavi.Index = 1 Or blnWorkFlagOfBR) AndAlso Not objNavi.Size = 1 Then
                        intTocTocLayer = intBaseNumber + (objNavi.Size - 1) - 1
                        blnWorkFlagOfBR = True
                    Else
                        If objNavi.Index = 1 AndAlso objNavi.Size = 1 Then
                            ' A first entry at level 1 gets depth 2 + 1 = 3.
                            intTocTocLayer = intBaseNumber + objNavi.Size
                        Else
                            ' A jump of two or more levels adds the skipped steps to
                            ' intTocTocLayerOlder. For example, Size 1 followed by Size 3 adds 1,
                            ' giving depth 2 + 2 - 1 = 3 instead of 4.
                            intNaviLayerPast = objNavi.Size - objOlderNavi.Size
                            If intNaviLayerPast >= 2 Then  ' 記事の飛び越え
                                intTocTocLayerOlder = intTocTocLayerOlder + (intNaviLayerPast - 1)
                            End If
                            intTocTocLayer = intBaseNumber + (objNavi.Size - 1) - intTocTocLayerOlder
                        End If
                    End If

                    ' When the level rises, a nested ol is opened one step deeper than the
                    ' computed depth and the li goes one step further. With computed depth 3, the
                    ' ol is at 4 and the li at 5.
                    If objNavi.Index > 1 Then    ' 目次の連続行では
                        intTocByLayer = intTocTocLayer
                        If objNavi.Size > objOlderNavi.Size Then  ' 上げる場合
                            intTocByLayer = intTocTocLayer + 1
                            strNaviHTML = strNaviHTML & Indentation(intTocByLayer) & "<ol>" & vbCrLf '1つ下のレベルでheadingを表す始まり行
                            blnSwitchOfHide = True '始まり行の書き込みスイッチON

                        End If
                        ' While blnSwitchOfHide stays set, each later entry is shifted one step
                        ' deeper than its computed depth, keeping siblings inside the open ol.
                        If blnSwitchOfHide Then
                            intTocTocLayer = intTocByLayer + 1
                        End If
                    End If

                    ' タイトル文字（span）
                    strOnlyTitle = System.Text.RegularExpressions.Regex.Replace(objNavi.MediaType, "<[^\<>]*>", "")

                    ' クラス文字列
                    Select Case objNavi.Size - 1
                        Case 0, 1, 2, 3, 4, 5, 6, 7, 8
                            strNaviClass = " class = ""c" & objNavi.Size.ToString & """"
                        Case Else
                            strNaviClass = ""
                    End Select
                    '目次に隠し項目部分の目次リンクを追加する
                    If objNavi.Size = 1 Then blnNaviStartedSwitch = True ' blnNaviStartedSwitch: 目次の始まり(スイッチON)
                    strListSubST = ""  '目次－隠し目次－目次リンクのHTML
                    ' Only once, before the first entry titled with one of the five localized
                    ' back-matter headings, a line is inserted. It is the about entry if a level-1
                    ' entry came earlier, and a dotted placeholder line otherwise.
                    If blnNaviAboutSwitch = False Then  '目次追加
                        If objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingOxenread", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture) Then

                            If blnNaviStartedSwitch Then
                                strListSubST = Indentation(intTocTocLayer) & strNaviAboutHTML   ' 目次「about」行追記
                            Else
                                strListSubST = Indentation(intTocTocLayer) & "<li class = ""cline""><span>........</span></li>" & vbCrLf  ' 目次に隠し行があることを再掲
                            End If
                            blnNaviAboutSwitch = True
                        End If
                    End If

                    ' The li is left open here; its closing tags come later from BuildNavClose or
                    ' after nested children.
                    strNaviHTML = strNaviHTML _
                        & strListSubST & Indentation(intTocTocLayer) & "<li" & strNaviClass & ">" & vbCrLf & Indentation(intTocTocLayer + 1) & "<a href = """ & objNavi.Href & strListSubED & """>" & strOnlyTitle & "</a>" & vbCrLf

                    ' If the next entry is deeper, the li stays open for its children and
                    ' intTocLayer counts the extra open level.
                    If objAfterNavi.Size > objNavi.Size Then '終わっていない時
                        intTocLayer = intTocLayer + 1
                    Else
                        ' intLineOver is the closing count passed to BuildNavClose together with
                        ' the current depth.
                        intLineOver = 0
                        nameShowOrHide = System.Text.RegularExpressions.Regex.Replace(objAfterNavi.MediaType, "<[^\<>]*>", "")
                        ' If the next entry is back matter and the flag is not yet set, every open
                        ' level is closed (intTocLayer + 1). Setting the flag then shifts the
                        ' depth of the entries that follow.
                        If Not blnWorkFlagOfBR AndAlso (nameShowOrHide = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) Or nameShowOrHide = UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", UiLocalizer.UiCulture) Or nameShowOrHide = UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", UiLocalizer.UiCulture) Or nameShowOrHide = UiLocalizer.Resources.GetString("strHeadingOxenread", UiLocalizer.UiCulture) Or nameShowOrHide = UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture)) Then  '「読書の手引き」項目追加
                            intLineOver = intTocLayer + 1
                            blnWorkFlagOfBR = True
                        Else
                            If objNavi.Index = TocEntries.Count Then  '最終行の修正
                                intLineOver = intTocLayer + 1
                                If blnWorkFlagOfBR And Not AddCopyright Then
                                    intLineOver = 1
                                End If

                            Else
                                ' When the next entry has the same level, only this entry's li is
                                ' closed.
                                If (objAfterNavi.Size = objNavi.Size) Then '次の行と同一の行数
                                    intLineOver = 1
                                ElseIf (objAfterNavi.Size < objNavi.Size) Then
                                    ' Returning to level 1 closes Size levels, so Size 3 followed
                                    ' by Size 1 closes 3. Under the flag one fewer is closed and
                                    ' the flag is cleared, and intTocLayer restarts at 0.
                                    If objAfterNavi.Size = 1 Then
                                        If blnWorkFlagOfBR Then
                                            intLineOver = objNavi.Size - 1
                                            blnWorkFlagOfBR = False
                                        Else
                                            intLineOver = objNavi.Size
                                        End If
                                        intTocLayer = 0
                                    Else
                                        ' A partial climb closes descent + 1 levels. For example,
                                        ' Size 4 followed by Size 2 closes 3, and intTocLayer
                                        ' drops by 2.
                                        intDescent = objNavi.Size - objAfterNavi.Size  '下降したレベル数 
                                        intLineOver = intDescent + 1 'その上のタグを閉じる数(1つ下のタグは閉じない)
                                        intTocLayer = intTocLayer - (intDescent) '下降した場合は下がった分を引く
                                    End If
                                End If
                            End If
                        End If

                        strAppendHowtoread = BuildNavClose(intLineOver, intTocTocLayer, "</li>")
                        strNaviHTML = strNaviHTML & strAppendHowtoread
                        If blnSwitchOfHide Then
                            ' Ends the one-step shift once the emitted closing text ends with a
                            ' closed ol followed by a closed li.
                            blnSwitchOfHide = IIf(System.Text.RegularExpressions.Regex.IsMatch(strAppendHowtoread, "(m?)</ol>(\r?\n)*\t*\s*</li>(\r?\n)*$"), False, blnSwitchOfHide)  'ol tagが閉じているか？
                        End If
                    End If
                End If
            End If
        Next

        strBody = strNaviHead & strNaviHTML & Indentation(1) & "</ol>" & vbCrLf & "</nav>" & vbCrLf & vbCrLf

        strLandmarks = "<nav epub:type=""landmarks"" hidden=""hidden"">" & vbCrLf & Indentation(1) & "<h2>Landmarks</h2>" & vbCrLf & Indentation(1) & "<ol class = ""contents"">" & vbCrLf
        strLandmarksList = Indentation(intBaseNumber) & "<li><a epub:type=""titlepage"" href=""titlepage.xhtml"">" & strHeadingTitlePage & "</a></li>" & vbCrLf
        strLandmarksList = strLandmarksList & Indentation(intBaseNumber) & "<li><a epub:type=""toc"" href=""contents.xhtml"">" & strContents & "</a></li>" & vbCrLf
        ' The bodymatter target comes from GetStartHref, which is usually the entry right after
        ' the contents page.
        strLandmarksList = strLandmarksList & Indentation(intBaseNumber) & "<li><a epub:type=""bodymatter"" href=""" & GetStartHref() & """>Start of Content</a></li>" & vbCrLf
        For Each objInsertedNavi In TocEntries
            If objInsertedNavi.Size = 1 Then
                strLandmarksList = strLandmarksList & Indentation(intBaseNumber) & "<li><a epub:type=""partmatter"" href=""" & objInsertedNavi.Href & """>" & objInsertedNavi.MediaType & "</a></li>" & vbCrLf
            End If
        Next
        strLandmarksList = strLandmarksList & Indentation(intBaseNumber) & "<li><a epub:type=""howtoread"" href=""howtoread.xhtml"">" & UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) & "</a></li>" & vbCrLf
        strLandmarksList = strLandmarksList & Indentation(intBaseNumber) & "<li><a epub:type=""copyright-page"" href=""copyright.xhtml"">" & UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture) & "</a></li>" & vbCrLf
        strOtherFile = strLandmarks & strLandmarksList & Indentation(1) & "</ol>" & vbCrLf & "</nav>"

        strhtmlBody = strBody & strOtherFile
        strhtml = GetXhtmlHeader() & strhtmlHead & strhtmlBody & GetXhtmlFooter()
        ' CreateText writes UTF-8 and replaces any existing contents.xhtml in OutputFolder3.
        fscontents = System.IO.File.CreateText(OutputFolder3 & "\contents.xhtml")
        fscontents.WriteLine(strhtml)    'contents.xhtmlの生成
        fscontents.Close()
    End Sub
    ''' <summary>
    ''' Returns the Href of the entry right after the one whose Href is "contents.xhtml". For the
    ''' sequence titlepage, contents.xhtml, ch1 it returns ch1. Without such a successor it returns
    ''' the Href of the Index-1 entry, or an empty string if there is none.
    ''' </summary>
    Public Function GetStartHref() As String
        Dim docobj As ManifestItem
        Dim flagNext As Boolean = False
        Dim fristDochref As String = ""

        For Each docobj In TocEntries
            If docobj.Index = 1 Then
                fristDochref = docobj.Href
            End If
            If flagNext Then
                Return docobj.Href
            End If
            If docobj.Href = "contents.xhtml" Then
                flagNext = True
            End If
        Next
        Return fristDochref
    End Function
    ''' <summary>
    ''' Writes a flat, unnested list in which every href is prefixed with ContentBasePath. Depth is
    ''' shown only by the cN class and not by nesting.
    ''' </summary>
    Public Sub WriteSimpleContents()

        '目次(contents.xhtml)を作成するメソッド

        Dim fscontents As System.IO.StreamWriter  '目次のUTF-8でファイルを読み書きできるようにする
        Dim strContents As String = ""  'ファイル全体の文字列を集めるコンテナ
        Dim strOnlyTitle As String = UiLocalizer.Resources.GetString("strHeadingContents", UiLocalizer.UiCulture)
        Dim objNavi As ManifestItem
        Dim strhtmlHead = "<head>" & vbCrLf & "  <title>" & strOnlyTitle & "</title>" & vbCrLf & "  <link href=""" & StylesheetFolder & "/" & StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf & "</head>" & vbCrLf & vbCrLf & "<body>" & vbCrLf '文頭 
        Dim strNaviAboutHTML As String = ""       '目次－隠し目次－見出し－目次リンク
        Dim blnNaviStartedSwitch As Boolean = False  '目次の始まりスイッチ　
        Dim strListSubST As String = ""
        Dim blnNaviAboutSwitch As Boolean = False  '「目次」追加
        Dim strOnlyTitleAbout As String = UiLocalizer.Resources.GetString("strHeadingAbout", UiLocalizer.UiCulture)
        Dim strCopyrightPageTitle = UiLocalizer.Resources.GetString("strHeadingCopyrightPage", UiLocalizer.UiCulture)
        Dim strCopyrightTitle = UiLocalizer.Resources.GetString("strHeadingCopyright", UiLocalizer.UiCulture)
        Dim strNaviClass As String
        Dim strListSubED As String

        If AddCopyright Then
            strNaviAboutHTML = "<li class = ""c1""><a href = ""about.xhtml"">" & strOnlyTitleAbout & "</a></li>" & vbCrLf
        Else
            strNaviAboutHTML = "<li class = ""c1"">" & strOnlyTitleAbout & "</li>" & vbCrLf
        End If
        strContents = "<h2>" & strOnlyTitle & "</h2>" & vbCrLf & "<ul class = ""contents"">" & vbCrLf '見出しを整形
        For Each objNavi In TocEntries '順に記事の記録が収めてあるものを、自然数を順々に使い選びだす

            If Not objNavi.MediaType = strOnlyTitle Then
                If objNavi.MediaType = strCopyrightPageTitle Or objNavi.MediaType = strCopyrightTitle Then
                    Continue For
                End If

                If FileEncodings.ContainsToken(objNavi.MediaType, UiLocalizer.Resources.GetString("strHiddenContentsItems", UiLocalizer.UiCulture)) Then
                    Continue For
                End If

                '　見出しタグの設定
                Select Case objNavi.Size - 1
                    Case 0, 1, 2, 3, 4, 5, 6, 7, 8
                        strNaviClass = " class = ""c" & objNavi.Size.ToString & """"
                    Case Else
                        strNaviClass = ""
                End Select

                ' Uses the same anchor rule as the nested version: only levels 3 up to MaxDepth
                ' get "#" plus Properties.
                If objNavi.Size > 2 And objNavi.Size <= MaxDepth Then
                    strListSubED = "#" & objNavi.Properties
                Else
                    strListSubED = ""
                End If
                If objNavi.Size = 1 Then blnNaviStartedSwitch = True

                ' 目次に掲載
                If objNavi.Size <= MaxDepth Then

                    strListSubST = ""
                    If blnNaviAboutSwitch = False Then  '目次追加
                        If objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingHowtoread", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingNotesOfEditor", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingNotesOfCreator", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingOxenread", UiLocalizer.UiCulture) Or objNavi.MediaType = UiLocalizer.Resources.GetString("strHeadingBackcover", UiLocalizer.UiCulture) Then  ' 目次へ枠組の行を付加

                            If blnNaviStartedSwitch Then
                                strListSubST = strNaviAboutHTML
                            Else
                                strListSubST = "<li class = ""cline"">........</li>" & vbCrLf
                            End If
                            blnNaviAboutSwitch = True

                        End If
                    End If

                    ' Titles are written as they are here, without stripping tags.
                    strContents = strContents & strListSubST & "<li" & strNaviClass & "><a href = """ & ContentBasePath & "/" & objNavi.Href & strListSubED & """>" & objNavi.MediaType & "</a></li>" & vbCrLf
                End If
            End If
        Next

        strContents = strContents & vbCrLf & "</ul>" & vbCrLf '終わり

        ' The header, head, list and footer are written with separate WriteLine calls, so each is
        ' followed by a line break.
        fscontents = System.IO.File.CreateText(OutputFolder3 & "\contents.xhtml")

        fscontents.WriteLine(GetXhtmlHeader())
        fscontents.WriteLine(strhtmlHead)
        fscontents.WriteLine(strContents)
        fscontents.WriteLine(GetXhtmlFooter())

        fscontents.Close()  'contents.xhtmlの生成


    End Sub

    ''' <summary>
    ''' Builds a list similar to WriteSimpleContents, using a fixed literal heading and part/chapter
    ''' classes for levels 1 and 2. It then inserts the whole text into a new Word document and
    ''' saves it as contents.xhtml.
    ''' </summary>
    Public Sub InsertContentsIntoWord()

        '目次(contents.xhtml)をWord文書で作成するメソッド

        Dim objContentsRange As Microsoft.Office.Interop.Word.Document  '目次を書き込む文書
        Dim objContents As Object  '文書の選択範囲
        Dim strOnlyTitle As String
        Dim objNavi As ManifestItem
        Dim strNaviClass As String
        Dim strListSubED As String

        Dim strhtmlHead = "<head>" & vbCrLf & "  <title>目录</title>" & vbCrLf & "  <link href=""" & StylesheetFolder & "/" & StylesheetName & """ rel=""stylesheet"" type=""text/css"" />" & vbCrLf & "</head>" & vbCrLf & vbCrLf & "<body>" & vbCrLf '文頭

        strOnlyTitle = "<h2>目录</h2>" & vbCrLf & "<div class=""contents"">" & vbCrLf '見出しを整形
        For Each objNavi In TocEntries

            ' The same literal used as the heading also marks the entry to skip.
            If Not objNavi.MediaType = "目录" Then
                '　見出しタグの設定
                If objNavi.Size = 1 Then
                    strNaviClass = " class=""part"""
                ElseIf objNavi.Size = 2 Then
                    strNaviClass = " class=""chapter"""
                Else
                    strNaviClass = ""
                End If
                If objNavi.Size > 2 And objNavi.Size <= MaxDepth Then
                    strListSubED = "#" & objNavi.Properties
                Else
                    strListSubED = ""
                End If
                If objNavi.Size <= MaxDepth Then
                    strOnlyTitle = strOnlyTitle & "<li" & strNaviClass & "><a href=""" & ContentBasePath & "/" & objNavi.Href & strListSubED & """>" & objNavi.MediaType & "</a></li>" & vbCrLf
                End If
            End If
        Next
        strOnlyTitle = strOnlyTitle & vbCrLf & "</div>" & vbCrLf '終わり

        objContentsRange = WordApp.Documents.Add  '文書を追加

        ' Selection is reached late-bound through Object. Collapsing to the end before each insert
        ' makes the four pieces append in order instead of replacing one another.
        objContents = CObj(objContentsRange).Selection
        objContents.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        objContents.InsertAfter(GetXhtmlHeader())

        objContents.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        objContents.InsertAfter(strhtmlHead)

        objContents.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        objContents.InsertAfter(strOnlyTitle)
        objContents.Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
        objContents.InsertAfter(GetXhtmlFooter())
        objContents = Nothing

        ' The save must happen before Close, because Close discards the document.
        SaveDocumentAs("contents.xhtml", OutputFolder3)

        objContentsRange.Close()
        objContentsRange = Nothing


    End Sub

    ''' <summary>
    ''' Copies the bundled about page from the application's res folder into the output folder.
    ''' </summary>
    Sub CopyAboutPage()

        FileCopy(AppDirectory & "/res/about.xhtml", OutputFolder3 & "/about.xhtml")

    End Sub
    Sub CopyHowToReadPage()             '「読書の手引き」項目追加 
        ' The how-to-read page is copied only when HasHowToRead is set.
        If HasHowToRead Then FileCopy(AppDirectory & "/res/howtoread.xhtml", OutputFolder3 & "/howtoread.xhtml")
    End Sub
    ''' <summary>
    ''' Copies the how-to-read page when BookInfo.SeriesIndex matches any token in a fixed
    ''' comma-separated list.
    ''' </summary>
    Public Sub CopyHowToReadIfOxen()
        Dim strTitlesOfOxen As String
        strTitlesOfOxen = "falcon（青山鸟）,Falcon（青山鸟）,falcon(青山鸟),Falcon(青山鸟),wb.01,Falcon（青山鸟）/wb.01,Falcon(青山鸟)/wb.01,falcon（青山鸟）/wb.01,falcon(青山鸟)/wb.01,Falcon,falcon,falcon/wb.01,Falcon/wb.01,青山鸟,青山鸟/wb.01,王文远,文远,王远,王文遠,王遠"
        If FileEncodings.ContainsToken(BookInfo.SeriesIndex, strTitlesOfOxen) Then FileCopy(AppDirectory & "/res/howtoread.xhtml", OutputFolder3 & "/howtoread.xhtml")
    End Sub
    ''' <summary>
    ''' Uses the same token test as CopyHowToReadIfOxen, so the two token lists must be edited
    ''' together to stay in agreement.
    ''' </summary>
    Public Function IsOxenBook() As Boolean
        Dim strTitlesOfOxen As String
        strTitlesOfOxen = "falcon（青山鸟）,Falcon（青山鸟）,falcon(青山鸟),Falcon(青山鸟),wb.01,Falcon（青山鸟）/wb.01,Falcon(青山鸟)/wb.01,falcon（青山鸟）/wb.01,falcon(青山鸟)/wb.01,Falcon,falcon,falcon/wb.01,Falcon/wb.01,青山鸟,青山鸟/wb.01,王文远,文远,王远,王文遠,王遠"

        If FileEncodings.ContainsToken(BookInfo.SeriesIndex, strTitlesOfOxen) Then
            Return True
        Else
            Return False
        End If
    End Function
End Module
End Namespace
