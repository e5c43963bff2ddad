' Word stand-in: the application and document classes the program creates with New
' (and, through the ProgId, with CreateObject("Word.Application")).
Imports System.Runtime.InteropServices

Namespace k
    ' Application
    <ComVisible(True), ProgId("Word.Application")>
    Public Class WordApplication
        Public Property Visible As Boolean
        Public Property ScreenUpdating As Boolean
        Public Property WindowState As CaseTypes.CaseType
        Public Property Documents As Global.DocumentCollectionInterop.IDocumentCollection
        Public Property Selection As Global.TextSelectionInterop.ITextSelection
        Public Property ActiveDocument As Global.Interop.WordDocument
        Public Property Options As New WordOptions

        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        End Sub
    End Class

    ' Options
    Public Class WordOptions
        Public Property AutoFormatReplaceQuotes As Boolean
        Public Property ReplaceSelection As Boolean
    End Class
End Namespace

Namespace Interop
    ' Document
    Public Class WordDocument
        Implements Global.bm.WordDocument, Global.Microsoft.Office.Interop.Word.Document

        Public Property Paragraphs As Global.Paragraphs.IParagraphCollection
        Public Property Content As Global.RangeInterop.IRange Implements Global.Microsoft.Office.Interop.Word.Document.Content
        Public Property Footnotes As Global.ReferenceItems.IReferenceCollection
        Public Property Shapes As Global.Documents.Shapes.IShapeCollection
        Public Property InlineShapes As Global.IndexedCollections.IItemEnumerable
        Public Property Lists As Global.Documents.Ranges.IListCollection
        Public Property Sections As Global.Documents.Sections.ISectionCollection
        Public Property TablesOfContents As Global.ItemCollections.IItemList
        Public Property PageSetup As Global.Documents.Word.IPageSetup
        Public Property Name As String
        Public Property FullName As String

        Public Function Range(Optional Start As Object = Nothing, Optional [End] As Object = Nothing) As Global.RangeInterop.IRange
            Return Nothing
        End Function

        Public Sub Activate() Implements Global.Microsoft.Office.Interop.Word.Document.Activate
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing) _
            Implements Global.bm.WordDocument.Close, Global.Microsoft.Office.Interop.Word.Document.Close
        End Sub

        Public Sub SaveAs(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing,
                          Optional LockComments As Object = Nothing, Optional Password As Object = Nothing,
                          Optional AddToRecentFiles As Object = Nothing, Optional WritePassword As Object = Nothing,
                          Optional ReadOnlyRecommended As Object = Nothing, Optional EmbedTrueTypeFonts As Object = Nothing,
                          Optional SaveNativePictureFormat As Object = Nothing, Optional SaveFormsData As Object = Nothing,
                          Optional SaveAsAOCELetter As Object = Nothing, Optional Encoding As Object = Nothing,
                          Optional InsertLineBreaks As Object = Nothing, Optional AllowSubstitutions As Object = Nothing) _
            Implements Global.Microsoft.Office.Interop.Word.Document.SaveAs
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Interop.Word
    ' Application, as BookPages.27 names it.
    Public Class Application
        Inherits Global.k.WordApplication
    End Class
End Namespace
