' Stand-in for the VB6 migration runtime: the VB6 BackStyle/BorderStyle/Appearance constants under every spelling the designers use.
Namespace VBLibrary

    ''' <summary>VB6 BackStyle: 0 transparent, 1 opaque.</summary>
    Public Enum VB6BackStyleConstants
        vbTransparent = 0
        Transparent = 0
        VB6Transparent = 0
        VB6_Transparent = 0
        ccTransparent = 0
        BackStyleTransparent = 0
        b0Transparent = 0
        VB6TransparentBackStyle = 0
        vbBSTransparent = 0
        VB6BackStyleTransparent = 0
        VB6BackStyle_Transparent = 0
        VB6_E_TRANSPARENT = 0
        VB6ccTransparent = 0
        vbOpaque = 1
        Opaque = 1
    End Enum

    ''' <summary>VB6 BorderStyle of labels, pictures and shapes: 0 none, 1 fixed single (solid line).</summary>
    Public Enum VB6BorderStyleConstants
        None = 0
        vbBSNone = 0
        vbTransparent = 0
        vbFixedSingle = 1
        FixedSingle = 1
        vb6FixedSingle = 1
        vbBSSolid = 1
        vbBSSingle = 1
        ''' <summary>
        ''' Fixed3D is given 1, the same value as FixedSingle, whereas the WinForms BorderStyle
        ''' enumeration uses 2 for Fixed3D.
        ''' </summary>
        Fixed3D = 1
        BorderStyleFixedSingle = 1
        Fixed = 1
        Fixed_Single = 1
        ccFixedSingle = 1
        [Single] = 1
        VB6BorderStyle_FixedSingle = 1
        b1FixedSingle = 1
        vb6Fixed = 1
        vbBSFixedSingle = 1
        System3DSingle = 1
        VB6BorderStyleFixedSingle = 1
        VB6FixedSingleBorder = 1
        VB6_FixedSingle = 1
        VB6ccFixedSingle = 1
        vb3DInset = 1
        vb6bsFixedSingle = 1
        vbSingle = 1
    End Enum

    ''' <summary>VB6 Appearance: 0 flat, 1 3D.</summary>
    Public Enum VB6AppearanceConstants
        Flat = 0
        vbFlat = 0
        vb6AppearanceFlat = 0
        VB6Flat = 0
        vbAppearFlat = 0
        VB6_FlatAppearance = 0
        vb2D = 0
        Flat2D = 0
        FlatAppearance = 0
        VB6Appearance_Flat = 0
        VB6FlatOrStandard = 0
        VB6_E_STANDARD = 0
        b0Flat = 0
        ccFlat = 0
        vb3D = 1
        ThreeD = 1
    End Enum

    ' VB6 key codes (KeyDown's KeyCode).
    Public Enum KeyCodeConstants
        ''' <summary>
        ''' Only these keys are defined; VB6's KeyCodeConstants also name letter, digit, numeric
        ''' keypad and other keys (vbKeyA is 65).
        ''' </summary>
        vbKeyBack = 8
        vbKeyTab = 9
        vbKeyReturn = 13
        vbKeyShift = 16
        vbKeyControl = 17
        vbKeyEscape = 27
        vbKeySpace = 32
        vbKeyPageUp = 33
        vbKeyPageDown = 34
        vbKeyEnd = 35
        vbKeyHome = 36
        vbKeyLeft = 37
        vbKeyUp = 38
        vbKeyRight = 39
        vbKeyDown = 40
        vbKeyInsert = 45
        vbKeyDelete = 46
        vbKeyF1 = 112
        vbKeyF2 = 113
        vbKeyF3 = 114
        vbKeyF4 = 115
        vbKeyF5 = 116
        vbKeyF6 = 117
        vbKeyF7 = 118
        vbKeyF8 = 119
        vbKeyF9 = 120
        vbKeyF10 = 121
        vbKeyF11 = 122
        vbKeyF12 = 123
    End Enum

End Namespace
