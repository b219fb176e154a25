' Enumerations shared by the security manager and its callers. The values of crEnumPrivilegios are
' 1-based positions in a privilege string. crEnumTipoRestricao picks which query
' CR_GetStrRestricao runs. crEnumUsrNivel is compared with the user level to tell supervisors
' apart.
Namespace CRSegMgr80

    ''' <summary>
    ''' Operations checked against a privilege string (one character per operation, "1" = allowed):
    ''' 1 read/execute, 2 save (include, change, generate, export), 3 delete, 4 print/special.
    ''' The callers use many names for the same operation.
    ''' </summary>
    Public Enum crEnumPrivilegios
        ''' <summary>
        ''' CR_ValidaPrivilegioUsuario reads the character at this position. With "1101", operations
        ''' 1, 2 and 4 are allowed and 3 is not; a string shorter than the position denies the
        ''' operation.
        ''' </summary>
        Executar = 1
        Leitura = 1
        crPrivExecutar = 1
        crVISUALIZACAO = 1
        crSEGExecUsr = 1
        crPrivEnabled = 1
        crPrivConsultar = 1
        crExecucao = 1
        ACESSO = 1
        crPrvExecucao = 1
        CR_SEG_EXECUTA = 1
        crConsulta = 1
        crPrvLeitura = 1
        ''' <summary>
        ''' Names that share a value are interchangeable, since only the number reaches the
        ''' privilege check.
        ''' </summary>
        crPrivAlterar = 2
        crePrivEdicao = 2
        crPrvATUALIZAR = 2
        crPrivInclui = 2
        crPrivEdita = 2
        crPriv_Inclui = 2
        crATUALIZACAO = 2
        crAlterar = 2
        PRIV_ALTERACAO = 2
        crPrivExportacao = 2
        CREDITAR = 2
        crPrivInclus = 2
        crPrivPodeIncluir = 2
        prvAltera = 2
        CRSEG_GERAR = 2
        crPrivAtualiza = 2
        PRIVILEGIO_ALTERACAO = 2
        crPrivProcessamento = 2
        crSegGeracao = 2
        prvGravacao = 2
        crPrivAcessoArqMagnet = 2
        priv_Altera = 2
        privExportacao = 2
        py_ALTERACAO = 2
        crPrvIncluir = 2
        ePrvInclusao = 2
        crGerar = 2
        Gravar = 2
        prPrivGravar = 2
        PrvAlter = 2
        crPrivExportar = 2
        gePrivGravar = 2
        crPrivEditar = 2
        crPrivAltera = 2
        exAlterar = 2
        crInclui = 2
        Inclui = 2
        bGerar = 2
        crPrivAlteracao = 2
        CRSegMgr80_crNivelAlterar = 2
        crAlteracao = 2
        prvExportacao = 2
        crPrivAlteraChaves = 2
        crPrivInclusao = 2
        crPrivGerar = 2
        Exportacao = 2
        crPrivATUALIZAR = 2
        gCRPRV_Exportar = 2
        prvAlteraItem = 2
        crPriv_Salva = 2
        DadosEditarIncluir = 2
        priInclui = 2
        crGrava = 2
        crEditaPriv = 2
        crEPSalvar = 2
        CR_critAtualizacao = 2
        crPrivEscrita = 2
        crPrivGrava = 2
        crPrivIncluir = 2
        crPrivExclui = 3
        crPrivExcluir = 3
        crPrivExclusao = 3
        crPriv_Exclui = 3
        crePrivExclusao = 3
        crEXCLUSAO = 3
        prvExclusao = 3
        priv_Exclui = 3
        py_EXCLUSAO = 3
        ePrvExclusao = 3
        Excluir = 3
        prPrivExcluir = 3
        PrvExclu = 3
        exExcluir = 3
        crExclui = 3
        crPrvEXCLUIR = 3
        Exclui = 3
        CREXCLUIR = 3
        crPrivExclus = 3
        crPrivPodeExcluir = 3
        prvExcluiItem = 3
        DadosExcluir = 3
        crExcluiPriv = 3
        crEPExcluir = 3
        prvExclui = 3
        crIMPRESSAO = 4
        ePrvImpressao = 4
        crPrivImprimir = 4
        Imprime = 4
        porPrv_Especial = 4
        crOpcEspecifica = 4
        crPrivGerencia = 4
    End Enum

    Public Enum crEnumModoBusca
        MBFirst = 0
        escUsrCodDominio = 1
    End Enum

    ''' <summary>What CR_GetStrRestricao lists: every allowed company, or the companies of the user's profiles.</summary>
    Public Enum crEnumTipoRestricao
        ''' <summary>
        ''' crTRGeral lists every non-reserved company only when the last CR_TipoRestricao found no
        ''' restriction. Otherwise it gives the user's profile companies, the same list as
        ''' crTRestEmpresa.
        ''' </summary>
        crTRGeral = 0
        crTRestEmpresa = 1
    End Enum

    Public Enum crTipoFuncao
        crFUNC_NULA = 0
    End Enum

    ''' <summary>
    ''' RecursoSistema.Retorno: 0 = a resource is current, 2 = no (more) resources; 3 = failure.
    ''' Both callers read 2 after the first search as "the user has no resources".
    ''' </summary>
    Public Enum crEnumRetorno
        crOK = 0
        crFimArquivo = 2
        crErro = 3
    End Enum

    Public Enum crEnumUsrNivel
        ''' <summary>
        ''' Supervisor (0) skips the profile restriction in CR_TipoRestricao and is the only level
        ''' that may save options in CRGerenciadorOpcoes. Any other value, including the -1 default
        ''' there, counts as not a supervisor.
        ''' </summary>
        Supervisor = 0
        Operador = 1
    End Enum

End Namespace
