' Builds an NCX 2005-1 navigation document for the EPUB output and chooses which OPF package
' writer to run. The three NCX routines build the same text in the same order: XML header, a head
' with metadata, docTitle, then a navMap with cover, title page, an optional contents entry and
' one navPoint per qualifying TocEntries item. They differ only in where the three fixed labels
' come from and how the text reaches toc.ncx: a direct file write, or a hidden Word document. All
' of them read module state (Indent, BookInfo, MaxDepth, HideContentsEntry, TocEntries,
' OutputFolder2), so that state must be filled before any of them is called. ExportByFormat reads
' the current BookTable row to pick the package writer.
Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Writes toc.ncx directly to disk. The cover, title page and contents labels are looked up in
    ''' the UI resources for UiLocalizer.UiCulture, so the navigation labels follow the interface
    ''' language. Entries are counted so that only written entries use up playOrder numbers.
    ''' </summary>
    Public Sub WriteNcx2()
        Dim ncxWriter As System.IO.StreamWriter
        Dim playOrder As Integer
        Dim contentsLabel As String
        Dim coverLabel As String
        Dim titlePageLabel As String
        Dim ncxText As String
        Dim contentsPoint As String
        Dim coverPoint As String
        Dim strXML2 As String
        Dim ncxClose As String
        Dim strXML As String
        Dim dDoc As String
        Dim navMapClose As String
        Dim strXML3 As String
        ' Opens the ncx root element. Its closing tag is only added at the very end, so the parts
        ' must be joined in exactly the order used when building ncxText.
        Dim xmlHeader As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
              "<!DOCTYPE ncx PUBLIC ""-//NISO//DTD ncx 2005-1//EN""" & vbCrLf & _
              "   ""http://www.daisy.org/z3986/2005/ncx-2005-1.dtd"">" & vbCrLf & _
              "<ncx xmlns=""http://www.daisy.org/z3986/2005/ncx/"" version=""2005-1"">" & vbCrLf
        Dim titlePagePoint As String
        Dim entryPoints As String
        Dim entry As Ebook.Manifest.ManifestItem
        Dim anchor As String

        ' dtb:uid takes BookInfo.Description and dtb:depth takes MaxDepth, the same limit used
        ' below to filter entries. Both page counts are fixed at 0 because no pageList is
        ' produced.
        strXML = Indent & "<head>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:uid"" content=""" & _
            BookInfo.Description & """/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:depth"" content=""" & _
            MaxDepth & """/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:totalPageCount"" content=""0""/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:maxPageNumber"" content=""0""/>" & vbCrLf & _
            Indent & "</head>" & vbCrLf

        strXML2 = Indent & "<docTitle>" & vbCrLf & _
            Indent & Indent & "<text>" & _
            BookInfo.Title & "</text>" & vbCrLf & _
            Indent & "</docTitle>" & vbCrLf

        ' entryPoints collects every TOC navPoint. It is still empty when it is put in front of
        ' the cover, title page and contents points, so that prefix adds nothing to them.
        entryPoints = ""
        strXML3 = Indent & "<navMap>" & vbCrLf
        contentsPoint = ""

        coverLabel = Localization.UiLocalizer.Resources.GetString("strHeadingCovr", Localization.UiLocalizer.UiCulture)

        ' The cover and title page always take ids and playOrder 1 and 2 and point at fixed files
        ' under Text/.
        coverPoint = entryPoints & Indent & Indent & _
            "<navPoint id=""navPoint-1"" playOrder=""1"">" & vbCrLf & _
            Indent & Indent & Indent & _
            "<navLabel>" & vbCrLf & _
            Indent & Indent & Indent & Indent & _
            "<text>" & coverLabel & "</text>" & vbCrLf & _
            Indent & Indent & Indent & _
            "</navLabel>" & vbCrLf & _
            Indent & Indent & Indent & _
            "<content src=""Text/cover.xhtml""/>" & vbCrLf & _
            Indent & Indent & "</navPoint>" & vbCrLf

        titlePageLabel = Localization.UiLocalizer.Resources.GetString("strHeadingTitlePage", Localization.UiLocalizer.UiCulture)

        titlePagePoint = entryPoints & Indent & Indent & _
            "<navPoint id=""navPoint-2"" playOrder=""2"">" & vbCrLf & _
            Indent & Indent & Indent & _
            "<navLabel>" & vbCrLf & _
            Indent & Indent & Indent & Indent & _
            "<text>" & titlePageLabel & "</text>" & vbCrLf & _
            Indent & Indent & Indent & _
            "</navLabel>" & vbCrLf & _
            Indent & Indent & Indent & _
            "<content src=""Text/titlepage.xhtml""/>" & vbCrLf & _
            Indent & Indent & "</navPoint>" & vbCrLf

        contentsLabel = Localization.UiLocalizer.Resources.GetString("strHeadingContents", Localization.UiLocalizer.UiCulture)

        ' When HideContentsEntry is True, contentsPoint stays empty and the navMap goes straight
        ' from the title page to the entries.
        If HideContentsEntry = False Then
            contentsPoint = entryPoints & Indent & Indent & _
                "<navPoint id=""navPoint-3"" playOrder=""3"">" & vbCrLf & _
                Indent & Indent & Indent & _
                "<navLabel>" & vbCrLf & _
                Indent & Indent & Indent & Indent & _
                "<text>" & contentsLabel & "</text>" & vbCrLf & _
                Indent & Indent & Indent & _
                "</navLabel>" & vbCrLf & _
                Indent & Indent & Indent & _
                "<content src=""Text/contents.xhtml""/>" & vbCrLf & _
                Indent & Indent & "</navPoint>" & vbCrLf
        End If

        ' Entry numbering starts at 4 even if the contents point is hidden. With it hidden, the
        ' navMap's playOrder values run 1, 2, 4, 5, and so on.
        playOrder = 3

        For Each entry In TocEntries
            ' Only entries whose Size is within MaxDepth are written, and playOrder is raised
            ' inside this check. So the written entries are numbered without gaps: with MaxDepth 2
            ' and Sizes 1, 3, 2, the ids are 4 and 5.
            If entry.Size <= MaxDepth Then
                playOrder = playOrder + 1
                ' Entries with Size above 2 link to a fragment inside their file. For example,
                ' Href "ch1.xhtml" with Properties "s2" gives "Text/ch1.xhtml#s2". Sizes 1 and 2
                ' link to the file itself.
                If entry.Size > 2 And entry.Size <= MaxDepth Then
                    anchor = "#" & entry.Properties
                Else
                    anchor = ""
                End If
                ' Every entry becomes a sibling navPoint directly under navMap. Size only filters
                ' entries and picks the anchor; it never nests points. The label text is
                ' entry.MediaType.
                entryPoints = entryPoints & Indent & Indent & _
                    "<navPoint id=""navPoint-" & _
                    playOrder & _
                    """ playOrder=""" & _
                    playOrder & """>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "<navLabel>" & vbCrLf & _
                    Indent & Indent & Indent & Indent & _
                    "<text>" & entry.MediaType & "</text>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "</navLabel>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "<content src=""Text/" & entry.Href & anchor & """/>" & vbCrLf & _
                    Indent & Indent & "</navPoint>" & vbCrLf
            End If
        Next

        navMapClose = Indent & "</navMap>" & vbCrLf

        ' Order in the navMap: cover, title page, contents if shown, then the TOC entries in
        ' TocEntries order.
        dDoc = strXML3 & coverPoint & titlePagePoint & contentsPoint & _
            entryPoints & navMapClose

        ncxClose = "</ncx>" & vbCrLf

        ncxText = xmlHeader & strXML & strXML2 & dDoc & ncxClose

        ' File.CreateText overwrites any existing toc.ncx and writes UTF-8, which matches the XML
        ' declaration. The path is joined with a backslash, so OutputFolder2 is expected without a
        ' trailing one. Close flushes the writer; without it the file could be left incomplete.
        ncxWriter = System.IO.File.CreateText(OutputFolder2 & "\toc.ncx")
        ncxWriter.WriteLine(ncxText)
        ncxWriter.Close()
    End Sub

    ''' <summary>
    ''' Produces the same toc.ncx as WriteNcx2, but the cover, title page and contents labels are
    ''' fixed literal strings rather than resource lookups. The TOC entries are also numbered
    ''' differently.
    ''' </summary>
    Public Sub WriteNcxFixedLabels()
        Dim ncxWriter As System.IO.StreamWriter
        Dim playOrder As Integer
        Dim ncxText As String
        Dim contentsPoint As String
        Dim coverPoint As String
        Dim strXML2 As String
        Dim ncxClose As String
        Dim strXML As String
        Dim dDoc As String
        Dim navMapClose As String
        Dim strXML3 As String
        Dim xmlHeader As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
              "<!DOCTYPE ncx PUBLIC ""-//NISO//DTD ncx 2005-1//EN""" & vbCrLf & _
              "   ""http://www.daisy.org/z3986/2005/ncx-2005-1.dtd"">" & vbCrLf & _
              "<ncx xmlns=""http://www.daisy.org/z3986/2005/ncx/"" version=""2005-1"">" & vbCrLf
        Dim titlePagePoint As String
        Dim entryPoints As String
        Dim entry As Ebook.Manifest.ManifestItem
        Dim anchor As String

        strXML = Indent & "<head>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:uid"" content=""" & _
            BookInfo.Description & """/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:depth"" content=""" & _
            MaxDepth & """/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:totalPageCount"" content=""0""/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:maxPageNumber"" content=""0""/>" & vbCrLf & _
            Indent & "</head>" & vbCrLf

        strXML2 = Indent & "<docTitle>" & vbCrLf & _
            Indent & Indent & "<text>" & _
            BookInfo.Title & "</text>" & vbCrLf & _
            Indent & "</docTitle>" & vbCrLf

        entryPoints = ""
        strXML3 = Indent & "<navMap>" & vbCrLf
        contentsPoint = ""

        ' The fixed labels here do not change with the UI culture.
        coverPoint = entryPoints & Indent & Indent & _
            "<navPoint id=""navPoint-1"" playOrder=""1"">" & vbCrLf & _
            Indent & Indent & Indent & _
            "<navLabel>" & vbCrLf & _
            Indent & Indent & Indent & Indent & _
            "<text>封面</text>" & vbCrLf & _
            Indent & Indent & Indent & _
            "</navLabel>" & vbCrLf & _
            Indent & Indent & Indent & _
            "<content src=""Text/cover.xhtml""/>" & vbCrLf & _
            Indent & Indent & "</navPoint>" & vbCrLf

        titlePagePoint = entryPoints & Indent & Indent & _
            "<navPoint id=""navPoint-2"" playOrder=""2"">" & vbCrLf & _
            Indent & Indent & Indent & _
            "<navLabel>" & vbCrLf & _
            Indent & Indent & Indent & Indent & _
            "<text>扉页</text>" & vbCrLf & _
            Indent & Indent & Indent & _
            "</navLabel>" & vbCrLf & _
            Indent & Indent & Indent & _
            "<content src=""Text/titlepage.xhtml""/>" & vbCrLf & _
            Indent & Indent & "</navPoint>" & vbCrLf

        If HideContentsEntry = False Then
            contentsPoint = entryPoints & Indent & Indent & _
                "<navPoint id=""navPoint-3"" playOrder=""3"">" & vbCrLf & _
                Indent & Indent & Indent & _
                "<navLabel>" & vbCrLf & _
                Indent & Indent & Indent & Indent & _
                "<text>目录</text>" & vbCrLf & _
                Indent & Indent & Indent & _
                "</navLabel>" & vbCrLf & _
                Indent & Indent & Indent & _
                "<content src=""Text/contents.xhtml""/>" & vbCrLf & _
                Indent & Indent & "</navPoint>" & vbCrLf
        End If

        playOrder = 3

        For Each entry In TocEntries
            ' Here playOrder is raised before the depth check, so entries that are skipped still
            ' use up a number. With MaxDepth 2 and Sizes 1, 3, 2, the written ids are 4 and 6,
            ' following each entry's position in TocEntries.
            playOrder = playOrder + 1
            If entry.Size <= MaxDepth Then
                If entry.Size > 2 And entry.Size <= MaxDepth Then
                    anchor = "#" & entry.Properties
                Else
                    anchor = ""
                End If
                entryPoints = entryPoints & Indent & Indent & _
                    "<navPoint id=""navPoint-" & _
                    playOrder & _
                    """ playOrder=""" & _
                    playOrder & """>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "<navLabel>" & vbCrLf & _
                    Indent & Indent & Indent & Indent & _
                    "<text>" & entry.MediaType & "</text>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "</navLabel>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "<content src=""Text/" & entry.Href & anchor & """/>" & vbCrLf & _
                    Indent & Indent & "</navPoint>" & vbCrLf
            End If
        Next

        navMapClose = Indent & "</navMap>" & vbCrLf

        dDoc = strXML3 & coverPoint & titlePagePoint & contentsPoint & _
            entryPoints & navMapClose

        ncxClose = "</ncx>" & vbCrLf

        ncxText = xmlHeader & strXML & strXML2 & dDoc & ncxClose

        ' Same target path as WriteNcx2, so whichever routine runs last decides the contents of
        ' toc.ncx.
        ncxWriter = System.IO.File.CreateText(OutputFolder2 & "\toc.ncx")
        ncxWriter.WriteLine(ncxText)
        ncxWriter.Close()
    End Sub

    ''' <summary>
    ''' Builds the same NCX text as WriteNcxFixedLabels, including its numbering that skips
    ''' positions. It then writes the text through Word automation instead of a file stream: the
    ''' text goes into a new document, which is saved under the name toc.ncx.
    ''' </summary>
    Public Sub InsertNcxIntoDocument()
        Dim playOrder As Integer
        Dim newDoc As Interop.WordDocument
        Dim ncxText As String
        Dim contentsPoint As String
        Dim coverPoint As String
        Dim strXML2 As String
        Dim ncxClose As String
        Dim strXML As String
        Dim dDoc As String
        Dim navMapClose As String
        Dim strXML3 As String
        Dim xmlHeader As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & _
              "<!DOCTYPE ncx PUBLIC ""-//NISO//DTD ncx 2005-1//EN""" & vbCrLf & _
              "   ""http://www.daisy.org/z3986/2005/ncx-2005-1.dtd"">" & vbCrLf & _
              "<ncx xmlns=""http://www.daisy.org/z3986/2005/ncx/"" version=""2005-1"">" & vbCrLf
        Dim titlePagePoint As String
        Dim entryPoints As String
        Dim entry As Ebook.Manifest.ManifestItem
        Dim anchor As String
        Dim wordDoc As Interop.WordDocument

        strXML = Indent & "<head>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:uid"" content=""" & _
            BookInfo.Description & """/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:depth"" content=""" & _
            MaxDepth & """/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:totalPageCount"" content=""0""/>" & vbCrLf & _
            Indent & Indent & _
            "<meta name=""dtb:maxPageNumber"" content=""0""/>" & vbCrLf & _
            Indent & "</head>" & vbCrLf

        strXML2 = Indent & "<docTitle>" & vbCrLf & _
            Indent & Indent & "<text>" & _
            BookInfo.Title & "</text>" & vbCrLf & _
            Indent & "</docTitle>" & vbCrLf

        entryPoints = ""
        strXML3 = Indent & "<navMap>" & vbCrLf
        contentsPoint = ""

        coverPoint = entryPoints & Indent & Indent & _
            "<navPoint id=""navPoint-1"" playOrder=""1"">" & vbCrLf & _
            Indent & Indent & Indent & _
            "<navLabel>" & vbCrLf & _
            Indent & Indent & Indent & Indent & _
            "<text>封面</text>" & vbCrLf & _
            Indent & Indent & Indent & _
            "</navLabel>" & vbCrLf & _
            Indent & Indent & Indent & _
            "<content src=""Text/cover.xhtml""/>" & vbCrLf & _
            Indent & Indent & "</navPoint>" & vbCrLf

        titlePagePoint = entryPoints & Indent & Indent & _
            "<navPoint id=""navPoint-2"" playOrder=""2"">" & vbCrLf & _
            Indent & Indent & Indent & _
            "<navLabel>" & vbCrLf & _
            Indent & Indent & Indent & Indent & _
            "<text>扉页</text>" & vbCrLf & _
            Indent & Indent & Indent & _
            "</navLabel>" & vbCrLf & _
            Indent & Indent & Indent & _
            "<content src=""Text/titlepage.xhtml""/>" & vbCrLf & _
            Indent & Indent & "</navPoint>" & vbCrLf

        If HideContentsEntry = False Then
            contentsPoint = entryPoints & Indent & Indent & _
                "<navPoint id=""navPoint-3"" playOrder=""3"">" & vbCrLf & _
                Indent & Indent & Indent & _
                "<navLabel>" & vbCrLf & _
                Indent & Indent & Indent & Indent & _
                "<text>目录</text>" & vbCrLf & _
                Indent & Indent & Indent & _
                "</navLabel>" & vbCrLf & _
                Indent & Indent & Indent & _
                "<content src=""Text/contents.xhtml""/>" & vbCrLf & _
                Indent & Indent & "</navPoint>" & vbCrLf
        End If

        ' As in WriteNcxFixedLabels, the loop below numbers entries by their position in
        ' TocEntries, including entries that are filtered out.
        playOrder = 3

        For Each entry In TocEntries
            playOrder = playOrder + 1
            If entry.Size <= MaxDepth Then
                If entry.Size > 2 And entry.Size <= MaxDepth Then
                    anchor = "#" & entry.Properties
                Else
                    anchor = ""
                End If
                entryPoints = entryPoints & Indent & Indent & _
                    "<navPoint id=""navPoint-" & _
                    playOrder & _
                    """ playOrder=""" & _
                    playOrder & """>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "<navLabel>" & vbCrLf & _
                    Indent & Indent & Indent & Indent & _
                    "<text>" & entry.MediaType & "</text>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "</navLabel>" & vbCrLf & _
                    Indent & Indent & Indent & _
                    "<content src=""Text/" & entry.Href & anchor & """/>" & vbCrLf & _
                    Indent & Indent & "</navPoint>" & vbCrLf
            End If
        Next

        navMapClose = Indent & "</navMap>" & vbCrLf

        dDoc = strXML3 & coverPoint & titlePagePoint & contentsPoint & _
            entryPoints & navMapClose

        ncxClose = "</ncx>" & vbCrLf

        ncxText = xmlHeader & strXML & strXML2 & dDoc & ncxClose

        ' Word is hidden while the temporary document is created and filled, and made visible
        ' again after the document is closed.
        WordApp.Visible = False
        newDoc = WordApp.Documents.Add()
        ' wordDoc and newDoc refer to the same document. wordDoc is the reference that gets closed
        ' and cleared below.
        wordDoc = newDoc

        ' Selection is reached late-bound through CObj. Collapsing it to the end of the new, empty
        ' document and then calling InsertAfter puts the whole NCX text in as the document's
        ' content.
        With CObj(newDoc).Selection
            .Collapse(Direction:=Microsoft.Office.Interop.Word.WdCollapseDirection.wdCollapseEnd)
            .InsertAfter(ncxText)
        End With

        ' Saves under the name toc.ncx in OutputFolder2 before the document is closed. Closing
        ' first would lose the inserted text.
        SaveDocumentAs("toc.ncx", OutputFolder2)
        wordDoc.Close()
        wordDoc = Nothing
        WordApp.Visible = True
    End Sub

    ''' <summary>
    ''' Chooses the OPF package writer from the export format stored in the current row of
    ''' BookTable, and stores that format in ExportFormat.
    ''' </summary>
    Public Sub ExportByFormat()
        ' Val reads the leading number of the ExportFormat cell, giving 0 for text that does not
        ' start with a number. CType does not check that the number is a defined member, so an
        ' unknown value simply matches no Case below.
        ExportFormat = CType(Val(BookTable.Rows(CurrentRowIndex)("ExportFormat")), ExportFormat2)
        Select Case ExportFormat
            ' EPUB 2 and the Kindle formats share the 2.0 package of WriteContentOpf.
            Case ExportFormat2.Epub, ExportFormat2.Mobi, ExportFormat2.Azw3
                WriteContentOpf()
            ' EPUB 3 and EPUB 3.2 go through the 3.0 package of WriteContentOpf2. Any other value
            ' writes no package file.
            Case ExportFormat2.Epub3, ExportFormat2.Kindle
                WriteContentOpf2()
        End Select
    End Sub
End Module
End Namespace
