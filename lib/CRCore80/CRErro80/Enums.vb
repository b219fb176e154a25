Namespace CRErro80

    ''' <summary>Severity passed as the style of CR_ExibeErros / CR_Msg (a MsgBox style).</summary>
    Public Enum CRENUMSEVERIDADE
        ERRO_FATAL = 16
    End Enum

    ''' <summary>Display mode (last argument of CR_ExibeErros): standard display of a system error.</summary>
    Public Enum CRENUMTIPOEXIBE
        EXIBEERRO_PADRAO = 0
    End Enum

    ''' <summary>Answers of the error dialogs as the callers test them (4 = retry the statement, 5 = resume next).</summary>
    Public Enum crEnumErro
        Cr_ReExecuta = 4
        Cr_Ignora = 5
    End Enum

    Public Enum crEnumVBMsgBox
        msgCritico = 16
    End Enum

End Namespace
