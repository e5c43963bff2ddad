' Groups a book's descriptive fields as auto-implemented properties, all strings except four
' Boolean flags that default to False. Nothing is validated or computed, so each value is whatever
' a caller last assigned.
Namespace Ebook.Metadata
Public Class BookMetadata
    Public Property Title As String
    Public Property Creator As String
    Public Property Language As String
    Public Property Identifier As String
    Public Property Publisher As String
    Public Property Description As String
    Public Property Subject As String
    ''' <summary>
    ''' Brackets are needed because Date is a keyword; the value is kept as text and never parsed.
    ''' </summary>
    Public Property [Date] As String
    Public Property ContentType As String
    Public Property Format As String
    Public Property Rights As String
    Public Property Contributor As String
    Public Property Coverage As String
    Public Property Relation As String
    Public Property SeriesName As String
    ''' <summary>
    ''' Stored as text, so "10" sorts before "2".
    ''' </summary>
    Public Property SeriesIndex As String
    Public Property TocPath As String
    Public Property NavPath As String
    Public Property FileName As String
    Public Property FilePath As String
    Public Property SortKey As String
    Public Property Editor As String
    Public Property Version As String
    Public Property Pages As String
    Public Property IsFixedLayout As Boolean
    Public Property IsEdited As Boolean
    Public Property IsLocked As Boolean
    Public Property IsDirty As Boolean
End Class
End Namespace
