' Word stand-in: tables, footnotes, pictures, text boxes and lists of the in-memory document
' (WordModel.vb), behind the Word interfaces the program uses.

Namespace Interop

    ' Tags on the end-of-cell and end-of-row characters (7).
    Friend Class WordCellMark
        Friend Cell As WordCell
    End Class

    Friend Class WordRowMark
    End Class

    ' Table: the character before it (Nothing at the story's start), then for each row its cells,
    ' each ending in 13 & 7, and the row's own 13 & 7.
    Public Class WordTable
        Implements Global.Documents.Tables.ITable
        Friend ReadOnly Story As WordStory
        Friend Before As Object
        Friend ReadOnly RowList As New List(Of WordRow)

        Friend Sub New(st As WordStory)
            Story = st
            Before = If(st.Length = 0, Nothing, st.TagAt(st.Length - 1))
        End Sub

        Friend ReadOnly Property StartPos As Integer
            Get
                Return If(Before Is Nothing, 0, Story.PosOf(Before) + 1)
            End Get
        End Property

        Public ReadOnly Property Rows As Global.CountedCollections.ICountedCollection Implements Global.Documents.Tables.ITable.Rows
            Get
                Return New WordRows(RowList)
            End Get
        End Property

        ' Separator 0: each cell becomes paragraphs; 1: cells of a row are joined by tabs.
        Public Function ConvertToText(Optional Separator As Object = Nothing, Optional NestedTables As Object = Nothing) As Global.RangeInterop.IRange Implements Global.Documents.Tables.ITable.ConvertToText
            Dim tabs As Boolean = WordArgs.Given(Separator) AndAlso CInt(Separator) = 1
            Dim s As Integer = StartPos
            Dim reps As New List(Of WordEdit)
            For Each row As WordRow In RowList
                For Each c As WordCell In row.CellList
                    Dim p As Integer = Story.PosOf(c.Mark)
                    If tabs AndAlso c IsNot row.CellList(row.CellList.Count - 1) Then
                        reps.Add(New WordEdit(p - 1, 2, vbTab))
                    Else
                        reps.Add(New WordEdit(p, 1, ""))
                    End If
                Next
                reps.Add(New WordEdit(Story.PosOf(row.Mark) - 1, 2, ""))
            Next
            Dim e As Integer = reps(reps.Count - 1).Start + 2
            Story.Doc.TableList.Remove(Me)
            Dim r As New WordRange(Story, s, e)
            Story.Edit(reps, Nothing)
            Return r
        End Function
    End Class

    Public Class WordRow
        Implements Global.Documents.TableCells.ITableCells
        Friend ReadOnly CellList As New List(Of WordCell)
        Friend ReadOnly Mark As New WordRowMark
        Public ReadOnly Property Cells As Global.EnumerableCollections.IRangeCollection Implements Global.Documents.TableCells.ITableCells.Cells
            Get
                Return New WordCells(CellList)
            End Get
        End Property
    End Class

    Public Class WordCell
        Implements Global.RangeAccess.IRangeProvider
        Friend ReadOnly Table As WordTable
        Friend ReadOnly Mark As New WordCellMark

        Friend Sub New(t As WordTable)
            Table = t : Mark.Cell = Me
        End Sub

        ' From the end of the cell (or row) before it to its own end-of-cell mark.
        Public ReadOnly Property Range As Global.RangeInterop.IRange Implements Global.RangeAccess.IRangeProvider.Range
            Get
                Dim st As WordStory = Table.Story
                Dim e As Integer = st.PosOf(Mark) + 1
                Dim ts As Integer = Table.StartPos
                Dim s As Integer = e - 1
                Do While s > ts AndAlso st.Text(s - 1) <> ChrW(7)
                    s -= 1
                Loop
                Return New WordRange(st, s, e)
            End Get
        End Property
    End Class

    Public Class WordRows
        Inherits WordCollection
        Implements Global.CountedCollections.ICountedCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private Function GetEnumerator1() As IEnumerator Implements Global.CountedCollections.ICountedCollection.GetEnumerator
            Return GetEnumerator()
        End Function
        Private ReadOnly Property Count1 As Integer Implements Global.CountedCollections.ICountedCollection.Count
            Get
                Return Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Global.Documents.TableCells.ITableCells Implements Global.CountedCollections.ICountedCollection.Item
            Get
                Return DirectCast(Items(index - 1), Global.Documents.TableCells.ITableCells)
            End Get
        End Property
    End Class

    Public Class WordCells
        Inherits WordCollection
        Implements Global.EnumerableCollections.IRangeCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private Function GetEnumerator1() As IEnumerator Implements Global.EnumerableCollections.IRangeCollection.GetEnumerator
            Return GetEnumerator()
        End Function
        Private ReadOnly Property Count1 As Integer Implements Global.EnumerableCollections.IRangeCollection.Count
            Get
                Return Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Global.RangeAccess.IRangeProvider Implements Global.EnumerableCollections.IRangeCollection.Item
            Get
                Return DirectCast(Items(index - 1), Global.RangeAccess.IRangeProvider)
            End Get
        End Property
    End Class

    Public Class WordTables
        Inherits WordCollection
        Implements Global.Documents.Tables.ITableCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private ReadOnly Property Count1 As Integer Implements Global.Documents.Tables.ITableCollection.Count
            Get
                Return Count
            End Get
        End Property
    End Class

    ' Footnote: the tag on its reference mark (2) in the main text, and its own story.
    Public Class WordFootnote
        Implements Global.ReferenceItems.IReferenceRange
        Friend ReadOnly Doc As WordDocument
        Friend ReadOnly Note As WordStory

        Friend Sub New(d As WordDocument)
            Doc = d : Note = New WordStory(d, 2)
        End Sub

        Public ReadOnly Property Range As Global.RangeInterop.IRange Implements Global.ReferenceItems.IReferenceRange.Range
            Get
                Return New WordRange(Note, 0, Note.Length)
            End Get
        End Property

        Public ReadOnly Property Reference As Global.RangeInterop.IRange Implements Global.ReferenceItems.IReferenceRange.Reference
            Get
                Dim p As Integer = Doc.Main.PosOf(Me)
                Return New WordRange(Doc.Main, p, p + 1)
            End Get
        End Property

        Public ReadOnly Property Index As Integer Implements Global.ReferenceItems.IReferenceRange.Index
            Get
                Return Doc.TaggedInMain(Of WordFootnote).IndexOf(Me) + 1
            End Get
        End Property
    End Class

    Public Class WordFootnotes
        Inherits WordCollection
        Implements Global.ReferenceItems.IReferenceCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private ReadOnly Property Count1 As Integer Implements Global.ReferenceItems.IReferenceCollection.Count
            Get
                Return Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Global.ReferenceItems.IReferenceRange Implements Global.ReferenceItems.IReferenceCollection.Item
            Get
                Return DirectCast(Items(index - 1), Global.ReferenceItems.IReferenceRange)
            End Get
        End Property
    End Class

    ' InlineShape: the tag on its character (1).
    Public Class WordInlineShape
        Implements Global.Documents.InlineShapes.IInlineShape
        Friend Story As WordStory
        ''' <summary>
        ''' Type is always wdInlineShapePicture in this stub, whereas Word reports the shape's real
        ''' kind, such as an embedded object or chart.
        ''' </summary>
        Public ReadOnly Property Type As Microsoft.Office.Interop.Word.WdInlineShapeType = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapePicture Implements Global.Documents.InlineShapes.IInlineShape.Type
        Public Property Width As Single Implements Global.Documents.InlineShapes.IInlineShape.Width
        Public Property Height As Single Implements Global.Documents.InlineShapes.IInlineShape.Height
        Public Property AlternativeText As String = "" Implements Global.Documents.InlineShapes.IInlineShape.AlternativeText
        Public Property LockAspectRatio As Microsoft.Office.Core.MsoTriState Implements Global.Documents.InlineShapes.IInlineShape.LockAspectRatio
        Public ReadOnly Property Range As Global.RangeInterop.IRange Implements Global.Documents.InlineShapes.IInlineShape.Range
            Get
                Dim p As Integer = Story.PosOf(Me)
                Return New WordRange(Story, p, p + 1)
            End Get
        End Property
    End Class

    Public Class WordInlineShapes
        Inherits WordCollection
        Implements Global.IndexedCollections.IItemEnumerable
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private Function GetEnumerator1() As IEnumerator Implements Global.IndexedCollections.IItemEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
        Default Public ReadOnly Property Item(index As Integer) As Global.Documents.InlineShapes.IInlineShape Implements Global.IndexedCollections.IItemEnumerable.Item
            Get
                Return DirectCast(Items(index - 1), Global.Documents.InlineShapes.IInlineShape)
            End Get
        End Property
    End Class

    ' Shape (floating picture 13, text box 17, other drawing 1), anchored to a paragraph.
    Public Class WordShape
        Implements Global.Documents.Shapes.IShape, Global.Documents.Shapes.ITextFrame, Global.Documents.Shapes.IWrapFormat
        Friend Story As WordStory
        Friend AnchorProps As WordParaProps
        Friend Box As WordStory
        Friend Kind As Integer = 1
        Public Property Width As Single Implements Global.Documents.Shapes.IShape.Width
        Public Property Height As Single Implements Global.Documents.Shapes.IShape.Height
        Public Property AlternativeText As String = "" Implements Global.Documents.Shapes.IShape.AlternativeText
        Public Property Side As Microsoft.Office.Interop.Word.WdWrapSideType Implements Global.Documents.Shapes.IWrapFormat.Side
        Public Property WrapType As Microsoft.Office.Interop.Word.WdWrapType Implements Global.Documents.Shapes.IWrapFormat.Type

        Public ReadOnly Property Type As Microsoft.Office.Core.MsoShapeType Implements Global.Documents.Shapes.IShape.Type
            Get
                Return Kind
            End Get
        End Property

        Public ReadOnly Property TextFrame As Global.Documents.Shapes.ITextFrame Implements Global.Documents.Shapes.IShape.TextFrame
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property WrapFormat As Global.Documents.Shapes.IWrapFormat Implements Global.Documents.Shapes.IShape.WrapFormat
            Get
                Return Me
            End Get
        End Property

        ' The start of the anchor paragraph.
        Public ReadOnly Property Anchor As Global.RangeInterop.IRange Implements Global.Documents.Shapes.IShape.Anchor
            Get
                Dim s As Integer = New WordParagraph(Story, AnchorProps).Range.Start
                Return New WordRange(Story, s, s)
            End Get
        End Property

        Public ReadOnly Property HasText As Integer Implements Global.Documents.Shapes.ITextFrame.HasText
            Get
                Return If(Box IsNot Nothing AndAlso Box.Text.Trim(vbCr, " "c, ChrW(7)).Length > 0, -1, 0)
            End Get
        End Property

        Public ReadOnly Property TextRange As Global.RangeInterop.IRange Implements Global.Documents.Shapes.ITextFrame.TextRange
            Get
                Return New WordRange(If(Box, New WordStory(Story.Doc, 5)), 0, If(Box Is Nothing, 0, Box.Length))
            End Get
        End Property

        ''' <summary>
        ''' Word converts a floating shape to an inline one, but this stub always throws
        ''' NotSupportedException.
        ''' </summary>
        Public Function ConvertToInlineShape() As Global.Documents.InlineShapes.IInlineShape Implements Global.Documents.Shapes.IShape.ConvertToInlineShape
            Throw New NotSupportedException("The Word stand-in does not lay out shapes.")
        End Function
    End Class

    Public Class WordShapes
        Inherits WordCollection
        Implements Global.Documents.Shapes.IShapeCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private ReadOnly Property Count1 As Integer Implements Global.Documents.Shapes.IShapeCollection.Count
            Get
                Return Count
            End Get
        End Property
    End Class

    ' List: a run of adjacent paragraphs with the same list (numId).
    Public Class WordList
        Implements Global.Documents.Ranges.IRangeHolder
        Friend Story As WordStory
        Friend First As WordParaProps, Last As WordParaProps
        Public ReadOnly Property Range As Global.RangeInterop.IRange Implements Global.Documents.Ranges.IRangeHolder.Range
            Get
                Return New WordRange(Story, New WordParagraph(Story, First).Range.Start, New WordParagraph(Story, Last).Range.End)
            End Get
        End Property
    End Class

    Public Class WordLists
        Inherits WordCollection
        Implements Global.Documents.Ranges.IListCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private ReadOnly Property Count1 As Integer Implements Global.Documents.Ranges.IListCollection.Count
            Get
                Return Count
            End Get
        End Property
    End Class

    Public Class WordPageSetup
        Implements Global.Documents.Word.IPageSetup
        ''' <summary>
        ''' These start at 612 by 792 points whatever the document holds, whereas Word reports the
        ''' page size of the document's section.
        ''' </summary>
        Public Property PageWidth As Single = 612 Implements Global.Documents.Word.IPageSetup.PageWidth
        Public Property PageHeight As Single = 792 Implements Global.Documents.Word.IPageSetup.PageHeight
    End Class

    ' Hyperlink: its address and the live range of its text.
    Public Class WordHyperlink
        Public Property Address As String
        Public Property Range As Global.RangeInterop.IRange
    End Class

End Namespace
