Imports System.IO
Imports System.Text.RegularExpressions
Imports Ebook.Metadata
Imports Localization

Namespace EpubExport
Partial Module BookPages

    Public CssDataFile As String
    ''' <summary>
    ''' Set by CreateEpubDataSchema to the "book" table it creates, so it is Nothing until that
    ''' routine has run.
    ''' </summary>
    Public BookTable3 As DataTable

    ''' <summary>
    ''' Refreshes name, author, version, date and note on every StyleTable row from the file the row
    ''' names. The first exception shows its message and ends the loop, and the XML is then not
    ''' saved.
    ''' </summary>
    Private Sub LoadStyleMetadata()
        Dim cssfile As String = ""
        Dim cssstr As String = ""
        Try
            For Each dr As DataRow In StyleTable.Rows
                cssfile = CssDirectory & "\" & dr("cssfile")
                ' Rows for EpubSTAR_diy.css are not reread and keep the values they already hold.
                If dr("cssfile") <> "EpubSTAR_diy.css" Then
                    Dim sr As System.IO.StreamReader = System.IO.File.OpenText(cssfile)
                    cssstr = sr.ReadToEnd
                    sr.Close()
                    Dim pattern_1 As String = "/\*(?<pre>(样式名称|樣式名稱|Css Name|CSS Name|Css name|Name|name))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_2 As String = "/\*(?<pre>(样式作者|樣式作者|Css Author|CSS Author|Css author|Author|author))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_3 As String = "/\*(?<pre>(样式版本|樣式版本|Css Version|CSS Version|Css version|Css Ver|CSS Ver|Css ver|Version|version|Ver|ver))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_4 As String = "/\*(?<pre>(样式日期|樣式日期|Css Date|CSS Date|Css date|Date|date))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_5 As String = "/\*(?<pre>(样式说明|樣式說明|Css Note|CSS Note|Css note|Note|note))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    ' If a label is absent, Match fails and Groups("mid").Value is an empty
                    ' string, so the column is blanked rather than left unchanged.
                    dr("cssname") = Regex.Match(cssstr, pattern_1).Groups("mid").Value
                    dr("cssauthor") = Regex.Match(cssstr, pattern_2).Groups("mid").Value
                    dr("cssver") = Regex.Match(cssstr, pattern_3).Groups("mid").Value
                    dr("cssdate") = Regex.Match(cssstr, pattern_4).Groups("mid").Value
                    dr("cssnote") = Regex.Match(cssstr, pattern_5).Groups("mid").Value
                End If
            Next
            ' Runs only after every row has been read without error.
            CssDataSet.WriteXml(StylesXmlPath)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works like LoadStyleMetadata, but also passes each reread row through
    ''' UiLocalizer.LocalizeCssRow before the data set is saved.
    ''' </summary>
    Private Sub LoadStyleMetadataAndUpdate()
        Dim cssfile As String = ""
        Dim cssstr As String = ""
        Try
            For Each dr As DataRow In StyleTable.Rows
                cssfile = CssDirectory & "\" & dr("cssfile")
                If dr("cssfile") <> "EpubSTAR_diy.css" Then
                    Dim sr As System.IO.StreamReader = System.IO.File.OpenText(cssfile)
                    cssstr = sr.ReadToEnd
                    sr.Close()
                    Dim pattern_1 As String = "/\*(?<pre>(样式名称|樣式名稱|Css Name|CSS Name|Css name|Name|name))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_2 As String = "/\*(?<pre>(样式作者|樣式作者|Css Author|CSS Author|Css author|Author|author))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_3 As String = "/\*(?<pre>(样式版本|樣式版本|Css Version|CSS Version|Css version|Css Ver|CSS Ver|Css ver|Version|version|Ver|ver))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_4 As String = "/\*(?<pre>(样式日期|樣式日期|Css Date|CSS Date|Css date|Date|date))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    Dim pattern_5 As String = "/\*(?<pre>(样式说明|樣式說明|Css Note|CSS Note|Css note|Note|note))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
                    dr("cssname") = Regex.Match(cssstr, pattern_1).Groups("mid").Value
                    dr("cssauthor") = Regex.Match(cssstr, pattern_2).Groups("mid").Value
                    dr("cssver") = Regex.Match(cssstr, pattern_3).Groups("mid").Value
                    dr("cssdate") = Regex.Match(cssstr, pattern_4).Groups("mid").Value
                    dr("cssnote") = Regex.Match(cssstr, pattern_5).Groups("mid").Value
                    ' Only the loop variable is reassigned here. Any lasting effect must come from
                    ' LocalizeCssRow changing the row it is given.
                    dr = UiLocalizer.LocalizeCssRow(dr)
                End If
            Next
            CssDataSet.WriteXml(StylesXmlPath)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills rowdata from a single CSS file and returns the same row. It supplies defaults where
    ''' labels are missing and has no Try, so file errors reach the caller. For example, a
    ''' header-less "blue.css" gives name "blue", the localized anonymous author, version "1.0",
    ''' today's date and an empty note.
    ''' </summary>
    Private Function ReadStyleMetadataFromFile(ByVal cssfile As String, ByVal rowdata As DataRow) As DataRow
        Dim cssstr As String = ""
        Dim sr As System.IO.StreamReader = System.IO.File.OpenText(cssfile)
        cssstr = sr.ReadToEnd
        sr.Close()
        Dim pattern_1 As String = "/\*(?<pre>(样式名称|樣式名稱|Css Name|CSS Name|Css name|Name|name))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
        Dim pattern_2 As String = "/\*(?<pre>(样式作者|樣式作者|Css Author|CSS Author|Css author|Author|author))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
        Dim pattern_3 As String = "/\*(?<pre>(样式版本|樣式版本|Css Version|CSS Version|Css version|Css Ver|CSS Ver|Css ver|Version|version|Ver|ver))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
        Dim pattern_4 As String = "/\*(?<pre>(样式日期|樣式日期|Css Date|CSS Date|Css date|Date|date))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
        Dim pattern_5 As String = "/\*(?<pre>(样式说明|樣式說明|Css Note|CSS Note|Css note|Note|note))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
        Dim cssname As String = Regex.Match(cssstr, pattern_1).Groups("mid").Value
        Dim cssauthor As String = Regex.Match(cssstr, pattern_2).Groups("mid").Value
        Dim cssver As String = Regex.Match(cssstr, pattern_3).Groups("mid").Value
        Dim cssdate As String = Regex.Match(cssstr, pattern_4).Groups("mid").Value
        Dim cssnote As String = Regex.Match(cssstr, pattern_5).Groups("mid").Value
        ' The name falls back to the file's base name, and cssfile stores only the name with its
        ' extension, not the directory.
        rowdata("cssname") = IIf(cssname <> "", cssname, GetFileNameWithoutExtension(cssfile))
        rowdata("cssfile") = GetFileNameWithExtension(cssfile)
        rowdata("cssauthor") = IIf(cssauthor <> "", cssauthor, CStr(UiLocalizer.Resources.GetString("strCssAnonym", UiLocalizer.UiCulture)))
        rowdata("cssver") = IIf(cssver <> "", cssver, "1.0")
        ' The default date uses the yyyy-MM-dd form, e.g. 2024-03-05.
        rowdata("cssdate") = IIf(cssdate <> "", cssdate, DateTime.Now.ToString("yyyy-MM-dd"))
        rowdata("cssnote") = cssnote
        Return rowdata
    End Function

    ''' <summary>
    ''' Writes the metadata in rowdata back into the CSS file. It returns True once the file is
    ''' rewritten and False on any exception.
    ''' </summary>
    Private Function WriteStyleMetadataToFile(ByVal cssfile As String, ByVal rowdata As DataRow) As Boolean
        Dim ret As Boolean
        Try
            Dim cssstr As String = ""
            Dim sr As StreamReader = My.Computer.FileSystem.OpenTextFileReader(cssfile)
            Using (sr)
                cssstr = sr.ReadToEnd
            End Using
            Dim pattern_1 As String = "(?<pre>/\*(样式名称|樣式名稱|Css Name|CSS Name|Css name|Name|name))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
            Dim newcssname As String = "${pre}: " & rowdata("cssname") & "${end}"
            Dim pattern_2 As String = "(?<pre>/\*(样式作者|樣式作者|Css Author|CSS Author|Css author|Author|author))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
            Dim newcssauthor As String = "${pre}: " & rowdata("cssauthor") & "${end}"
            Dim pattern_3 As String = "(?<pre>/\*(样式版本|樣式版本|Css Version|CSS Version|Css version|Css Ver|CSS Ver|Css ver|Version|version|Ver|ver))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
            Dim newcssver As String = "${pre}: " & rowdata("cssver") & "${end}"
            Dim pattern_4 As String = "(?<pre>/\*(样式日期|樣式日期|Css Date|CSS Date|Css date|Date|date))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
            Dim newcssdate As String = "${pre}: " & rowdata("cssdate") & "${end}"
            Dim pattern_5 As String = "(?<pre>/\*(样式说明|樣式說明|Css Note|CSS Note|Css note|Note|note))\s*(：|:)\s*(?<mid>.*)(?<end>\*/)"
            Dim newcssnote As String = "${pre}: " & rowdata("cssnote") & "${end}"
            ' Each row pairs a search pattern with its replacement text, in the order name,
            ' author, version, date, note.
            Dim array_reg As String(,) = New String(,) { _
            {pattern_1, newcssname}, _
            {pattern_2, newcssauthor}, _
            {pattern_3, newcssver}, _
            {pattern_4, newcssdate}, _
            {pattern_5, newcssnote} _
            }
            Dim tmp As String
            ' Length counts all 10 cells of the 5×2 array, so 10 / 2 - 1 = 4 and i runs from 0 to
            ' 4, one pass per pair.
            For i As Integer = 0 To array_reg.Length / 2 - 1
                ' IsMatch is case-sensitive, while the Replace below ignores case. Replace also
                ' rewrites every matching comment in the file, not just the first.
                If Regex.IsMatch(cssstr, array_reg(i, 0)) Then
                    tmp = Regex.Replace(cssstr, array_reg(i, 0), array_reg(i, 1), RegexOptions.IgnoreCase)
                    cssstr = tmp
                    tmp = ""
                Else
                    ' When a label is missing, a complete five-line header with localized labels
                    ' is prepended. The loop then exits, so pairs after the missing one are not
                    ' replaced in the existing text. Pairs before it have already been rewritten,
                    ' which can leave both the old and new lines in the file.
                    Dim cssaddstr As String = "/*" & UiLocalizer.Resources.GetString("strCssName", UiLocalizer.UiCulture) & ": " & rowdata("cssname") & "*/" & vbCrLf & _
                       "/*" & UiLocalizer.Resources.GetString("strCssAuthor", UiLocalizer.UiCulture) & ": " & rowdata("cssauthor") & "*/" & vbCrLf & _
                       "/*" & UiLocalizer.Resources.GetString("strCssVer", UiLocalizer.UiCulture) & ": " & rowdata("cssver") & "*/" & vbCrLf & _
                       "/*" & UiLocalizer.Resources.GetString("strCssDate", UiLocalizer.UiCulture) & ": " & rowdata("cssdate") & "*/" & vbCrLf & _
                       "/*" & UiLocalizer.Resources.GetString("strCssNote", UiLocalizer.UiCulture) & ": " & rowdata("cssnote") & "*/" & vbCrLf & vbCrLf
                    cssstr = cssaddstr & cssstr
                    Exit For
                End If
            Next
            ' This overwrites the whole file with the edited text.
            Dim sw As New System.IO.StreamWriter(cssfile)
            sw.Write(cssstr)
            sw.Close()
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Adds the epub, book, making and style tables to BookDataSet and links them. It then writes
    ''' the schema and current data under DataFolder and shows each table name. Calling it twice on
    ''' the same data set fails, because table and relation names must be unique.
    ''' </summary>
    Public Sub CreateEpubDataSchema()
        '定义数据源表
        'epub表
        Dim sourcedt = BookDataSet.Tables.Add("epub")
        ' ID is the parent key. Every child table's own ID column points back to it through the
        ' relations below.
        sourcedt.Columns.Add("ID", Type.GetType("System.Int32"))
        sourcedt.Columns.Add("Sourcefile", Type.GetType("System.String"))
        sourcedt.Columns.Add("Outputfile", Type.GetType("System.String"))
        sourcedt.Columns.Add("Coverfile", Type.GetType("System.String"))
        ''''''book表''''''
        BookTable3 = BookDataSet.Tables.Add("book")
        BookTable3.Columns.Add("bookID", Type.GetType("System.Int32"))
        BookTable3.Columns.Add("Title", Type.GetType("System.String"))
        BookTable3.Columns.Add("author", Type.GetType("System.String"))
        BookTable3.Columns.Add("translator", Type.GetType("System.String"))
        BookTable3.Columns.Add("publisher", Type.GetType("System.String"))
        BookTable3.Columns.Add("pubdate", Type.GetType("System.String"))
        BookTable3.Columns.Add("format", Type.GetType("System.String"))
        BookTable3.Columns.Add("PageSum", Type.GetType("System.String"))
        BookTable3.Columns.Add("WordSum", Type.GetType("System.String"))
        BookTable3.Columns.Add("isbn", Type.GetType("System.String"))
        BookTable3.Columns.Add("price", Type.GetType("System.String"))
        BookTable3.Columns.Add("booktype", Type.GetType("System.String"))
        BookTable3.Columns.Add("description", Type.GetType("System.String"))
        ' Making bookID the primary key means each epub row can have at most one book row.
        BookTable3.PrimaryKey = New DataColumn() {BookTable3.Columns("bookID")}
        ''''''making表'''''
        Dim making = BookDataSet.Tables.Add("making")
        making.Columns.Add("makingID", Type.GetType("System.Int32"))
        making.Columns.Add("depth", Type.GetType("System.String"))
        making.Columns.Add("cutDepth", Type.GetType("System.String"))
        making.Columns.Add("cutPrefix", Type.GetType("System.String"))
        making.Columns.Add("team", Type.GetType("System.String"))
        making.Columns.Add("contributor", Type.GetType("System.String"))
        making.Columns.Add("bookver", Type.GetType("System.String"))
        making.Columns.Add("createdate", Type.GetType("System.String"))
        making.PrimaryKey = New DataColumn() {making.Columns("makingID")}
        ''''''style表'''''
        Dim myDataTable3 = BookDataSet.Tables.Add("style")
        myDataTable3.Columns.Add("styleID", Type.GetType("System.Int32"))
        myDataTable3.Columns.Add("cssname", Type.GetType("System.String"))
        myDataTable3.Columns.Add("cssauthor", Type.GetType("System.String"))
        myDataTable3.Columns.Add("cssfile", Type.GetType("System.String"))
        myDataTable3.PrimaryKey = New DataColumn() {myDataTable3.Columns("styleID")}

        ' Relations.Add also creates a unique constraint on epub.ID and foreign-key constraints on
        ' the child ID columns. Child rows then need a matching epub row, and deletes or updates
        ' cascade to them.
        Dim relation = BookDataSet.Relations.Add("epubBook", sourcedt.Columns("ID"), BookTable3.Columns("bookID"))
        Dim relation2 = BookDataSet.Relations.Add("epubMaking", sourcedt.Columns("ID"), making.Columns("makingID"))
        Dim relation3 = BookDataSet.Relations.Add("epubStyle", sourcedt.Columns("ID"), myDataTable3.Columns("styleID"))
        ' The schema file and the data file are written separately, so epub.xml holds only data
        ' and needs epub.xsd to restore column types.
        BookDataSet.WriteXmlSchema(DataFolder & "\epub.xsd")
        BookDataSet.WriteXml(DataFolder & "\epub.xml")

        ' Shows one message box per table, so four appear in turn.
        For Each dt As DataTable In BookDataSet.Tables
            MsgBox(dt.TableName)
        Next

    End Sub

    ''' <summary>
    ''' Loads the "Cover" configuration section into CssDiyForm's preview pad and labels. Each label
    ''' gets its text and a configured style through ApplyLabelStyle, and the text comes from
    ''' BookInfo.
    ''' </summary>
    Public Sub RefreshCoverPreview()
        Dim coverW As Integer = CInt(ReadConfigValue("Cover", "Width", Nothing))
        Dim coverH As Integer = CInt(ReadConfigValue("Cover", "Height", Nothing))
        Dim backColor As String = ReadConfigValue("Cover", "Color", Nothing)
        Call FitCoverPadToPanel(coverW, coverH)
        ' The configured color is read as a hexadecimal number and given to Color.FromArgb. The
        ' highest byte of an eight-digit value therefore becomes the alpha channel.
        My.Forms.CssDiyForm.PanelCoverPad.BackColor = Color.FromArgb(Val("&H" & backColor))
        My.Forms.CssDiyForm.TextBoxCoverLogoText.Text = ReadConfigValue("Cover", "LogoText", Nothing)
        '显示LogoText和Logo
        Dim LabelText As String = ""
        Dim LabelStyle As String = ""
        ' Levels 0 and 1 lock the cover size controls, and 0 also fixes the logo text. Levels 2
        ' and 3 unlock them. Any other level leaves LabelText empty and the controls' Enabled
        ' state unchanged.
        Select Case Edition.Level
            Case 0
                LabelText = "EpubST☆R"
                My.Forms.CssDiyForm.DomainUpDownCoverWidth.Enabled = False
                My.Forms.CssDiyForm.DomainUpDownCoverHeight.Enabled = False
            Case 1
                LabelText = ReadConfigValue("Cover", "LogoText", Nothing)
                My.Forms.CssDiyForm.DomainUpDownCoverWidth.Enabled = False
                My.Forms.CssDiyForm.DomainUpDownCoverHeight.Enabled = False
            Case 2, 3
                LabelText = ReadConfigValue("Cover", "LogoText", Nothing)
                My.Forms.CssDiyForm.DomainUpDownCoverWidth.Enabled = True
                My.Forms.CssDiyForm.DomainUpDownCoverHeight.Enabled = True
        End Select
        LabelStyle = ReadConfigValue("Cover", "Logo", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverLogo, LabelText, LabelStyle)
        '''''Covercontent'''''
        LabelText = BookInfo.Publisher
        ' The publisher text is repeated ten times, so the background label has enough text to
        ' fill the pad.
        LabelText = LabelText + LabelText + LabelText + LabelText + LabelText + LabelText + LabelText + LabelText + LabelText + LabelText
        LabelStyle = ReadConfigValue("Cover", "Backgroud", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverBackgroud, LabelText, LabelStyle)
        LabelText = BookInfo.Title
        LabelStyle = ReadConfigValue("Cover", "BookName", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverBookname, LabelText, LabelStyle)
        ' Each suffixed label is left empty when its field is empty, so no lone suffix appears.
        LabelText = IIf(BookInfo.Language = "", "", BookInfo.Language & "　著")
        LabelStyle = ReadConfigValue("Cover", "Author", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverAuthor, LabelText, LabelStyle)
        LabelText = IIf(BookInfo.Identifier = "", "", BookInfo.Identifier & "　译")
        LabelStyle = ReadConfigValue("Cover", "Translator", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverTranslator, LabelText, LabelStyle)
        LabelText = IIf(BookInfo.Subject = "", "", BookInfo.Subject)
        LabelStyle = ReadConfigValue("Cover", "Publisher", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverPublisher, LabelText, LabelStyle)
        LabelText = IIf(BookInfo.Relation = "", "", BookInfo.Relation)
        LabelStyle = ReadConfigValue("Cover", "Pubdate", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverPubdate, LabelText, LabelStyle)
        LabelText = IIf(BookInfo.SeriesIndex = "", "", BookInfo.SeriesIndex & "　制作")
        LabelStyle = ReadConfigValue("Cover", "Contributor", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverContributor, LabelText, LabelStyle)
        ' The maker line is always shown, combining the generator name, its version and
        ' BookInfo.Editor.
        LabelText = "By " & GeneratorName & " " & GeneratorVersion & " " & BookInfo.Editor
        LabelStyle = ReadConfigValue("Cover", "Maker", Nothing)
        Call ApplyLabelStyle(My.Forms.CssDiyForm.LabelCoverMaker, LabelText, LabelStyle)
    End Sub

End Module
End Namespace
