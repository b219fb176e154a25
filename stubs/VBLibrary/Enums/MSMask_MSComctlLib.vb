' Stand-in for the VB6 migration runtime: the masked edit box and common-controls enumerations (VB6 values; other names are spellings the code also uses).
Namespace VBLibrary.MSMask

    Public Enum ClipModeConstants
        mskIncludeLiterals = 0
        mskExcludeLiterals = 1
        ExcludeLiterals = 1
        ClipLiterals = 1
        VB6ClipMode_ExcludeLiterals = 1
        vbExcludeLiterals = 1
    End Enum

End Namespace

Namespace VBLibrary.MSComctlLib

    Public Enum TreeRelationshipConstants
        tvwFirst = 0
        tvwLast = 1
        tvwNext = 2
        tvwPrevious = 3
        tvwChild = 4
    End Enum

    Public Enum LabelEditConstants
        tvwAutomatic = 0
        tvwManual = 1
    End Enum

    Public Enum TreeStyleConstants
        tvwTextOnly = 0
        tvwPictureText = 1
        tvwPlusMinusText = 2
        tvwPlusPictureText = 3
        tvwTreelinesText = 4
        tvwTreelinesPictureText = 5
        tvwTreelinesPlusMinusText = 6
        tvwTreelinesPlusMinusPictureText = 7
    End Enum

    Public Enum TreeLineStyleConstants
        tvwTreeLines = 0
        tvwRootLines = 1
    End Enum

End Namespace
