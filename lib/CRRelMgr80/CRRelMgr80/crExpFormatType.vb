Namespace CRRelMgr80

    ''' <summary>Export formats of Exporta.</summary>
    Public Enum crExpFormatType
        crExpFormatTypeComSeparadorDeVirgulas = 5
    End Enum

End Namespace
