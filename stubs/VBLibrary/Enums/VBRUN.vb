' Stand-in for the VB6 migration runtime: the VB6 runtime enumerations (VBRUN library) with their VB6 values.
Namespace VBLibrary.VBRUN

    Public Enum MousePointerConstants
        vbDefault = 0
        [Default] = 0
        vbArrow = 1
        Arrow = 1
        vbCrosshair = 2
        vbIbeam = 3
        vbIconPointer = 4
        vbSizePointer = 5
        vbSizeNESW = 6
        vbSizeNS = 7
        vbSizeNWSE = 8
        vbSizeWE = 9
        vbUpArrow = 10
        vbHourglass = 11
        Hourglass = 11
        vbNoDrop = 12
        vbArrowHourglass = 13
        vbArrowQuestion = 14
        vbSizeAll = 15
        vbCustom = 99
    End Enum

    Public Enum AlignConstants
        vbAlignNone = 0
        vbAlignTop = 1
        VB6AlignTop = 1
        vbAlignBottom = 2
        vbAlignLeft = 3
        vbAlignRight = 4
    End Enum

    Public Enum FormBorderStyleConstants
        vbBSNone = 0
        None = 0
        vbFixedSingle = 1
        FixedSingle = 1
        [Single] = 1
        vbBSFixedSingle = 1
        vbSizable = 2
        Sizable = 2
        vbFixedDouble = 3
        FixedDouble = 3
        vbFixedDialog = 3
        FixedDialog = 3
        vbFixedToolWindow = 4
        vbSizableToolWindow = 5
    End Enum

    Public Enum CheckBoxConstants
        vbUnchecked = 0
        Unchecked = 0
        vbChecked = 1
        Checked = 1
        vbGrayed = 2
    End Enum

    Public Enum ComboBoxConstants
        vbComboDropdown = 0
        vbComboSimple = 1
        vbComboDropdownList = 2
        VB6ComboDropdownList = 2
    End Enum

    Public Enum ScaleModeConstants
        vbUser = 0
        vbTwips = 1
        vbPoints = 2
        vbPixels = 3
        Pixel = 3
        VB6Pixels = 3
        vbCharacters = 4
        vbInches = 5
        vbMillimeters = 6
        vbCentimeters = 7
    End Enum

    Public Enum StartUpPositionConstants
        vbStartUpManual = 0
        vbStartUpOwner = 1
        vbStartUpScreen = 2
        vbStartUpWindowsDefault = 3
    End Enum

    Public Enum ScrollBarConstants
        vbSBNone = 0
        vbHorizontal = 1
        vbVertical = 2
        vbBoth = 3
    End Enum

    Public Enum MultiSelectConstants
        vbMultiSelectNone = 0
        vbMultiSelectSimple = 1
        vbMultiSelectExtended = 2
    End Enum

    Public Enum AlignmentConstants
        vbLeftJustify = 0
        vbRightJustify = 1
        vbCenter = 2
    End Enum

    ''' <summary>Options of the Line method (B = box, F = filled box).</summary>
    Public Enum GraphicsOptions
        None = 0
        Box = 1
        BoxFilled = 2
    End Enum

    Public Enum ButtonConstants
        vbButtonStandard = 0
        vbButtonGraphical = 1
    End Enum

    Public Enum FormShowConstants
        vbModeless = 0
        vbModal = 1
    End Enum

    Public Enum FillStyleConstants
        vbFSSolid = 0
        vbFSTransparent = 1
        vbHorizontalLine = 2
        vbVerticalLine = 3
        vbUpwardDiagonal = 4
        vbDownwardDiagonal = 5
        vbCross = 6
        vbDiagonalCross = 7
    End Enum

    Public Enum OLEDropConstants
        vbOLEDropNone = 0
        vbOLEDropManual = 1
        vbOLEDropAutomatic = 2
    End Enum

    Public Enum QueryUnloadConstants
        vbFormControlMenu = 0
        vbFormCode = 1
        vbAppWindows = 2
        vbAppTaskManager = 3
        vbFormMDIForm = 4
        vbFormOwner = 5
    End Enum

    Public Enum ShiftConstants
        vbShiftMask = 1
        vbCtrlMask = 2
        vbAltMask = 4
    End Enum

End Namespace
