Namespace CRRegMgr80

    ''' <summary>Registry hives, numbered as the low word of the Windows HKEY constants (HKLM = 2).</summary>
    Public Enum crEnumTipoHKEY
        CR_HKEY_CLASSES_ROOT = 0
        CR_HKEY_CURRENT_USER = 1
        CR_HKEY_LOCAL_MACHINE = 2
        crHKLM = 2
        gREG_HKEY_LOCAL_MACHINE = 2
        CR_HKEY_USERS = 3
    End Enum

End Namespace
