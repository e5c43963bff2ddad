' Holds shared integer and string constants in one module, so any code importing the namespace can
' use them without qualification. Many distinct names share the same values, mostly -1 or 0, and
' all are compile-time constants.
Namespace Ebook.Constants
Module EpubConstants
    Public Const FirstIndex As Integer = 1
    Public Const RetryCount As Integer = 5
    Public Const MaxTitleLength As Integer = 50
    ''' <summary>
    ''' NotFound and the other -1 constants share one value, so a comparison against any of them
    ''' matches the others too; changing one leaves the rest alone.
    ''' </summary>
    Public Const NotFound As Integer = -1
    Public Const InvalidIndex As Integer = -1
    Public Const StartOffset As Integer = 0
    Public Const HeaderSize As Integer = 4
    Public Const IndentWidth As Integer = 24
    Public Const UnsetValue As Integer = -1
    Public Const UnsetHandle As Integer = -1
    ''' <summary>
    ''' Brackets are needed because Step is a Visual Basic keyword.
    ''' </summary>
    Public Const [Step] As Integer = 1
    Public Const Padding As Integer = 4
    Public Const LineHeight As Integer = 24
    Public Const DefaultLevel As Integer = -1
    Public Const NoLevel As Integer = -1
    Public Const Origin As Integer = 0
    Public Const ItemSpacing As Integer = 20
    Public Const MaxImageWidth As Integer = 200
    Public Const UnsetIndex As Integer = -1
    Public Const UnsetCount As Integer = -1
    Public Const Baseline As Integer = 0
    Public Const Gutter As Integer = 20
    Public Const MaxImageHeight As Integer = 200
    Public Const UnsetWidth As Integer = -1
    Public Const UnsetHeight As Integer = -1
    Public Const MarginStart As Integer = 0
    Public Const MarginEnd As Integer = 20
    Public Const MaxFileSize As Integer = 500
    Public Const UnsetPosition As Integer = -1
    Public Const UnsetOffset As Integer = -1
    Public Const ZeroIndex As Integer = 0
    Public Const MaxRetries As Integer = 5
    Public Const MaxItems As Integer = 100
    Public Const UnsetLevel As Integer = -1
    Public Const UnsetKey As Integer = -1
    ''' <summary>
    ''' The leading space and doubled quotes yield the text hidden="hidden" with a space before it,
    ''' ready to append straight after a tag name or another attribute.
    ''' </summary>
    Public Const HiddenAttribute As String = " hidden=""hidden"""
    Public Const AnnotationFileName As String = "annotation.xhtml"
End Module
End Namespace
