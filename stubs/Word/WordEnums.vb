' Word stand-in: the Word object model's enumerations under the names the program uses.
' Only the numeric values carry meaning (each comment names the Word constant set they come from).

Namespace TextWraps
    ' WdOutlineLevel
    Public Enum TextWrap
        wdOutlineLevel1 = 1
        wdOutlineLevel2 = 2
        Level2 = 2
        wdOutlineLevel3 = 3
        wdOutlineLevel4 = 4
        wdOutlineLevel5 = 5
        wdOutlineLevel6 = 6
        wdOutlineLevel7 = 7
        wdOutlineLevel8 = 8
        wdOutlineLevel9 = 9
        wdOutlineLevelBodyText = 10
        BodyText = 10
    End Enum
End Namespace

Namespace RowAlignments
    ' WdReplace
    Public Enum RowAlignment
        ReplaceAll = 2
        wdReplaceAll = 2
        Right = 2
    End Enum
End Namespace

Namespace SpacingModes
    ' WdCollapseDirection
    Public Enum SpacingMode
        wdCollapseEnd = 0
        CollapseEnd = 0
        Mode0 = 0
        wdCollapseStart = 1
    End Enum
End Namespace

Namespace ListGalleries
    ' WdGoToItem
    Public Enum ListGallery
        wdGoToLine = 3
        wdGoToFootnote = 4
        wdGoToHeading = 11
    End Enum
End Namespace

' WdGoToDirection
Public Enum ChangeType2
    wdGoToNext = 2
End Enum

Namespace LineBreaks
    ' WdBreakType
    Public Enum LineBreak
        wdSectionBreakContinuous = 3
    End Enum
End Namespace

Namespace ProtectionTypes
    ' WdColorIndex
    Public Enum ProtectionType
        wdRed = 6
    End Enum
End Namespace

Namespace ParagraphAlignments
    ' WdSaveFormat
    Public Enum ParagraphAlignment
        wdFormatText = 2
        Right = 2
        FilteredHtml = 10
    End Enum
End Namespace

Namespace Alignments2
    ' WdUnits
    Public Enum ParagraphAlignment
        Center = 1
        Character = 1
    End Enum
End Namespace

Namespace StoryKinds
    ' WdStoryType
    Public Enum StoryKind
        wdMainTextStory = 1
        MainText = 1
    End Enum
End Namespace

Namespace FieldTypes
    ' MsoShapeType
    Public Enum FieldType
        msoPicture = 13
    End Enum
End Namespace

Namespace DocumentCollections
    ' WdInlineShapeType
    Public Enum StyleKind
        wdInlineShapePicture = 3
    End Enum
End Namespace

Namespace UpdateModes
    ' WdWrapSideType
    Public Enum UpdateMode
        wdWrapBoth = 0
        wdWrapLeft = 1
        wdWrapRight = 2
        wdWrapLargest = 3
    End Enum
End Namespace

Namespace Orientations
    ' WdTableFieldSeparator
    Public Enum Orientation2
        Landscape = 1
    End Enum
End Namespace

Namespace UnderlineStyles
    ' WdTableFieldSeparator
    Public Enum UnderlineStyle
        None = 0
    End Enum
End Namespace

Namespace CaseTypes
    ' WdWindowState
    Public Enum CaseType
        Minimize = 2
    End Enum
End Namespace

Namespace Views
    ' WdWrapType
    Public Enum ViewType
        wdWrapNone = 3
    End Enum
End Namespace

Namespace ViewTypes
    ' WdParagraphAlignment
    Public Enum ViewType
        wdAlignParagraphCenter = 1
    End Enum
End Namespace

Namespace SignedStates
    ' MsoTriState
    Public Enum SignedState
        msoTrue = -1
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.Word
    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
    End Enum
End Namespace
