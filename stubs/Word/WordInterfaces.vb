' Word stand-in: the Word object model's interfaces under the names the program uses,
' with only the members the program calls. The classes in WordClasses.vb implement them.

Namespace Paragraphs
    ' Paragraph
    Public Interface IParagraph
        ReadOnly Property Range As RangeInterop.IRange
        Property OutlineLevel As Microsoft.Office.Interop.Word.WdOutlineLevel
        ' Word's Style object; the code reads NameLocal late-bound and compares it with strings.
        Property Style As Object
        Property FirstLineIndent As Single
        Function [Next](Optional Count As Object = Nothing) As IParagraph
        Function Previous(Optional Count As Object = Nothing) As IParagraph
    End Interface

    ' Paragraphs (and Range.ListParagraphs)
    Public Interface IParagraphCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(index As Integer) As IParagraph
    End Interface
End Namespace

Namespace RangeInterop
    ' Range
    Public Interface IRange
        Property Text As String
        Property Start As Integer
        Property [End] As Integer
        ReadOnly Property Find As Microsoft.Office.Interop.Word.Find
        Sub InsertBefore(Text As String)
        Sub InsertAfter(Text As String)
        Sub InsertParagraphAfter()
        Function MoveEnd(Optional Unit As Object = Nothing, Optional Count As Object = Nothing) As Integer
        ReadOnly Property Paragraphs As Global.Paragraphs.IParagraphCollection
        ReadOnly Property ListParagraphs As Global.Paragraphs.IParagraphCollection
        ReadOnly Property StoryType As Microsoft.Office.Interop.Word.WdStoryType
        Sub Copy()
        Sub Paste()
        Function Delete(Optional Unit As Object = Nothing, Optional Count As Object = Nothing) As Integer
        ReadOnly Property Font As IFont
        ReadOnly Property Tables As Documents.Tables.ITableCollection
        ReadOnly Property ListFormat As IListFormat
        Property ParagraphFormat As Microsoft.Office.Interop.Word.ParagraphFormat
        Property Style As Object
        Sub Collapse(Optional Direction As Object = Nothing)
    End Interface

    ' Font
    Public Interface IFont
        Property ColorIndex As Microsoft.Office.Interop.Word.WdColorIndex
        Property Name As String
        Property Size As Single
    End Interface

    ' ListFormat
    Public Interface IListFormat
        Property ListLevelNumber As Integer
        ''' <summary>
        ''' Word types ListFormat.ListType as WdListType, while this stub returns a plain Integer,
        ''' so callers compare it with bare numbers.
        ''' </summary>
        ReadOnly Property ListType As Integer
        Sub RemoveNumbers(Optional NumberType As Object = Nothing)
    End Interface
End Namespace

Namespace DocumentCollectionInterop
    ' Documents
    Public Interface IDocumentCollection
        ''' <summary>
        ''' Word's Documents.Open and Add return the Document interface, while these return the
        ''' stub's own WordDocument class.
        ''' </summary>
        Function Open(FileName As Object, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                      Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                      Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                      Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                      Optional Format As Object = Nothing, Optional Encoding As Object = Nothing, Optional Visible As Object = Nothing,
                      Optional OpenAndRepair As Object = Nothing, Optional DocumentDirection As Object = Nothing,
                      Optional NoEncodingDialog As Object = Nothing, Optional XMLTransform As Object = Nothing) As Interop.WordDocument
        Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing,
                     Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As Interop.WordDocument
    End Interface
End Namespace

Namespace Documents.Word
    ' PageSetup (sizes in points)
    Public Interface IPageSetup
        Property PageWidth As Single
        Property PageHeight As Single
    End Interface
End Namespace

Namespace Documents.Shapes
    ' Shape (floating)
    Public Interface IShape
        ReadOnly Property Type As Microsoft.Office.Core.MsoShapeType
        ReadOnly Property TextFrame As ITextFrame
        Property Width As Single
        Property Height As Single
        ReadOnly Property WrapFormat As IWrapFormat
        ReadOnly Property Anchor As RangeInterop.IRange
        Property AlternativeText As String
        Function ConvertToInlineShape() As Documents.InlineShapes.IInlineShape
    End Interface

    ' Shapes
    Public Interface IShapeCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
    End Interface

    ' TextFrame
    Public Interface ITextFrame
        ReadOnly Property HasText As Integer
        ReadOnly Property TextRange As RangeInterop.IRange
    End Interface

    ' WrapFormat
    Public Interface IWrapFormat
        Property Side As Microsoft.Office.Interop.Word.WdWrapSideType
        Property Type As Microsoft.Office.Interop.Word.WdWrapType
    End Interface
End Namespace

Namespace Documents.InlineShapes
    ' InlineShape
    Public Interface IInlineShape
        ReadOnly Property Type As Microsoft.Office.Interop.Word.WdInlineShapeType
        Property Width As Single
        Property Height As Single
        ReadOnly Property Range As RangeInterop.IRange
        Property AlternativeText As String
        Property LockAspectRatio As Microsoft.Office.Core.MsoTriState
    End Interface
End Namespace

Namespace Documents.Tables
    ' Table
    Public Interface ITable
        ReadOnly Property Rows As CountedCollections.ICountedCollection
        Function ConvertToText(Optional Separator As Object = Nothing, Optional NestedTables As Object = Nothing) As RangeInterop.IRange
    End Interface

    ' Tables
    Public Interface ITableCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
    End Interface
End Namespace

Namespace Documents.TableCells
    ' Row
    Public Interface ITableCells
        ReadOnly Property Cells As EnumerableCollections.IRangeCollection
    End Interface
End Namespace

Namespace Documents.Ranges
    ' List
    Public Interface IRangeHolder
        ReadOnly Property Range As RangeInterop.IRange
    End Interface

    ' Lists
    Public Interface IListCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
    End Interface
End Namespace

Namespace Documents.Sections
    ' Sections
    Public Interface ISectionCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
    End Interface
End Namespace

Namespace RangeContainerInterop
    ' Section
    Public Interface IRangeContainer
        ReadOnly Property Range As RangeInterop.IRange
    End Interface
End Namespace

Namespace ReferenceItems
    ' Footnote
    Public Interface IReferenceRange
        ReadOnly Property Range As RangeInterop.IRange
        ReadOnly Property Reference As RangeInterop.IRange
        ReadOnly Property Index As Integer
    End Interface

    ' Footnotes
    Public Interface IReferenceCollection
        Inherits IEnumerable
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(index As Integer) As IReferenceRange
    End Interface
End Namespace

Namespace Deletions
    ' TableOfContents
    Public Interface IDeletableRange
        ReadOnly Property Range As RangeInterop.IRange
    End Interface
End Namespace

Namespace Microsoft.Office.Interop.Word
    Public Interface ParagraphFormat
        Property OutlineLevel As WdOutlineLevel
        Property Alignment As WdParagraphAlignment
    End Interface

    Public Interface Find
        Property Text As String
        ReadOnly Property Replacement As Replacement
        Property Forward As Boolean
        Property MatchWholeWord As Boolean
        ''' <summary>
        ''' Word's interop passes these optional arguments ByRef, as it also does for Open, Add,
        ''' Close, SaveAs, Next, MoveEnd, Delete, Collapse and ConvertToText. This stub takes them
        ''' ByVal, so a variable handed in is never written back.
        ''' </summary>
        Function Execute(Optional FindText As Object = Nothing, Optional MatchCase As Object = Nothing,
                         Optional MatchWholeWord As Object = Nothing, Optional MatchWildcards As Object = Nothing,
                         Optional MatchSoundsLike As Object = Nothing, Optional MatchAllWordForms As Object = Nothing,
                         Optional Forward As Object = Nothing, Optional Wrap As Object = Nothing,
                         Optional Format As Object = Nothing, Optional ReplaceWith As Object = Nothing,
                         Optional Replace As Object = Nothing, Optional MatchKashida As Object = Nothing,
                         Optional MatchDiacritics As Object = Nothing, Optional MatchAlefHamza As Object = Nothing,
                         Optional MatchControl As Object = Nothing) As Boolean
    End Interface

    Public Interface Replacement
        Property Text As String
    End Interface

    Public Interface Document
        Sub Activate()
        ReadOnly Property Content As RangeInterop.IRange
        Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        Sub SaveAs(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing,
                   Optional LockComments As Object = Nothing, Optional Password As Object = Nothing,
                   Optional AddToRecentFiles As Object = Nothing, Optional WritePassword As Object = Nothing,
                   Optional ReadOnlyRecommended As Object = Nothing, Optional EmbedTrueTypeFonts As Object = Nothing,
                   Optional SaveNativePictureFormat As Object = Nothing, Optional SaveFormsData As Object = Nothing,
                   Optional SaveAsAOCELetter As Object = Nothing, Optional Encoding As Object = Nothing,
                   Optional InsertLineBreaks As Object = Nothing, Optional AllowSubstitutions As Object = Nothing)
    End Interface

    Public Interface Range
        Inherits RangeInterop.IRange
    End Interface

    Public Interface Selection
        Inherits TextSelectionInterop.ITextSelection
    End Interface
End Namespace
