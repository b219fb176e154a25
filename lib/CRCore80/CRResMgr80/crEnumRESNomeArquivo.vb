Namespace CRResMgr80

    ''' <summary>
    ''' Form of the summary file's name. The callers use many names for these values, and each
    ''' of them names its file as CR_NomeArquivo followed by the station in four digits.
    ''' </summary>
    Public Enum crEnumRESNomeArquivo
        crRESTexto = 0
        resNomeArqTXT = 0
        CR_RES_ARQUIVO_TEXTO = 0
        crResNOMEARQSemDataHora = 0
        CRLarquivo = 0
        crRESNomeFixo = 0
        crNomeDefault = 0
        crResOmiteDataNome = 0
        CR_ResArqPorNome = 0
        crResNomeRESXXXXX = 0
        crMesAno = 0
        crRESNome3CodEmp = 0
        crResNomeArquivoArqMicro = 0
        crResNAUser = 0
        CROutNomeFixo = 0
        crRESVersao = 0
        crNomeSemContSemDataHora = 0
        CReNomeArqPadrao = 0
        crTipo12 = 0
        crEnumRESTipoDuplo = 0
        crResNomeArqSemTime = 0
        cresSufNroEstacao = 1
        NOMEARQUIVO_ESTACAO = 1
        crResNomeNro = 1
        crNomEstacao = 1
        CRENSufixoNroEstacao = 1
        CRResArqNroEst = 1
        CRRELNomeEstacao = 1
        crRESNomeComNroEstacao = 1
        porNomeEEstacao = 1
        CR_NOMEARQ_NUMESTACAO = 1
        crOPCCpoNroEstacao = 1
    End Enum

End Namespace
