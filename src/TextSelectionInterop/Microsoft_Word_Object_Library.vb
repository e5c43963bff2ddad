' Declares COM interop interfaces that expose parts of the Word object model to .NET code, each
' bound to a fixed interface GUID and addressing its members by dispatch ID. Ranges are what
' connect them. ITextSelection.GoTo and IRangeProvider.Range both return RangeInterop.IRange, and
' IItemList.Add takes such a range and returns a deletable range. The collection interfaces
' inherit IEnumerable and redeclare GetEnumerator, so For Each can walk them.
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace TextSelectionInterop

''' <summary>
''' Text carries dispatch ID 0, and the DefaultMember attribute names it too, so reading or
''' assigning the selection object itself goes to Text.
''' </summary>
<ComImport(), _
DefaultMember("Text"), _
Guid("00020975-0000-0000-C000-000000000046")> _
Public Interface ITextSelection

	<DispId(0)> _
	Property Text() As String

	<DispId(1102)> _
	Property ParagraphFormat() As Microsoft.Office.Interop.Word.ParagraphFormat

	<DispId(262)> _
	ReadOnly Property Find() As Microsoft.Office.Interop.Word.Find

	''' <summary>
	''' Direction is an optional Object passed ByRef, so callers may leave it out.
	''' </summary>
	<DispId(101)> _
	Sub Collapse(<InAttribute(), [Optional]()> Optional ByRef Direction As Object = Nothing)

	<DispId(104)> _
	Sub InsertAfter(<InAttribute()> ByVal Text As String)

	<DispId(122)> _
	Sub InsertBreak(<InAttribute(), [Optional]()> Optional ByRef Type As Object = Nothing)

	''' <summary>
	''' All four arguments are optional Objects, so a caller supplies only the ones that locate the
	''' target. The returned IRange is the same type that IItemList.Add accepts.
	''' </summary>
	<DispId(173)> _
	Function [GoTo](<InAttribute(), [Optional]()> Optional ByRef [What] As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef [Which] As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef Count As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef Name As Object = Nothing) As RangeInterop.IRange

	<DispId(507)> _
	Sub TypeText(<InAttribute()> ByVal Text As String)
End Interface

End Namespace

Namespace CountedCollections

<ComImport(), _
Guid("0002094C-0000-0000-C000-000000000046")> _
Public Interface ICountedCollection
	Inherits Global.System.Collections.IEnumerable

	''' <summary>
	''' Shadows replaces the inherited IEnumerable.GetEnumerator so it can carry dispatch ID -4, the
	''' standard COM enumerator member, which For Each relies on.
	''' </summary>
	<DispId(-4)> _
	Shadows Function GetEnumerator() _
		As Global.System.Collections.IEnumerator

	<DispId(2)> _
	ReadOnly Property Count() As Integer

	''' <summary>
	''' Dispatch ID 0 together with Default lets callers index the collection directly, such as
	''' collection(i), to get an ITableCells.
	''' </summary>
	<DispId(0)> _
	Default ReadOnly Property Item(<InAttribute()> ByVal index As Integer) As Documents.TableCells.ITableCells
End Interface

End Namespace

Namespace ItemCollections

<ComImport(), _
Guid("00020914-0000-0000-C000-000000000046")> _
Public Interface IItemList
	Inherits Global.System.Collections.IEnumerable

	<DispId(0)> _
	Default ReadOnly Property Item(<InAttribute()> ByVal index As Integer) As Deletions.IDeletableRange

	''' <summary>
	''' Only Range is required. Every other argument is an optional Object that is left as Nothing
	''' when omitted.
	''' </summary>
	<DispId(103)> _
	Function Add(<InAttribute()> ByVal Range As RangeInterop.IRange, <InAttribute(), [Optional]()> Optional ByRef Columns As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef Rows As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef DefaultTableBehavior As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef AutoFitBehavior As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef RecordCount As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef NumColumns As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef RecordSeparator As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef InitialColumnWidth As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef UseSmartQuotes As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef Encoding As Object = Nothing, <InAttribute(), [Optional]()> Optional ByRef DelimOptions As Object = Nothing) As Deletions.IDeletableRange
End Interface

End Namespace

Namespace EnumerableCollections

<ComImport(), _
Guid("0002094A-0000-0000-C000-000000000046")> _
Public Interface IRangeCollection
	Inherits Global.System.Collections.IEnumerable

	<DispId(-4)> _
	Shadows Function GetEnumerator() _
		As Global.System.Collections.IEnumerator

	<DispId(2)> _
	ReadOnly Property Count() As Integer

	''' <summary>
	''' Each indexed item is an IRangeProvider, whose default member yields that item's IRange.
	''' </summary>
	<DispId(0)> _
	Default ReadOnly Property Item(<InAttribute()> ByVal index As Integer) As RangeAccess.IRangeProvider
End Interface

End Namespace

Namespace RangeAccess

<ComImport(), _
DefaultMember("Range"), _
Guid("0002094E-0000-0000-C000-000000000046")> _
Public Interface IRangeProvider

	<DispId(0)> _
	ReadOnly Property Range() As RangeInterop.IRange
End Interface

End Namespace

Namespace IndexedCollections

<ComImport(), _
Guid("000209A9-0000-0000-C000-000000000046")> _
Public Interface IItemEnumerable
	Inherits Global.System.Collections.IEnumerable

	<DispId(-4)> _
	Shadows Function GetEnumerator() _
		As Global.System.Collections.IEnumerator

	''' <summary>
	''' Indexing this collection returns an IInlineShape, and enumeration goes through the dispatch
	''' ID -4 member above.
	''' </summary>
	<DispId(0)> _
	Default ReadOnly Property Item(<InAttribute()> ByVal index As Integer) As Documents.InlineShapes.IInlineShape
End Interface

End Namespace
