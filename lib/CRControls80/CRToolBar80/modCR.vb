Namespace CRToolBar80

    ''' <summary>
    ''' Button numbers that some forms reach by importing this namespace (or CRToolBar80.modCR).
    ''' </summary>
    Public Module modCR
        Public Const CR_LimpaBarra As crEnumTBBotoes = crEnumTBBotoes.crCANCELA
        Public Const crBTLocaliza As crEnumTBBotoes = crEnumTBBotoes.crCANCELA
    End Module

End Namespace
