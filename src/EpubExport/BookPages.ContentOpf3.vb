' Builds the package document (content.opf) for an exported book as one string and writes it to
' OutputFolder2. WriteContentOpf2 assembles an XML header, a metadata block from BookInfo fields,
' a manifest, a spine and, for epub2 only, a guide, then joins them in that order. The manifest
' and spine are built from the same flags (HideContentsEntry, HasFootnotes, AddFootnotes,
' Annotations, HasBackCover) and the same ChapterItems, so every spine idref has a matching
' manifest id. FormatIsoDate normalises the date fields used in the metadata, and
' StripDateSeparators is a separate helper that removes date punctuation.
Imports System.IO
Imports System.Text.RegularExpressions
Namespace EpubExport
Partial Module BookPages

    ''' <summary>
    ''' Writes content.opf in a single pass. Each section goes into its own local string, and all
    ''' are concatenated just before the file is created, so the order of the final join decides the
    ''' element order.
    ''' </summary>
    Public Sub WriteContentOpf2()
        Dim xhtmlLang As String = " prefix=""ibooks: http://vocabulary.itunes.apple.com/rdf/ibooks/vocabulary-extensions-1.0/"""
        Dim sIb3Version As String = "<meta property=""ibooks:version"">3.0</meta>"
        Dim sIb3Font As String = "<meta property=""ibooks:specified-fonts"">true</meta>"

        ' The unique-identifier attribute names "BookID", which must match the id of the first
        ' dc:identifier written below. The extra prefix declaration is what allows the two vendor
        ' meta properties at the end of the metadata.
        Dim dbl As String = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & "<package version=""3.0"" xmlns=""http://www.idpf.org/2007/opf"" unique-identifier=""BookID""" & xhtmlLang & ">" & vbCrLf
        Dim dblglContentOpf2 As String
        Dim dblglM As String

        dblglM = Indent & "<metadata xmlns:dc=""http://purl.org/dc/elements/1.1/"" xmlns:opf=""http://www.idpf.org/2007/opf"">" & vbCrLf
        dblglM = dblglM & Indent & Indent & "<dc:identifier id=""BookID"">" & "urn:uuid:" & BookInfo.Description & "</dc:identifier>" & vbCrLf
        ' A non-empty Rights value is treated as an ISBN. It adds a second identifier here and is
        ' reused later for dc:source and its identifier-type meta.
        If BookInfo.Rights <> "" Then
            dblglM = dblglM & Indent & Indent & "<dc:identifier id=""ISBNID"">" & "urn:isbn:" & BookInfo.Rights & "</dc:identifier>" & vbCrLf
        End If
        ' SecurityElement.Escape turns &, <, >, quotes and apostrophes into entities, so the title
        ' cannot break the XML.
        dblglM = dblglM & Indent & Indent & "<dc:title id=""t1"">" & System.Security.SecurityElement.Escape(BookInfo.Title) & "</dc:title>" & vbCrLf
        dblglM = dblglM & Indent & Indent & Indent & "<meta refines=""#t1"" property=""title-type"">main</meta>" & vbCrLf
        ' When Creator is set, it becomes subtitle t2. The main title t1 then gets display-seq 1
        ' and the subtitle gets display-seq 2, so readers order them.
        If BookInfo.Creator <> "" Then
            dblglM = dblglM & Indent & Indent & Indent & "<meta refines=""#t1"" property=""display-seq"">1</meta>" & vbCrLf
            dblglM = dblglM & Indent & Indent & "<dc:title id=""t2"">" & BookInfo.Creator & "</dc:title>" & vbCrLf
            dblglM = dblglM & Indent & Indent & Indent & "<meta refines=""#t2"" property=""title-type"">subtitle</meta>" & vbCrLf
            dblglM = dblglM & Indent & Indent & Indent & "<meta refines=""#t2"" property=""display-seq"">2</meta>" & vbCrLf
        End If
        ' The language comes from the UI culture name, not from any BookInfo field.
        dblglM = dblglM & Indent & Indent & "<dc:language>" & Localization.UiLocalizer.UiCulture.Name.ToString & "</dc:language>" & vbCrLf
        Dim iCount As Integer = 0
        If BookInfo.Language <> "" Then
            Dim sContributor As String
            ' Splits on runs of ASCII semicolons, full-width semicolons or ideographic spaces.
            ' Because of {1,}, "A;;B" gives two names, not an empty one.
            Dim sContributorIDs() As String = Regex.Split(BookInfo.Language.Trim(), "[;；　]{1,}")

            For Each sContributor In sContributorIDs
                iCount = iCount + 1
                ' IDs are zero-padded to two digits: the third name gets "creator03". From the
                ' hundredth name on, the ID grows to three digits.
                Dim TitleID As String = "creator" + iCount.ToString("D2")
                dblglM = dblglM & Indent & Indent & "<dc:creator id=""" & TitleID & """>" & System.Security.SecurityElement.Escape(sContributor.Trim()) & "</dc:creator>" & vbCrLf
                dblglM = dblglM & Indent & Indent & "<meta refines=""#" & TitleID & """ property=""role"" scheme=""marc:relators"">" & "aut" & "</meta>" & vbCrLf
                ' display-seq is written only when there is more than one name, since a single
                ' creator needs no order.
                If sContributorIDs.Count() > 1 Then
                    dblglM = dblglM & Indent & Indent & "<meta refines=""#" & TitleID & """ property=""display-seq"">" & iCount.ToString() & "</meta>" & vbCrLf
                End If
            Next
        End If
        If BookInfo.SeriesIndex <> "" Then
            Dim sContributor As String
            Dim sContributorIDs() As String = Regex.Split(BookInfo.SeriesIndex.Trim(), "[;；　]{1,}")

            ' The counter is reset so contributor IDs restart at "contributor01" and do not
            ' continue the creator numbering.
            iCount = 0
            For Each sContributor In sContributorIDs
                iCount = iCount + 1
                Dim TitleID As String = "contributor" + iCount.ToString("D2")
                dblglM = dblglM & Indent & Indent & "<dc:contributor id=""" & TitleID & """>" & sContributor.Trim() & "</dc:contributor>" & vbCrLf
                ' Contributors get the relator role "bkp", while the creators above get "aut".
                dblglM = dblglM & Indent & Indent & "<meta refines=""#" & TitleID & """ property=""role"" scheme=""marc:relators"">" & "bkp" & "</meta>" & vbCrLf
                If sContributorIDs.Count() > 1 Then
                    dblglM = dblglM & Indent & Indent & "<meta refines=""#" & TitleID & """ property=""display-seq"">" & iCount.ToString() & "</meta>" & vbCrLf
                End If
            Next
        End If
        ' dc:date comes from SortKey and dcterms:modified from Editor. Both go through
        ' FormatIsoDate, which returns an empty string for empty input, so empty elements are
        ' still written.
        dblglM = dblglM & Indent & Indent & "<dc:date>" & FormatIsoDate(BookInfo.SortKey) & "</dc:date>" & vbCrLf
        dblglM = dblglM & Indent & Indent & "<meta property=""dcterms:modified"">" & FormatIsoDate(BookInfo.Editor) & "</meta>" & vbCrLf
        If BookInfo.Publisher <> "" Then
            dblglM = dblglM & Indent & Indent & "<dc:description>" & System.Security.SecurityElement.Escape(BookInfo.Publisher) & "</dc:description>" & vbCrLf
        End If
        If BookInfo.Subject <> "" Then
            dblglM = dblglM & Indent & Indent & "<dc:publisher>" & BookInfo.Subject & "</dc:publisher>" & vbCrLf
        End If
        dblglM = dblglM & Indent & Indent & "<dc:rights>" & "EBook generated by EpubSTAR, copyright belongs to the original author of all. EpubSTAR Copyright " & CopyrightYear & " EpubSTAR support Web site: http://www.bookmaker.example" & "</dc:rights>" & vbCrLf
        Dim sourceID As String = ""
        Dim identifiertypeRefine As String = ""
        If BookInfo.Rights <> "" Then
            sourceID = "SourceID"
            dblglM = dblglM & Indent & Indent & "<dc:source id=""" & sourceID & """>" & "urn:isbn:" & BookInfo.Rights & "</dc:source>" & vbCrLf
            Dim schem As String = ""
            ' The identifier type is chosen from the ISBN length: 10 characters gives "02", 13
            ' gives "15". Any other length writes no identifier-type meta and leaves
            ' identifiertypeRefine empty.
            Select Case BookInfo.Rights.Length - 10
                Case 0
                    schem = "02"
                Case 3
                    schem = "15"
            End Select
            If schem <> "" Then
                identifiertypeRefine = " refines=""#" & sourceID & """"
                dblglM = dblglM & Indent & Indent & "<meta" & identifiertypeRefine & " property=""identifier-type"" scheme=""onix:codelist5"">" & schem & "</meta>" & vbCrLf
            End If
        End If
        ' This meta reuses identifiertypeRefine, so it refines #SourceID only when the ISBN length
        ' matched above. Otherwise it is written without a refines attribute.
        If BookInfo.Relation <> "" Then
            dblglM = dblglM & Indent & Indent & "<meta" & identifiertypeRefine & " property=""dcterms:dateCopyrighted"">" & FormatIsoDate(BookInfo.Relation) & "</meta>" & vbCrLf
        End If
        If BookInfo.SeriesName <> "" Then
            Dim subject As String
            ' Subjects split on more separators than names do: semicolons, commas (ASCII and
            ' full-width), ordinary spaces and ideographic spaces. "history, war novel" becomes
            ' three subjects.
            Dim subjects() As String = Regex.Split(BookInfo.SeriesName.Trim(), "[;；,， 　]{1,}")
            For Each subject In subjects
                dblglM = dblglM & Indent & Indent & "<dc:subject>" & subject.Trim() & "</dc:subject>" & vbCrLf
            Next
        End If
        dblglM = dblglM & Indent & Indent & sIb3Version & vbCrLf
        dblglM = dblglM & Indent & Indent & sIb3Font & vbCrLf

        dblglM = dblglM & Indent & Indent & "<meta name=""" & GeneratorName & " version"" content=""" & GeneratorVersion & """" & "/>" & vbCrLf
        ' The cover meta points to the manifest id "cover.jpg" declared in the manifest below.
        dblglM = dblglM & Indent & Indent & "<meta name=""cover"" content=""cover.jpg""/>" & vbCrLf
        dblglM = dblglM & Indent & "</metadata>" & vbCrLf

        '-----------------------------------------Loget marnifestet---------------------------------------------------------
        Dim dblglMT As String
        Dim dblglManifestIbooks As String
        dblglMT = Indent & "<manifest>" & vbCrLf

        dblglManifestIbooks = ""
        ' ExportFormat is read with Val from the current BookTable row. Only epub2 and azw3f get
        ' the NCX item, which the spine's toc="ncx" attribute then refers to.
        ExportFormat = Val(BookTable.Rows(CurrentRowIndex).Item("ExportFormat"))
        If ExportFormat = ExportFormat2.epub2 Or ExportFormat = ExportFormat2.azw3f Then
            dblglManifestIbooks = Indent & Indent & "<item id=""ncx"" href=""toc.ncx"" media-type=""application/x-dtbncx+xml""/>" & vbCrLf
        End If
        Dim dblglManifestCss As String
        ' The stylesheet's manifest id and its file name under Styles/ are both StylesheetName.
        dblglManifestCss = Indent & Indent & "<item id=""" & StylesheetName & """ href=""Styles/" & StylesheetName & """ media-type=""text/css""/>" & vbCrLf

        Dim dblglManifestCover As String
        dblglManifestCover = ""
        dblglManifestCover = Indent & Indent & "<item id=""cover.jpg"" properties=""cover-image"" href=""Images/cover.jpg"" media-type=""image/jpeg""/>" & vbCrLf
        Dim b As Integer = 0
        ' Adds the first ImageCount2 entries of ImageFileNames as JPEG items, each using its file
        ' name as its id, after the fixed cover image.
        For b = 0 To ImageCount2 - 1
            dblglManifestCover = dblglManifestCover & Indent & Indent & "<item id=""" & ImageFileNames(b) & """ href=""Images/" & ImageFileNames(b) & """ media-type=""image/jpeg""/>" & vbCrLf
        Next
        Dim dblglManifestContents As String
        Dim dblglManifestAnnotation As String
        Dim dblglManifestCoverXhtml As String
        Dim dblglManifestBackcover As String
        dblglManifestContents = ""
        dblglManifestAnnotation = ""
        dblglManifestBackcover = ""

        dblglManifestCoverXhtml = Indent & Indent & "<item id=""cover.xhtml"" href=""Text/cover.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf
        Dim dblglManifestTitlepage As String
        dblglManifestTitlepage = Indent & Indent & "<item id=""titlepage.xhtml"" href=""Text/titlepage.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf

        ' The contents page is declared as the navigation document only when it is not hidden. The
        ' spine applies the same test.
        If HideContentsEntry = False Then
            dblglManifestContents = Indent & Indent & "<item id=""contents.xhtml"" properties=""nav"" href=""Text/contents.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf
        End If

        Dim dblglManifestChapter As String
        Dim kifu As String
        Dim dmrd As Ebook.Navigation.NavPoint
        dblglManifestChapter = ""
        kifu = ""
        ' Each chapter's Label is both its manifest id and its file name under Text/. A chapter
        ' labelled "contents.xhtml" is marked as the nav document.
        For Each dmrd In ChapterItems
            If dmrd.Label = "contents.xhtml" Then
                kifu = " properties=""nav"""
            Else
                kifu = ""
            End If
            dblglManifestChapter = dblglManifestChapter & Indent & Indent & "<item id=""" & dmrd.Label & """" & kifu & " href=""Text/" & dmrd.Label & """ media-type=""application/xhtml+xml""/>" & vbCrLf
        Next

        ' The annotation page exists only for inline annotations, when AddFootnotes is on and
        ' HasFootnotes is off. The spine repeats this condition in one If, so both must be changed
        ' together.
        If HasFootnotes = False And AddFootnotes = True Then
            If Annotations = AnnotationMode.inLine Then
                dblglManifestAnnotation = Indent & Indent & "<item id=""annotation.xhtml"" href=""Text/annotation.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf
            End If
        End If
        ' The back cover page is listed when HasBackCover is False, and the spine follows the same
        ' flag.
        If HasBackCover = False Then
            dblglManifestBackcover = Indent & Indent & "<item id=""backcover.xhtml"" href=""Text/backcover.xhtml"" media-type=""application/xhtml+xml""/>" & vbCrLf
        End If
        Dim dblglManifestIbooks2 As String
        dblglManifestIbooks2 = Indent & "</manifest>" & vbCrLf

        ' Manifest order: NCX, stylesheet, images, cover page, title page, contents, chapters,
        ' annotation, back cover.
        dblglManifestIbooks = dblglMT & dblglManifestIbooks & dblglManifestCss & dblglManifestCover & dblglManifestCoverXhtml & dblglManifestTitlepage & dblglManifestContents & dblglManifestChapter & dblglManifestAnnotation & dblglManifestBackcover & dblglManifestIbooks2

        '-----------------------------------------Spine-----------------------------------------------------
        PageProgression = Val(BookTable.Rows(CurrentRowIndex).Item("WritingMode"))

        Dim dblglSpIbooks As String
        ' A PageProgression value of 1 gives right-to-left page turning. Every other value,
        ' including 0 from an empty cell, gives left-to-right.
        Dim direction As String = " page-progression-direction=""" & IIf(PageProgression = 1, "rtl", "ltr") & """"
        ExportFormat = Val(BookTable.Rows(CurrentRowIndex).Item("ExportFormat"))
        ' epub2 and azw3f spines point at the NCX item. epub3 omits the toc attribute because
        ' navigation comes from the nav item.
        If ExportFormat = ExportFormat2.epub2 Or ExportFormat = ExportFormat2.azw3f Then
            dblglSpIbooks = Indent & "<spine toc=""ncx""" & direction & ">" & vbCrLf
        ElseIf ExportFormat = ExportFormat2.epub3 Then
            dblglSpIbooks = Indent & "<spine " & direction & ">" & vbCrLf
        End If

        Dim dblglSpContents As String
        Dim dblglSpChapter As String
        Dim dblglSpAnnotation As String
        Dim dblglSpBackcover As String
        Dim dblglSpCover As String
        Dim dblglSpTitlepage As String

        dblglSpContents = ""

        ' Reading order is cover, title page, contents, chapters, annotation and back cover. Each
        ' idref must equal an id written in the manifest.
        dblglSpCover = Indent & Indent & "<itemref idref=""cover.xhtml""/>" & vbCrLf
        dblglSpTitlepage = Indent & Indent & "<itemref idref=""titlepage.xhtml""/>" & vbCrLf

        If HideContentsEntry = False Then
            dblglSpContents = Indent & Indent & "<itemref idref=""contents.xhtml""/>" & vbCrLf
        End If

        dblglSpChapter = ""
        Dim dmrd1 As Ebook.Navigation.NavPoint
        For Each dmrd1 In ChapterItems
            dblglSpChapter = dblglSpChapter & Indent & Indent & "<itemref idref=""" & dmrd1.Label & """/>" & vbCrLf
        Next

        dblglSpAnnotation = ""
        If HasFootnotes = False And AddFootnotes = True And Annotations = AnnotationMode.inLine Then
            dblglSpAnnotation = Indent & Indent & "<itemref idref=""annotation.xhtml""/>" & vbCrLf
        End If

        dblglSpBackcover = ""
        If HasBackCover = False Then
            dblglSpBackcover = Indent & Indent & "<itemref idref=""backcover.xhtml""/>" & vbCrLf
        End If

        Dim dblglSpIbooks2 As String
        dblglSpIbooks2 = Indent & "</spine>" & vbCrLf

        dblglSpIbooks = dblglSpIbooks & dblglSpCover & dblglSpTitlepage & dblglSpContents & dblglSpChapter & dblglSpAnnotation & dblglSpBackcover & dblglSpIbooks2

        Dim poS As String
        poS = ""
        ExportFormat = Val(BookTable.Rows(CurrentRowIndex).Item("ExportFormat"))
        ' The guide is added only for epub2, not for azw3f, even though both get an NCX.
        If ExportFormat = ExportFormat2.epub2 Then
            '------------------Guide----------------------------------------------------
            poS = Indent & "<guide>" & vbCrLf
            poS = poS & Indent & Indent & "<reference type=""cover"" title=""Cover"" href=""Text/cover.xhtml""/>" & vbCrLf
            poS = poS & Indent & Indent & "<reference type=""toc"" title=""Table of Contents"" href=""Text/contents.xhtml""/>" & vbCrLf
            poS = poS & Indent & "</guide>" & vbCrLf
        End If
        Dim dblglP As String
        dblglP = "</package>" & vbCrLf
        dblglContentOpf2 = dbl & dblglM & dblglManifestIbooks & dblglSpIbooks & poS & dblglP

        Dim fs As StreamWriter
        ' File.CreateText creates or overwrites content.opf and writes UTF-8, matching the XML
        ' declaration. WriteLine adds one trailing line break after the package.
        fs = File.CreateText(OutputFolder2 & "\content.opf")
        fs.WriteLine(dblglContentOpf2)
        fs.Close()

    End Sub

    ''' <summary>
    ''' Removes date and time punctuation, including the CJK year, month, day, hour, minute and
    ''' second markers, so "yyyy-MM-dd HH:mm" collapses to "yyyyMMddHHmm". Every letter "T" is
    ''' removed, not only the ISO date/time separator.
    ''' </summary>
    Public Function StripDateSeparators(ByVal v As String) As String
        v = Replace(v, "/", "")
        v = Replace(v, "-", "")
        v = Replace(v, ":", "")
        v = Replace(v, " ", "")
        v = Replace(v, "T", "")
        v = Replace(v, "年", "")
        v = Replace(v, "月", "")
        v = Replace(v, "日", "")
        v = Replace(v, "时", "")
        v = Replace(v, "分", "")
        v = Replace(v, "秒", "")
        Return v
    End Function

    ''' <summary>
    ''' Returns empty input unchanged. Otherwise it first tries CDate on the value wrapped in #
    ''' marks and formats the result in the sortable "s" pattern (yyyy-MM-ddTHH:mm:ss), appending a
    ''' literal "Z" without any time zone conversion.
    ''' </summary>
    Public Function FormatIsoDate(ByVal v As String) As String
        If v <> "" Then
            Try
                v = CDate("#" & v & "#").ToString("s", System.Globalization.DateTimeFormatInfo.InvariantInfo) & "Z"
            Catch ex As Exception
                ' If the conversion throws, falls back to text rewriting: slashes and year/month
                ' markers become "-", a space becomes "T", and hour/minute markers become ":". For
                ' example, "yyyy年M月d日" becomes "yyyy-M-d", without zero-padding or validation.
                v = Replace(v, "/", "-")
                v = Replace(v, "年", "-")
                v = Replace(v, "月", "-")
                v = Replace(v, "日", "")
                v = Replace(v, " ", "T")
                v = Replace(v, "时", ":")
                v = Replace(v, "分", ":")
                v = Replace(v, "秒", "")

            End Try
        End If
        Return v
    End Function

End Module
End Namespace
