' Word stand-in: the in-memory document behind the Word interfaces. Each story (the main text, a
' footnote, a text box) is one string of Word's own character codes, some of them tagged:
' a paragraph mark (13) carries the paragraph's properties, 1 an inline picture, 2 a footnote
' reference, 7 (after a 13) the end of a table cell or row. Ranges are live: an edit moves every
' range that is still held, as Word does.
Imports System.Text

Namespace Interop

    ' One replacement: Length characters from Start become Text.
    Friend Class WordEdit
        Friend Start As Integer, Length As Integer, Text As String
        Friend Sub New(s As Integer, l As Integer, t As String)
            Start = s : Length = l : Text = t
        End Sub
    End Class

    Friend Class WordStory
        Friend ReadOnly Doc As WordDocument
        Friend ReadOnly Kind As Integer
        Friend Text As String = ""
        ' The tagged characters: positions in ascending order, and their tags.
        Private MarkPos As New List(Of Integer)
        Private MarkTag As New List(Of Object)
        Friend Version As Integer
        Private ReadOnly Live As New List(Of WeakReference(Of WordRange))
        Private ReadOnly Where As New Dictionary(Of Object, Integer)
        Private WhereVersion As Integer = -1
        Private Building As StringBuilder

        Friend Sub New(d As WordDocument, k As Integer)
            Doc = d : Kind = k
        End Sub

        Friend ReadOnly Property Length As Integer
            Get
                Return If(Building Is Nothing, Text.Length, Building.Length)
            End Get
        End Property

        Friend ReadOnly Property AllTags As List(Of Object)
            Get
                Return MarkTag
            End Get
        End Property

        Friend Function TagAt(i As Integer) As Object
            Dim k As Integer = MarkPos.BinarySearch(i)
            Return If(k < 0, Nothing, MarkTag(k))
        End Function

        ' Loading: text is appended, the tag goes on its last character.
        Friend Sub Append(s As String, Optional tag As Object = Nothing)
            If Building Is Nothing Then Building = New StringBuilder(Text)
            Building.Append(s)
            If tag IsNot Nothing Then MarkPos.Add(Building.Length - 1) : MarkTag.Add(tag)
        End Sub

        Friend Sub EndLoad()
            If Building IsNot Nothing Then Text = Building.ToString
            Building = Nothing
        End Sub

        Friend Sub Track(r As WordRange)
            Live.Add(New WeakReference(Of WordRange)(r))
        End Sub

        ' Position of a tagged character, -1 once it has been deleted.
        Friend Function PosOf(tag As Object) As Integer
            If WhereVersion <> Version Then
                Where.Clear()
                For k As Integer = 0 To MarkPos.Count - 1
                    Where(MarkTag(k)) = MarkPos(k)
                Next
                WhereVersion = Version
            End If
            Dim p As Integer
            If tag IsNot Nothing AndAlso Where.TryGetValue(tag, p) Then Return p
            Return -1
        End Function

        ' The paragraph mark that ends the paragraph holding position p.
        Friend Function MarkAt(p As Integer) As Integer
            Dim i As Integer = Text.IndexOf(vbCr, Math.Min(Math.Max(p, 0), Text.Length))
            Return If(i < 0, Text.LastIndexOf(vbCr), i)
        End Function

        Friend Function PropsAt(p As Integer) As WordParaProps
            Dim i As Integer = MarkAt(p)
            Return If(If(i < 0, Nothing, TryCast(TagAt(i), WordParaProps)), New WordParaProps With {.Style = Doc.NormalStyle})
        End Function

        ' Returns the length of the text put in.
        Friend Function Replace(start As Integer, length As Integer, s As String, acting As WordRange) As Integer
            Dim r As New WordEdit(start, length, s)
            Edit(New List(Of WordEdit) From {r}, acting)
            Return r.Text.Length
        End Function

        ' Applies replacements given in ascending order, not overlapping. A new paragraph mark takes
        ' a copy of the properties of the paragraph it splits. Every live range but the acting one
        ' moves: a point inside a replaced span goes to its start (range starts) or to the end of
        ' the new text (range ends); text put in at a point goes after a range ending there and
        ' before a range starting there.
        Friend Sub Edit(reps As List(Of WordEdit), acting As WordRange)
            If reps.Count = 0 Then Return
            Dim np As New List(Of Integer)(MarkPos.Count + 16)
            Dim nt As New List(Of Object)(MarkPos.Count + 16)
            Dim sb As New StringBuilder(Text.Length + 16)
            Dim m As Integer = 0, shift As Integer = 0, last As Integer = 0
            For Each r As WordEdit In reps
                r.Text = r.Text.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)   ' a line feed becomes a paragraph mark, as in Word
                Dim props As WordParaProps = If(r.Text.Contains(vbCr), PropsAt(r.Start), Nothing)
                Do While m < MarkPos.Count AndAlso MarkPos(m) < r.Start
                    np.Add(MarkPos(m) + shift) : nt.Add(MarkTag(m)) : m += 1
                Loop
                Do While m < MarkPos.Count AndAlso MarkPos(m) < r.Start + r.Length
                    m += 1
                Loop
                For k As Integer = 0 To r.Text.Length - 1
                    If r.Text(k) = vbCr Then np.Add(r.Start + shift + k) : nt.Add(props.Clone())
                Next
                sb.Append(Text, last, r.Start - last).Append(r.Text)
                last = r.Start + r.Length
                shift += r.Text.Length - r.Length
            Next
            Do While m < MarkPos.Count
                np.Add(MarkPos(m) + shift) : nt.Add(MarkTag(m)) : m += 1
            Loop
            sb.Append(Text, last, Text.Length - last)
            Text = sb.ToString
            MarkPos = np
            MarkTag = nt
            Version += 1
            Dim keep As New List(Of WeakReference(Of WordRange))
            For Each w As WeakReference(Of WordRange) In Live
                Dim lr As WordRange = Nothing
                If w.TryGetTarget(lr) Then
                    keep.Add(w)
                    If lr IsNot acting Then
                        lr.S = MovePoint(reps, lr.S, True)
                        lr.E = Math.Max(lr.S, MovePoint(reps, lr.E, False))
                    End If
                End If
            Next
            Live.Clear()
            Live.AddRange(keep)
        End Sub

        Private Shared Function MovePoint(reps As List(Of WordEdit), x As Integer, isStart As Boolean) As Integer
            Dim shift As Integer = 0
            For Each r As WordEdit In reps
                If x < r.Start OrElse (x = r.Start AndAlso (r.Length > 0 OrElse Not isStart)) Then Exit For
                If x < r.Start + r.Length Then Return r.Start + shift + If(isStart, 0, r.Text.Length)
                shift += r.Text.Length - r.Length
            Next
            Return x + shift
        End Function

        ' Paragraphs touching [s, e): each is known by its paragraph mark.
        Friend Function ParagraphsIn(s As Integer, e As Integer) As WordParagraphs
            Dim lst As New List(Of Object)
            Dim i As Integer = Text.IndexOf(vbCr, Math.Min(s, Text.Length))
            Do While i >= 0
                lst.Add(New WordParagraph(Me, TagAt(i)))
                If i >= e - 1 Then Exit Do
                i = Text.IndexOf(vbCr, i + 1)
            Loop
            Return New WordParagraphs(lst)
        End Function
    End Class

    ' The properties a paragraph mark carries.
    Friend Class WordParaProps
        Friend Style As WordStyle
        Friend Outline As Integer        ' 0: the style's level
        Friend NumId As Integer          ' 0: not in a list
        Friend Ilvl As Integer
        Friend Indent As Single
        Friend Function Clone() As WordParaProps
            Return DirectCast(MemberwiseClone(), WordParaProps)
        End Function
    End Class

    ' Style: the program reads NameLocal late-bound and compares the style with strings.
    Public Class WordStyle
        Public Property NameLocal As String
        Friend Outline As Integer = 10
        Friend NumId As Integer, Ilvl As Integer
        Public Overrides Function ToString() As String
            Return NameLocal
        End Function
        Public Shared Operator =(a As WordStyle, b As String) As Boolean
            Return a IsNot Nothing AndAlso a.NameLocal = b
        End Operator
        Public Shared Operator <>(a As WordStyle, b As String) As Boolean
            Return Not a = b
        End Operator
    End Class

    ' Paragraph
    Public Class WordParagraph
        Implements Global.Paragraphs.IParagraph
        Friend ReadOnly Story As WordStory
        Friend ReadOnly Props As WordParaProps

        Friend Sub New(st As WordStory, p As Object)
            Story = st : Props = DirectCast(p, WordParaProps)
        End Sub

        Private Function Mark() As Integer
            Dim p As Integer = Story.PosOf(Props)
            If p < 0 Then Throw New InvalidOperationException("The paragraph has been deleted.")
            Return p
        End Function

        Private Function StartOf(mk As Integer) As Integer
            Dim s As Integer = mk
            Do While s > 0 AndAlso Story.Text(s - 1) <> vbCr AndAlso Story.Text(s - 1) <> ChrW(7)
                s -= 1
            Loop
            Return s
        End Function

        Public ReadOnly Property Range As Global.RangeInterop.IRange Implements Global.Paragraphs.IParagraph.Range
            Get
                Dim mk As Integer = Mark()
                Dim e As Integer = mk + 1
                If e < Story.Length AndAlso Story.Text(e) = ChrW(7) Then e += 1
                Return New WordRange(Story, StartOf(mk), e)
            End Get
        End Property

        Public Property OutlineLevel As Microsoft.Office.Interop.Word.WdOutlineLevel Implements Global.Paragraphs.IParagraph.OutlineLevel
            Get
                Return If(Props.Outline > 0, Props.Outline, If(Props.Style Is Nothing, 10, Props.Style.Outline))
            End Get
            Set(value As Microsoft.Office.Interop.Word.WdOutlineLevel)
                Props.Outline = value
            End Set
        End Property

        Public Property Style As Object Implements Global.Paragraphs.IParagraph.Style
            Get
                Return If(Props.Style, Story.Doc.NormalStyle)
            End Get
            Set(value As Object)
                Props.Style = Story.Doc.FindStyle(value)
            End Set
        End Property

        Public Property FirstLineIndent As Single Implements Global.Paragraphs.IParagraph.FirstLineIndent
            Get
                Return Props.Indent
            End Get
            Set(value As Single)
                Props.Indent = value
            End Set
        End Property

        Public Function [Next](Optional Count As Object = Nothing) As Global.Paragraphs.IParagraph Implements Global.Paragraphs.IParagraph.Next
            Dim p As Global.Paragraphs.IParagraph = Me
            For n As Integer = 1 To If(WordArgs.Given(Count), CInt(Count), 1)
                Dim i As Integer = Story.Text.IndexOf(vbCr, DirectCast(p, WordParagraph).Mark() + 1)
                If i < 0 Then Return Nothing
                p = New WordParagraph(Story, Story.TagAt(i))
            Next
            Return p
        End Function

        Public Function Previous(Optional Count As Object = Nothing) As Global.Paragraphs.IParagraph Implements Global.Paragraphs.IParagraph.Previous
            Dim p As Global.Paragraphs.IParagraph = Me
            For n As Integer = 1 To If(WordArgs.Given(Count), CInt(Count), 1)
                Dim s As Integer = StartOf(DirectCast(p, WordParagraph).Mark())
                If s = 0 Then Return Nothing
                Dim i As Integer = Story.Text.LastIndexOf(vbCr, s - 1)
                p = New WordParagraph(Story, Story.TagAt(i))
            Next
            Return p
        End Function
    End Class

    ' A snapshot list, numbered from 1 as Word numbers its collections.
    Public Class WordCollection
        Implements IEnumerable
        Friend ReadOnly Items As List(Of Object)
        Friend Sub New(lst As IEnumerable)
            Items = New List(Of Object)(lst.Cast(Of Object))
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property
    End Class

    Public Class WordParagraphs
        Inherits WordCollection
        Implements Global.Paragraphs.IParagraphCollection
        Friend Sub New(lst As IEnumerable)
            MyBase.New(lst)
        End Sub
        Private ReadOnly Property Count1 As Integer Implements Global.Paragraphs.IParagraphCollection.Count
            Get
                Return Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As Global.Paragraphs.IParagraph Implements Global.Paragraphs.IParagraphCollection.Item
            Get
                ' An index outside 1 to Count raises ArgumentOutOfRangeException from the list
                ' here, where Word raises a COMException.
                Return DirectCast(Items(index - 1), Global.Paragraphs.IParagraph)
            End Get
        End Property
    End Class

    Friend Module WordArgs
        ' The program passes Missing.Value / Type.Missing for arguments it leaves out.
        Friend Function Given(o As Object) As Boolean
            Return o IsNot Nothing AndAlso Not TypeOf o Is System.Reflection.Missing
        End Function
    End Module

    ' Range
    Public Class WordRange
        Implements Global.Microsoft.Office.Interop.Word.Range
        Friend ReadOnly Story As WordStory
        Friend S As Integer, E As Integer
        Private ParaCache As WordParagraphs, CacheKey As String

        Friend Sub New(st As WordStory, s0 As Integer, e0 As Integer)
            Story = st
            S = Math.Max(0, Math.Min(s0, st.Length))
            E = Math.Max(S, Math.Min(e0, st.Length))
            st.Track(Me)
        End Sub

        Public Property Text As String Implements Global.RangeInterop.IRange.Text
            Get
                Return Story.Text.Substring(S, E - S)
            End Get
            Set(value As String)
                value = If(value, "")
                Dim e2 As Integer = E
                If E - S >= 2 AndAlso TypeOf Story.TagAt(E - 1) Is WordCellMark Then
                    e2 -= 2                                ' a cell keeps its end-of-cell mark
                ElseIf E = Story.Length AndAlso E > S Then
                    e2 -= 1                                ' the story keeps its last paragraph mark
                End If
                Dim kept As Integer = E - e2
                E = S + Story.Replace(S, e2 - S, value, Me) + kept
            End Set
        End Property

        Public Property Start As Integer Implements Global.RangeInterop.IRange.Start
            Get
                Return S
            End Get
            Set(value As Integer)
                S = Math.Max(0, Math.Min(value, Story.Length)) : E = Math.Max(S, E)
            End Set
        End Property

        Public Property [End] As Integer Implements Global.RangeInterop.IRange.End
            Get
                Return E
            End Get
            Set(value As Integer)
                E = Math.Max(0, Math.Min(value, Story.Length)) : S = Math.Min(S, E)
            End Set
        End Property

        Public ReadOnly Property Find As Microsoft.Office.Interop.Word.Find Implements Global.RangeInterop.IRange.Find
            Get
                Return New WordFind(Me)
            End Get
        End Property

        ' Inserted text becomes part of this range.
        Public Sub InsertBefore(Text As String) Implements Global.RangeInterop.IRange.InsertBefore
            E += Story.Replace(S, 0, Text, Me)
        End Sub

        Public Sub InsertAfter(Text As String) Implements Global.RangeInterop.IRange.InsertAfter
            ' Nothing can follow the story's last paragraph mark: the text goes before it.
            Dim at As Integer = If(E = Story.Length AndAlso E > 0, E - 1, E)
            E += Story.Replace(at, 0, Text, Me)
        End Sub

        Public Sub InsertParagraphAfter() Implements Global.RangeInterop.IRange.InsertParagraphAfter
            InsertAfter(vbCr)
        End Sub

        ' Only Unit 1 (characters) is used by the program.
        Public Function MoveEnd(Optional Unit As Object = Nothing, Optional Count As Object = Nothing) As Integer Implements Global.RangeInterop.IRange.MoveEnd
            ' Unit is never read, so every call moves by characters, where Word also moves by
            ' words or paragraphs. The end is clamped between S and the story length, and the
            ' distance actually moved is returned: E 8 in a 10-character story with Count 5 ends
            ' at 10 and returns 2.
            Dim n As Integer = If(WordArgs.Given(Count), CInt(Count), 1)
            Dim old As Integer = E
            E = Math.Max(S, Math.Min(E + n, Story.Length))
            Return E - old
        End Function

        Public ReadOnly Property Paragraphs As Global.Paragraphs.IParagraphCollection Implements Global.RangeInterop.IRange.Paragraphs
            Get
                Dim key As String = Story.Version & ":" & S & ":" & E
                If key <> CacheKey Then ParaCache = Story.ParagraphsIn(S, E) : CacheKey = key
                Return ParaCache
            End Get
        End Property

        Public ReadOnly Property ListParagraphs As Global.Paragraphs.IParagraphCollection Implements Global.RangeInterop.IRange.ListParagraphs
            Get
                Return New WordParagraphs(From p As WordParagraph In Story.ParagraphsIn(S, E).Items Where p.Props.NumId <> 0)
            End Get
        End Property

        Public ReadOnly Property StoryType As Microsoft.Office.Interop.Word.WdStoryType Implements Global.RangeInterop.IRange.StoryType
            Get
                Return Story.Kind
            End Get
        End Property

        Public Sub Copy() Implements Global.RangeInterop.IRange.Copy
            ' Word's Range.Copy puts the range on the system clipboard, while this stub throws
            ' instead, so any path that copies stops here.
            Throw New NotSupportedException("The Word stand-in has no clipboard.")
        End Sub

        Public Sub Paste() Implements Global.RangeInterop.IRange.Paste
            ' Paste throws likewise, where Word puts the clipboard contents in place of the range.
            Throw New NotSupportedException("The Word stand-in has no clipboard.")
        End Sub

        Public Function Delete(Optional Unit As Object = Nothing, Optional Count As Object = Nothing) As Integer Implements Global.RangeInterop.IRange.Delete
            ' Unit and Count are never read, so a collapsed range deletes nothing and returns 0,
            ' whereas Word deletes Count units after it, one character by default.
            Dim n As Integer = E - S
            Text = ""
            Return n
        End Function

        ' Character formatting is not kept by the stand-in: the program only sets it for Word's own view.
        Public ReadOnly Property Font As Global.RangeInterop.IFont = New WordFont Implements Global.RangeInterop.IRange.Font

        Public ReadOnly Property Tables As Global.Documents.Tables.ITableCollection Implements Global.RangeInterop.IRange.Tables
            Get
                ' Only tables of this story whose start lies in [S, E) are listed. A range wholly
                ' inside a table cell therefore gets an empty collection here, whereas Word's
                ' Range.Tables returns the table that contains it.
                Return New WordTables(From t As WordTable In Story.Doc.TableList Where t.Story Is Story AndAlso t.StartPos >= S AndAlso t.StartPos < E)
            End Get
        End Property

        Public ReadOnly Property ListFormat As Global.RangeInterop.IListFormat Implements Global.RangeInterop.IRange.ListFormat
            Get
                Return New WordListFormat(Me)
            End Get
        End Property

        Public Property ParagraphFormat As Microsoft.Office.Interop.Word.ParagraphFormat Implements Global.RangeInterop.IRange.ParagraphFormat
            Get
                Return New WordParagraphFormat(Me)
            End Get
            Set(value As Microsoft.Office.Interop.Word.ParagraphFormat)
                ' Only the outline level is taken from the assigned format, whereas Word applies
                ' all its paragraph settings, alignment and indents included.
                ParagraphFormat.OutlineLevel = value.OutlineLevel
            End Set
        End Property

        Public Property Style As Object Implements Global.RangeInterop.IRange.Style
            Get
                Return Paragraphs(1).Style
            End Get
            Set(value As Object)
                For Each p As WordParagraph In Paragraphs
                    p.Style = value
                Next
            End Set
        End Property

        Public Sub Collapse(Optional Direction As Object = Nothing) Implements Global.RangeInterop.IRange.Collapse
            If WordArgs.Given(Direction) AndAlso CInt(Direction) = 0 Then S = E Else E = S
        End Sub
    End Class

    Public Class WordFont
        Implements Global.RangeInterop.IFont
        Public Property ColorIndex As Microsoft.Office.Interop.Word.WdColorIndex Implements Global.RangeInterop.IFont.ColorIndex
        Public Property Name As String = "" Implements Global.RangeInterop.IFont.Name
        ''' <summary>
        ''' A fresh range always reports an empty font name and size 10.5 whatever the text, where
        ''' Word reports the font actually applied. Each Font call on the same WordRange gives back
        ''' the same WordFont object.
        ''' </summary>
        Public Property Size As Single = 10.5 Implements Global.RangeInterop.IFont.Size
    End Class

    Public Class WordParagraphFormat
        Implements Microsoft.Office.Interop.Word.ParagraphFormat
        Private ReadOnly R As WordRange
        Friend Sub New(rng As WordRange)
            R = rng
        End Sub
        Public Property OutlineLevel As Microsoft.Office.Interop.Word.WdOutlineLevel Implements Microsoft.Office.Interop.Word.ParagraphFormat.OutlineLevel
            Get
                Return R.Paragraphs(1).OutlineLevel
            End Get
            Set(value As Microsoft.Office.Interop.Word.WdOutlineLevel)
                For Each p As WordParagraph In R.Paragraphs
                    p.OutlineLevel = value
                Next
            End Set
        End Property
        ' Alignment is Word's view only.
        Public Property Alignment As Microsoft.Office.Interop.Word.WdParagraphAlignment Implements Microsoft.Office.Interop.Word.ParagraphFormat.Alignment
    End Class

    Public Class WordListFormat
        Implements Global.RangeInterop.IListFormat
        Private ReadOnly R As WordRange
        Friend Sub New(rng As WordRange)
            R = rng
        End Sub
        Private ReadOnly Property First As WordParaProps
            Get
                Return DirectCast(R.Paragraphs(1), WordParagraph).Props
            End Get
        End Property
        Public Property ListLevelNumber As Integer Implements Global.RangeInterop.IListFormat.ListLevelNumber
            Get
                Return If(First.NumId = 0, 0, First.Ilvl + 1)
            End Get
            Set(value As Integer)
                For Each p As WordParagraph In R.Paragraphs
                    p.Props.Ilvl = value - 1
                Next
            End Set
        End Property
        ' 0 no list, 2 bulleted, 3 numbered (WdListType).
        Public ReadOnly Property ListType As Integer Implements Global.RangeInterop.IListFormat.ListType
            Get
                If First.NumId = 0 Then Return 0
                ' Word also reports outline, mixed and picture-bullet list types, while this stub
                ' gives only 0, 2 or 3. It gives 2 when the first paragraph's "NumId:Ilvl" key,
                ' for example "4:0", is in the document's Bullets set.
                Return If(R.Story.Doc.Bullets.Contains(First.NumId & ":" & First.Ilvl), 2, 3)
            End Get
        End Property
        Public Sub RemoveNumbers(Optional NumberType As Object = Nothing) Implements Global.RangeInterop.IListFormat.RemoveNumbers
            For Each p As WordParagraph In R.Paragraphs
                ' NumberType is never read, so every paragraph of the range leaves its list,
                ' whereas Word can limit the removal to one kind of numbering, such as ListNum
                ' fields.
                p.Props.NumId = 0
            Next
        End Sub
    End Class

    ' Find: plain text with Word's ^ codes; Replace 0 = find only, 1 = one, 2 = all.
    Public Class WordFind
        Implements Microsoft.Office.Interop.Word.Find
        Private ReadOnly R As WordRange
        Friend Sub New(rng As WordRange)
            R = rng
        End Sub
        Public Property Text As String = "" Implements Microsoft.Office.Interop.Word.Find.Text
        Public ReadOnly Property Replacement As Microsoft.Office.Interop.Word.Replacement = New WordReplacement Implements Microsoft.Office.Interop.Word.Find.Replacement
        Public Property Forward As Boolean = True Implements Microsoft.Office.Interop.Word.Find.Forward
        Public Property MatchWholeWord As Boolean Implements Microsoft.Office.Interop.Word.Find.MatchWholeWord

        ' The ^ codes of Word's Find box that the program uses.
        Friend Shared Function Codes(s As String, found As String) As String
            Dim sb As New StringBuilder
            Dim i As Integer = 0
            Do While i < s.Length
                If s(i) = "^"c AndAlso i + 1 < s.Length Then
                    Dim c As Char = s(i + 1)
                    i += 2
                    If Char.IsDigit(c) Then
                        Dim num As String = c
                        Do While i < s.Length AndAlso Char.IsDigit(s(i)) AndAlso num.Length < 5
                            num &= s(i) : i += 1
                        Loop
                        ' Every run of up to five digits after ^ becomes the UTF-16 character with
                        ' that number, a leading 0 included. Word reads ^0nnn through the Windows
                        ' ANSI code page, so above 127 the two can give different characters.
                        sb.Append(ChrW(CInt(num)))
                        Continue Do
                    End If
                    Select Case c
                        Case "p"c : sb.Append(vbCr)
                        Case "t"c : sb.Append(vbTab)
                        Case "l"c : sb.Append(ChrW(11))
                        Case "m"c, "b"c : sb.Append(ChrW(12))
                        Case "n"c : sb.Append(ChrW(14))
                        Case "a"c : sb.Append(ChrW(5))
                        Case "f"c, "e"c : sb.Append(ChrW(2))
                        Case "g"c : sb.Append(ChrW(1))
                        Case "x"c : sb.Append(ChrW(&H200C))
                        Case "z"c : sb.Append(ChrW(&H200D))
                        Case "+"c : sb.Append(ChrW(&H2014))
                        Case "="c : sb.Append(ChrW(&H2013))
                        Case "q"c : sb.Append(ChrW(&H2005))
                        Case "s"c : sb.Append(ChrW(&HA0))
                        Case "%"c : sb.Append("§")
                        Case "&"c : sb.Append(found)
                        ' Codes not listed above come out as the letter or sign itself. Word's ^?
                        ' (any character), ^# (any digit) and ^unnnn (Unicode) therefore match
                        ' literally here instead of as Word's special codes.
                        Case Else : sb.Append(c)
                    End Select
                Else
                    sb.Append(s(i)) : i += 1
                End If
            Loop
            Return sb.ToString
        End Function

        Public Function Execute(Optional FindText As Object = Nothing, Optional MatchCase As Object = Nothing,
                                Optional MatchWholeWord As Object = Nothing, Optional MatchWildcards As Object = Nothing,
                                Optional MatchSoundsLike As Object = Nothing, Optional MatchAllWordForms As Object = Nothing,
                                Optional Forward As Object = Nothing, Optional Wrap As Object = Nothing,
                                Optional Format As Object = Nothing, Optional ReplaceWith As Object = Nothing,
                                Optional Replace As Object = Nothing, Optional MatchKashida As Object = Nothing,
                                Optional MatchDiacritics As Object = Nothing, Optional MatchAlefHamza As Object = Nothing,
                                Optional MatchControl As Object = Nothing) As Boolean Implements Microsoft.Office.Interop.Word.Find.Execute
            ' Word searches with wildcard patterns when MatchWildcards is True, while this stub
            ' refuses them with NotSupportedException.
            If WordArgs.Given(MatchWildcards) AndAlso CBool(MatchWildcards) Then Throw New NotSupportedException("The Word stand-in finds no wildcard patterns.")
            Dim f As String = Codes(If(WordArgs.Given(FindText), CStr(FindText), Text), "")
            Dim rw As String = If(WordArgs.Given(ReplaceWith), CStr(ReplaceWith), Replacement.Text)
            Dim mode As Integer = If(WordArgs.Given(Replace), CInt(Replace), 0)
            ' MatchWholeWord (argument and property), Forward, Wrap, Format and the sounds-like
            ' and word-form options are never read. The search always runs forward through this
            ' range's own text, whereas Word honours all of them.
            Dim cmp As StringComparison = If(WordArgs.Given(MatchCase) AndAlso CBool(MatchCase), StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            If f.Length = 0 Then Return False
            Dim hay As String = R.Text
            Dim reps As New List(Of WordEdit)
            Dim i As Integer = hay.IndexOf(f, cmp)
            Do While i >= 0
                Dim found As String = hay.Substring(i, f.Length)
                reps.Add(New WordEdit(R.S + i, f.Length, Codes(rw, found)))
                If mode <> 2 Then Exit Do
                i = hay.IndexOf(f, i + f.Length, cmp)
            Loop
            If reps.Count = 0 Then Return False
            If mode = 0 Then
                R.S = reps(0).Start : R.E = reps(0).Start + reps(0).Length
            Else
                R.Story.Edit(reps, Nothing)
            End If
            Return True
        End Function
    End Class

    Public Class WordReplacement
        Implements Microsoft.Office.Interop.Word.Replacement
        Public Property Text As String = "" Implements Microsoft.Office.Interop.Word.Replacement.Text
    End Class

End Namespace
