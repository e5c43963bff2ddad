' Word stand-in: the application and document classes the program creates with New
' (and, through the ProgId, with CreateObject("Word.Application")).
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Word
    <ComVisible(True), ProgId("Word.Application")>
    Public Class Application
        Public Property Visible As Boolean
        Public Property ScreenUpdating As Boolean
        Public Property WindowState As Microsoft.Office.Interop.Word.WdWindowState
        Public ReadOnly Property Documents As Global.DocumentCollectionInterop.IDocumentCollection
        ' The stand-in has no selection (only unused routines of the program ask for it).
        Public Property Selection As Global.TextSelectionInterop.ITextSelection
        Public Property ActiveDocument As Global.Interop.WordDocument
        Public Property Options As New Options

        Public Sub New()
            Documents = New Global.Interop.WordDocuments(Me)
        End Sub

        ''' <summary>
        ''' Quit has an empty body here, whereas Word closes the application and handles its open
        ''' documents according to SaveChanges.
        ''' </summary>
        Public Sub Quit(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
        End Sub
    End Class

    Public Class Options
        Public Property AutoFormatReplaceQuotes As Boolean
        Public Property ReplaceSelection As Boolean
    End Class
End Namespace

Namespace Interop
    ' Documents: Open reads a .docx through DocumentFormat.OpenXml; Add makes a blank document.
    Public Class WordDocuments
        Implements Global.DocumentCollectionInterop.IDocumentCollection
        Private ReadOnly App As Microsoft.Office.Interop.Word.Application

        Friend Sub New(a As Microsoft.Office.Interop.Word.Application)
            App = a
        End Sub

        ''' <summary>
        ''' Only FileName is used here, and the other arguments, such as ReadOnly, the passwords,
        ''' Format and Visible, are ignored, whereas Word honours them.
        ''' </summary>
        Public Function Open(FileName As Object, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                      Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                      Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                      Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                      Optional Format As Object = Nothing, Optional Encoding As Object = Nothing, Optional Visible As Object = Nothing,
                      Optional OpenAndRepair As Object = Nothing, Optional DocumentDirection As Object = Nothing,
                      Optional NoEncodingDialog As Object = Nothing, Optional XMLTransform As Object = Nothing) As WordDocument _
            Implements Global.DocumentCollectionInterop.IDocumentCollection.Open
            Dim path As String = CStr(FileName)
            Dim doc As New WordDocument
            WordDocx.Load(doc, path)
            doc.FullName = path
            doc.Name = path.Substring(Math.Max(path.LastIndexOf("\"c), path.LastIndexOf("/"c)) + 1)
            App.ActiveDocument = doc
            Return doc
        End Function

        ''' <summary>
        ''' Template and the other arguments are ignored here, so the new document is always blank
        ''' with the stub's own Normal style, whereas Word builds it from the given template.
        ''' </summary>
        Public Function Add(Optional Template As Object = Nothing, Optional NewTemplate As Object = Nothing,
                     Optional DocumentType As Object = Nothing, Optional Visible As Object = Nothing) As WordDocument _
            Implements Global.DocumentCollectionInterop.IDocumentCollection.Add
            App.ActiveDocument = New WordDocument
            Return App.ActiveDocument
        End Function
    End Class

    ' Document
    Public Class WordDocument
        Implements Global.Microsoft.Office.Interop.Word.Document

        Friend Main As WordStory
        Friend NormalStyle As New WordStyle With {.NameLocal = "Normal"}
        Friend StyleList As New List(Of WordStyle)
        Friend TableList As New List(Of WordTable)
        Friend ShapeList As New List(Of WordShape)
        Friend LinkList As New List(Of WordHyperlink)
        Friend Bullets As New HashSet(Of String)       ' "numId:ilvl" of bulleted list levels

        Public Property PageSetup As Global.Documents.Word.IPageSetup = New WordPageSetup
        Public Property Name As String = ""
        Public Property FullName As String = ""
        ' Only unused routines of the program ask for these.
        Public Property Sections As Global.Documents.Sections.ISectionCollection
        Public Property TablesOfContents As Global.ItemCollections.IItemList

        ' A blank document: one empty paragraph.
        Public Sub New()
            Main = New WordStory(Me, 1)
            Main.Append(vbCr, New WordParaProps With {.Style = NormalStyle})
            Main.EndLoad()
        End Sub

        Friend Function FindStyle(name As Object) As WordStyle
            If TypeOf name Is WordStyle Then Return DirectCast(name, WordStyle)
            For Each st As WordStyle In StyleList
                If st.NameLocal = CStr(name) Then Return st
            Next
            Return NormalStyle
        End Function

        Friend Function TaggedInMain(Of T)() As List(Of T)
            Return Main.AllTags.OfType(Of T).ToList
        End Function

        Public ReadOnly Property Paragraphs As Global.Paragraphs.IParagraphCollection
            Get
                Return Content.Paragraphs
            End Get
        End Property

        Public ReadOnly Property Content As Global.RangeInterop.IRange Implements Global.Microsoft.Office.Interop.Word.Document.Content
            Get
                Return New WordRange(Main, 0, Main.Length)
            End Get
        End Property

        Public ReadOnly Property Footnotes As Global.ReferenceItems.IReferenceCollection
            Get
                Return New WordFootnotes(TaggedInMain(Of WordFootnote))
            End Get
        End Property

        Public ReadOnly Property Shapes As Global.Documents.Shapes.IShapeCollection
            Get
                Return New WordShapes(From sh In ShapeList Where sh.Story.PosOf(sh.AnchorProps) >= 0)
            End Get
        End Property

        Public ReadOnly Property InlineShapes As Global.IndexedCollections.IItemEnumerable
            Get
                Return New WordInlineShapes(TaggedInMain(Of WordInlineShape))
            End Get
        End Property

        Public ReadOnly Property Lists As Global.Documents.Ranges.IListCollection
            Get
                Dim lst As New List(Of WordList)
                Dim prev As WordList = Nothing
                For Each p As WordParagraph In Content.Paragraphs
                    If p.Props.NumId = 0 Then
                        prev = Nothing
                    ElseIf prev IsNot Nothing AndAlso prev.Last.NumId = p.Props.NumId Then
                        prev.Last = p.Props
                    Else
                        prev = New WordList With {.Story = Main, .First = p.Props, .Last = p.Props}
                        lst.Add(prev)
                    End If
                Next
                Return New WordLists(lst)
            End Get
        End Property

        ' The styles the document defines, as Word names them.
        Public ReadOnly Property Styles As IEnumerable
            Get
                Return StyleList
            End Get
        End Property

        Public ReadOnly Property Hyperlinks As IEnumerable
            Get
                Return New List(Of WordHyperlink)(LinkList)
            End Get
        End Property

        Public Function Range(Optional Start As Object = Nothing, Optional [End] As Object = Nothing) As Global.RangeInterop.IRange
            Return New WordRange(Main, If(WordArgs.Given(Start), CInt(Start), 0), If(WordArgs.Given([End]), CInt([End]), Main.Length))
        End Function

        ''' <summary>
        ''' Activate does nothing in this stub, whereas Word makes the document the active one.
        ''' </summary>
        Public Sub Activate() Implements Global.Microsoft.Office.Interop.Word.Document.Activate
        End Sub

        ' The document lives in memory only and holds no file, so closing has nothing to release.
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing) _
            Implements Global.Microsoft.Office.Interop.Word.Document.Close
        End Sub

        ' FileFormat 2 (text) writes the text with CRLF paragraphs in the given code page (Encoding).
        ' Word's own formats and filtered HTML are not rebuilt: the program never reads those files
        ' back except the filtered HTML of a .doc source, which the stand-in cannot open anyway.
        Public Sub SaveAs(Optional FileName As Object = Nothing, Optional FileFormat As Object = Nothing,
                          Optional LockComments As Object = Nothing, Optional Password As Object = Nothing,
                          Optional AddToRecentFiles As Object = Nothing, Optional WritePassword As Object = Nothing,
                          Optional ReadOnlyRecommended As Object = Nothing, Optional EmbedTrueTypeFonts As Object = Nothing,
                          Optional SaveNativePictureFormat As Object = Nothing, Optional SaveFormsData As Object = Nothing,
                          Optional SaveAsAOCELetter As Object = Nothing, Optional Encoding As Object = Nothing,
                          Optional InsertLineBreaks As Object = Nothing, Optional AllowSubstitutions As Object = Nothing) _
            Implements Global.Microsoft.Office.Interop.Word.Document.SaveAs
            Dim fmt As Integer = If(WordArgs.Given(FileFormat), CInt(FileFormat), 0)
            If fmt = 10 Then Throw New NotSupportedException("The Word stand-in does not save filtered HTML.")
            ' Any FileFormat other than 2 or 10, including the default 0, returns here without
            ' writing a file, whereas Word saves the document in that format.
            If fmt <> 2 Then Return
            Dim enc As System.Text.Encoding = If(WordArgs.Given(Encoding), System.Text.Encoding.GetEncoding(CInt(Encoding)), System.Text.Encoding.Default)
            Dim t As String = New String(Main.Text.Where(Function(c) c <> ChrW(1) AndAlso c <> ChrW(2) AndAlso c <> ChrW(7)).ToArray)
            System.IO.File.WriteAllText(CStr(FileName), t.Replace(vbCr, vbCrLf), enc)
        End Sub
    End Class
End Namespace
