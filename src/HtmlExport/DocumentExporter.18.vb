Imports EpubExport
Imports TextWraps

Namespace HtmlExport
    Partial Module DocumentExporter

        ''' <summary>
        ''' True when the document has a level-1 or level-2 heading to split chapters at.
        ''' </summary>
        Public Function HasChapterHeadings() As Boolean
            For Each p As Paragraphs.IParagraph In BookPages.WordDocument.Paragraphs
                If p.OutlineLevel = TextWrap.wdOutlineLevel1 Or p.OutlineLevel = TextWrap.wdOutlineLevel2 Then Return True
            Next
            Return False
        End Function

        Public Sub ResetHyperlinks(ByVal worker As System.ComponentModel.BackgroundWorker)
        End Sub

        Public Sub WriteWordStyleClass()
        End Sub

    End Module
End Namespace
