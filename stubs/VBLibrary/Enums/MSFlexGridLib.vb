' Stand-in for the VB6 migration runtime: the MSFlexGrid enumerations (VB6 values; the other names are spellings the code also uses).
Namespace VBLibrary.MSFlexGridLib

    Public Enum AlignmentSettings
        flexAlignLeftTop = 0
        flexAlignLeftCenter = 1
        flexAlignLeftBottom = 2
        flexAlignCenterTop = 3
        flexAlignCenterCenter = 4
        flexAlignCenterBottom = 5
        flexAlignRightTop = 6
        flexAlignRightCenter = 7
        flexAlignRightBottom = 8
        flexAlignGeneral = 9
        ''' <summary>
        ''' flexAlignLeft, flexAlignCenter and flexAlignRight are not in the MSFlexGrid library;
        ''' .NET treats them as flexAlignLeftCenter, flexAlignCenterCenter and flexAlignRightCenter,
        ''' and ToString on such a value may return either name.
        ''' </summary>
        flexAlignLeft = 1
        flexAlignCenter = 4
        flexAlignRight = 7
    End Enum

    Public Enum AllowUserResizeSettings
        flexResizeNone = 0
        flexResizeColumns = 1
        flexResizeRows = 2
        flexResizeBoth = 3
        Columns = 1
        [True] = 1
    End Enum

    Public Enum AppearanceSettings
        flexFlat = 0
        flex3D = 1
        Flat = 0
    End Enum

    Public Enum BorderStyleSettings
        flexBorderNone = 0
        flexBorderSingle = 1
        None = 0
        FixedSingle = 1
    End Enum

    Public Enum FocusRectSettings
        flexFocusNone = 0
        flexFocusLight = 1
        flexFocusHeavy = 2
        None = 0
    End Enum

    Public Enum GridLineSettings
        flexGridNone = 0
        flexGridFlat = 1
        flexGridInset = 2
        flexGridRaised = 3
        None = 0
    End Enum

    Public Enum HighLightSettings
        flexHighlightNever = 0
        flexHighlightAlways = 1
        flexHighlightWithFocus = 2
        Never = 0
    End Enum

    Public Enum MergeCellsSettings
        flexMergeNever = 0
        flexMergeFree = 1
        flexMergeRestrictRows = 2
        flexMergeRestrictColumns = 3
        flexMergeRestrictAll = 4
        Free = 1
    End Enum

    Public Enum ScrollBarsSettings
        flexScrollBarNone = 0
        flexScrollBarHorizontal = 1
        flexScrollBarVertical = 2
        flexScrollBarBoth = 3
        flexScrollVertical = 2
    End Enum

    Public Enum SelectionModeSettings
        flexSelectionFree = 0
        flexSelectionByRow = 1
        flexSelectionByColumn = 2
        ByRow = 1
    End Enum

End Namespace
