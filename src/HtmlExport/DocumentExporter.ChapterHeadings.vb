Imports EpubExport

Namespace HtmlExport
    Partial Module DocumentExporter

        ''' <summary>True when the route itself raised the first paragraph (the title) to level 2.</summary>
        Public TitleRaised As Boolean

        ''' <summary>
        ''' True when the document has a level-1 or level-2 heading to split chapters at; a title
        ''' that the route raised does not count.
        ''' </summary>
        Public Function HasChapterHeadings() As Boolean
            Dim skip As Boolean = TitleRaised
            For Each p As Paragraphs.IParagraph In BookPages.WordDocument.Paragraphs
                If (p.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel1 Or p.OutlineLevel = Microsoft.Office.Interop.Word.WdOutlineLevel.wdOutlineLevel2) And Not skip Then Return True
                skip = False
            Next
            Return False
        End Function

        ''' <summary>
        ''' Each hyperlink with an address becomes an a element around its text; the text was
        ''' escaped by ReplaceEntities already.
        ''' </summary>
        Public Sub ResetHyperlinks(ByVal worker As System.ComponentModel.BackgroundWorker)
            For Each h As Object In BookPages.WordDocument.Hyperlinks
                If h.Address <> "" Then h.Range.Text = "<a href=""" & BookPages.EscapeHtml(h.Address, True) & """>" & h.Range.Text & "</a>"
            Next
        End Sub

        ''' <summary>
        ''' Lists the styles of the source document, as Word names them, in css\WordStyle.xml
        ''' (DataStore holding StyleTable) and css\WordStyle.txt, one name a line.
        ''' </summary>
        Public Sub WriteWordStyleClass()
            If Not FileIO.FileSystem.FileExists(BookPages.SourceFilePath) Then Exit Sub
            Dim app As Object = CreateObject("Word.Application")
            Dim doc As Object
            Try
                doc = app.Documents.Open(BookPages.SourceFilePath)
            Catch ex As Exception
                app.Quit()
                Exit Sub
            End Try
            StyleTable = New DataTable("WordStyle")
            StyleTable.Columns.Add("NameLocal")
            Dim txt As String = ""
            For Each st As Object In doc.Styles
                StyleTable.Rows.Add(st.NameLocal)
                txt = txt & st.NameLocal & vbCrLf
            Next
            doc.Close()
            app.Quit()
            DataStore = New DataSet("WordStyles")
            DataStore.Tables.Add(StyleTable)
            DataStore.WriteXml(BookPages.CssDirectory & "\WordStyle.xml")
            BookPages.WriteTextFile("WordStyle.txt", BookPages.CssDirectory, txt)
        End Sub

    End Module
End Namespace
