' Word stand-in: the Word object model's enumerations that the program uses, under Word's names.
' Only the numeric values carry meaning.

Namespace Microsoft.Office.Interop.Word
    Public Enum WdOutlineLevel
        wdOutlineLevel1 = 1
        wdOutlineLevel2 = 2
        wdOutlineLevel3 = 3
        wdOutlineLevel4 = 4
        wdOutlineLevel5 = 5
        wdOutlineLevel6 = 6
        wdOutlineLevel7 = 7
        wdOutlineLevel8 = 8
        wdOutlineLevel9 = 9
        wdOutlineLevelBodyText = 10
    End Enum

    ''' <summary>
    ''' Word's WdReplace also has wdReplaceNone (0) and wdReplaceOne (1), but only wdReplaceAll is
    ''' declared here. WordFind.Execute still accepts the other two values as plain integers.
    ''' </summary>
    Public Enum WdReplace
        wdReplaceAll = 2
    End Enum

    Public Enum WdCollapseDirection
        wdCollapseEnd = 0
        wdCollapseStart = 1
    End Enum

    Public Enum WdGoToItem
        wdGoToLine = 3
        wdGoToFootnote = 4
        wdGoToHeading = 11
    End Enum

    Public Enum WdGoToDirection
        wdGoToNext = 2
    End Enum

    Public Enum WdBreakType
        wdSectionBreakContinuous = 3
    End Enum

    Public Enum WdColorIndex
        wdRed = 6
    End Enum

    Public Enum WdSaveFormat
        wdFormatText = 2
        wdFormatFilteredHTML = 10
    End Enum

    Public Enum WdUnits
        wdCharacter = 1
    End Enum

    Public Enum WdStoryType
        wdMainTextStory = 1
    End Enum

    Public Enum WdInlineShapeType
        wdInlineShapePicture = 3
    End Enum

    Public Enum WdWrapSideType
        wdWrapBoth = 0
        wdWrapLeft = 1
        wdWrapRight = 2
        wdWrapLargest = 3
    End Enum

    Public Enum WdTableFieldSeparator
        wdSeparateByParagraphs = 0
        wdSeparateByTabs = 1
    End Enum

    Public Enum WdWindowState
        wdWindowStateMinimize = 2
    End Enum

    Public Enum WdWrapType
        wdWrapNone = 3
    End Enum

    Public Enum WdParagraphAlignment
        wdAlignParagraphCenter = 1
    End Enum

    Public Enum WdSaveOptions
        wdDoNotSaveChanges = 0
    End Enum
End Namespace

Namespace Microsoft.Office.Core
    Public Enum MsoShapeType
        msoPicture = 13
    End Enum

    Public Enum MsoTriState
        msoTrue = -1
    End Enum
End Namespace
