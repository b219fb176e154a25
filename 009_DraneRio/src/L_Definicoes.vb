Option Strict Off
Option Explicit On

''' <summary>
''' The codes the program's data classes and screens name, each with the value its callers use:
''' Retorno codes of the data classes (0 done, 1 nothing found, 2 failure), the save modes of
''' Salva (1 insert, 0 update), the catalogue numbers and display modes they hand to
''' oErr.CR_ExibeErros (1002 no connection, 1019 SQL not translated, 1020 no database kind, 1024
''' BuscaChave not run, 15 key exists, 45 key missing; mode 0 standard, 1 catalogue text only) and
''' its answers (3 abort, 4 retry, 5 ignore), and eSocial field codes.
''' </summary>
Friend Module L_Definicoes

    ' Data-class returns and error codes (o77EsoS1207BnPrv)
    Public Const ER_Sucesso As Short = 0
    Public Const ER_SemRegs As Short = 1
    Public Const ER_Erros As Short = 2
    Public Const ER_Critico As Short = 0
    Public Const ER_Informativo As Short = 1
    Public Const ER_ConexaoNExiste As Integer = 1002
    Public Const ER_TraduzSQL As Integer = 1019
    Public Const ER_BaseNExiste As Integer = 1020
    Public Const ER_BuscaChave As Integer = 1024
    Public Const ER_CRegAIncluido As Integer = 15
    Public Const ER_SRegAIncluido As Integer = 45

    Public Enum RTErro
        CR_OK = 0
        CR_VAZIO = 1
        CR_NAOOK = 2
        CR_TRAPAVISO = 0
        CR_TRAPERRO = 1
    End Enum

    Public Enum ExibErro
        CR_REENTRA = 4
    End Enum

    Public Enum eEnum
        CR_ADO_CONEXAO_INATIVA = 1002
        CR_ADO_FALHA_EXECUCAO = 1019
        CR_TIPO_BANCO_NAO_SETADO = 1020
        CR_BUSCA_CHAVE_NAO_EXECUTADO = 1024
        CR_ADO_CHAVE_JA_EXISTE = 15
        CR_ADO_CHAVE_NAO_EXISTE = 45
    End Enum

    ' Operations checked by CR_f76ChecaUsrPriv, as each screen names them (one character of the
    ' privilege string each: 1 read/execute, 2 save/include/alter/generate/export, 3 delete, 4 print
    ' or special).
    Public Const crSEG_Executar As Short = 1
    Public Const crPrivConsultar As Short = 1
    Public Const crPrivPodeConsultar As Short = 1
    Public Const crPrivRead As Short = 1
    Public Const crPRIV_NOPRIV As Short = 1
    Public Const crCL_NIVEL_ACESSO_CONSULTA As Short = 1
    Public Const etaIncluir As Short = 2
    Public Const crPRIV_INCLUI As Short = 2
    Public Const crPRIV_ALTERA As Short = 2
    Public Const crPrivAltera As Short = 2
    Public Const crPrivEdita As Short = 2
    Public Const crPrivExportar As Short = 2
    Public Const crPrivInd As Short = 2
    Public Const crAcessoTI As Short = 2
    Public Const crPrvGeracao As Short = 2
    Public Const crPrvMantem As Short = 2
    Public Const crPriGravar As Short = 2
    Public Const crGravar As Short = 2
    Public Const crExportar As Short = 2
    Public Const crPromocao As Short = 2
    Public Const crPrivGerarEmLote As Short = 2
    Public Const crePrivInclui As Short = 2
    Public Const crinclusao As Short = 2
    Public Const crUsrAltera As Short = 2
    Public Const privInclui As Short = 2
    Public Const pGravacao As Short = 2
    Public Const gAtualiza As Short = 2
    Public Const Com_Edicao As Short = 2
    Public Const cpEscrita As Short = 2
    Public Const crPRIV_EXCLUI As Short = 3
    Public Const crPrivExclui As Short = 3
    Public Const crPrivExclusao As Short = 3
    Public Const crSegExclusao As Short = 3
    Public Const crExclusao As Short = 3
    Public Const crUsrExclui As Short = 3
    Public Const privExclui As Short = 3
    Public Const pExclusao As Short = 3
    Public Const gExclusao As Short = 3
    Public Const Com_Exclui As Short = 3
    Public Const crPRIV_IMPRIME As Short = 4
    Public Const crUsrImprime As Short = 4
    Public Const crSegRelatorio As Short = 4
    Public Const crPrivGerencia As Short = 4

    ' Toolbar buttons clicked by code (CRTBAR.CR_ClicaBotao / CR_BotaoAtivo): 3 include, 4 edit,
    ' 6 save, 7 cancel (back to the list).
    Public Const crbIncluir As Short = 3
    Public Const CrTBInclusao As Short = 3
    Public Const crTBEdita As Short = 4
    Public Const crTBAR_EDITA As Short = 4
    Public Const crTBAR_GRAVA As Short = 6
    Public Const crTB_MATR_SALVAR As Short = 6
    Public Const crTBAR_REFRESH As Short = 7
    ' The global parameters' list after a save or on an empty row, as the branch parameters'
    ' list clicks 7 there (3 would open the include dialog again, without end).
    Public Const crTBNovo As Short = 7
    Public Const crBotConsulta As Short = 7

    ' Registration selector (CRMATR) settings: Cadastro 0 all / 1 employees, Pessoa 0 all / 1
    ' natural persons, Situacao 0 any / 1 active.
    Public Const crEnum_TP_CADASTRO_FICHA_NORMAL As Short = 0
    Public Const crTpCadAtivo As Short = 1
    Public Const crCADASTRO_FC As Short = 1
    Public Const crTipCadFun As Short = 1
    Public Const crTCADEmpregado As Short = 1
    Public Const crPESSOA_FORDAEMPREGADO As Short = 0
    Public Const crPessoaFisica As Short = 1
    Public Const crTipPesFis As Short = 1
    Public Const crEnopTipoPessoaFisica As Short = 1
    Public Const crTPESCFIS As Short = 1
    Public Const crUltimaSit As Short = 0
    Public Const crUltSitNone As Short = 0
    Public Const crEnum_ULTSIT_TODOS As Short = 0
    Public Const crTUSINTodos As Short = 0
    Public Const crAPENASATIVOS As Short = 1

    ' Pick list kind (1 the records of Campo1/Campo2 in Sql, as the GPS map's lists use it) and
    ' summary file name (0 without date and time).
    Public Const crePickList As Short = 1
    Public Const crRESTexto As Short = 0
    Public Const crRESApenasNome As Short = 0
    Public Const sreqINT As Short = 0

    ' Results: competence validation (0 valid, 1 invalid), library and company returns (0 OK),
    ' CR_f77GetFolhaProcesso (1 the payroll goes to eSocial, 2 it does not).
    Public Const crCompOK As Short = 0
    Public Const crOK As Short = 0
    Public Const crValCompetenciaOK As Short = 0
    Public Const eCRVALIDAOK As Short = 0
    Public Const croOK As Short = 0
    Public Const crInvalida As Short = 1
    Public Const crValFolhasEsocial As Short = 1
    Public Const crValCadFolhasNaoEsocial As Short = 2
    Public Const crNulo As Short = 0
    Public Const crTextoNulo As String = ""

    ' Error display: MsgBox style (16 critical), catalogue message 12 ("Confirma a exclusão do
    ' registro?") with its Yes/No buttons (292), display modes, answers of CR_TrataErros.
    Public Const crELocal As Integer = MsgBoxStyle.Critical
    Public Const MsgCritico As Integer = MsgBoxStyle.Critical
    Public Const crErroCritico As Integer = MsgBoxStyle.Critical
    Public Const asCritica As Integer = MsgBoxStyle.Critical
    Public Const eERR__ERRO_FATAL As Integer = MsgBoxStyle.Critical
    Public Const ConstantesCriticalMessage As Integer = MsgBoxStyle.Critical
    Public Const msgAtencao As Integer = 12
    Public Const cr_msgERRO As Integer = 12
    Public Const msgDeleta As Integer = 292
    Public Const eMODO__Rotina As Short = 0
    Public Const eMODO__Erro As Short = 1
    Public Const ConstantesSimples As Short = 0
    Public Const ConstantesMetodoPrivado As String = "Método"
    Public Const ConstantesRetornoErro As Short = 2
    Public Const eGERAIS__Conexao_nao_foi_definida As Integer = 1002
    Public Const eCONEXAO__Erro_de_Transacao_em_Banco_de_Dados As Integer = 1019
    Public Const eCONEXAO__Nao_foi_definida_o_tipo_de_Banco__SQLServer__Oracle___ As Integer = 1020
    Public Const crResume As Short = 4
    Public Const crResumeNext As Short = 5
    Public Const cCR_OK As Short = 0
    Public Const cCR_FIMARQ As Short = 1
    Public Const cCR_ERRO As Short = 2

    ' Database kinds (HSIS.BDClasse); -1 not yet given.
    Public Const bdDefinir As Short = -1
    Public Const cCR_ORACLE As Short = 1
    Public Const eORACLE As Short = 1
    Public Const cCR_SQLSERVER As Short = 2
    Public Const SQL_SERVER As Short = 2
    Public Const bdSQLServer As Short = 2

    ' This program (HSIS.NroModulo) and the help topic of the GFIP code history (the menu's).
    Public Const crMODULO_ESOCIAL As Short = 19
    Public Const crHELP_ESO_HIST_GFIP_ESOCIAL As Integer = 60401000
    Public Const crHELP_CAD_HIST_GFIP_ESOCIAL As Integer = 60401000

    ' Event of the contract change of a worker without a bond; list kinds of the S-2205 filter.
    Public Const cteAltContrSemVinc As String = "S-2306"
    Public Const pFilial As Short = 0
    Public Const pLotac As Short = 1
    Public Const pTipoPess As Short = 2

    Public Const VK_TAB As Integer = 9
    Public Const SW_SHOWNORMAL As Integer = 1

    ''' <summary>Last answer of oErr.CR_ExibeErros in the classes that keep it.</summary>
    Public giEXK2_ErrorNum As Short

    Public Enum RetFunc
        OK = 0
        SemInf = 1
        Erro = 2
    End Enum

    ''' <summary>MsgBox style of the warnings.</summary>
    Public Enum ERROR_Renamed
        CR_EXCLAMACAO = MsgBoxStyle.Exclamation
    End Enum

    ' More names of the same codes: competence valid (0), selector settings (0 any), privilege
    ' operations (2 save, 3 delete), toolbar buttons (3 include / next, 7 back to the list).
    Public Const CR_VAL_COMPETENCIA_OK As Short = 0
    Public Const CR_TUDO_OK As Short = 0
    Public Const CR_TCADNulo As Short = 0
    Public Const CR_Nula As Short = 0
    Public Const CR_SitNula As Short = 0
    Public Const CR_Mnt As Short = 2
    Public Const CR_AltPriv As Short = 2
    Public Const CR_crUsrPriv_ALT As Short = 2
    Public Const CR_ExcPriv As Short = 3
    Public Const CR_Mais As Short = 3
    Public Const CR_btProximo As Short = 3
    Public Const CR_Bt_Atualiza As Short = 7

    ''' <summary>indRetificacao of a rectifying event.</summary>
    Public Const ESO_INDRETIF_RETIFICACAO As Short = 2

    ''' <summary>Twips in a screen pixel (the forms place themselves in twips).</summary>
    Public Const twips_per_pixelx As Integer = 15
    Public Const twips_per_pixely As Integer = 15

    ''' <summary>Tax of a judicial process (eSocial tpTrib): 1 IRRF.</summary>
    Public Enum ESO_INDPROCJUDTRIB
        INDPROCJUDTRIB_IRRF = 1
    End Enum

    ''' <summary>Numbers of the report formulas: 0 company name, 1 title, 2 subtitle.</summary>
    Public Enum RFormula
        frNone = 0
        frTitle = 1
        frSubTitle = 2
    End Enum

    ''' <summary>CR_SetProgresso answers True (-1) when the user interrupted.</summary>
    Public Enum CDONET
        CD_ERRO = -1
    End Enum

    Public Enum eRet
        OK = 0
        NaoExiste = 1
        Erro = 2
    End Enum

    Public Enum eTratErro
        RETRY = 4
    End Enum

    Public Enum eModoPersist
        DML_UPDATE = 0
        DML_INSERT = 1
    End Enum

    Public Enum RetCodigo
        OK = 0
        SemDados = 1
        Falha = 2
    End Enum

    Public Enum RegMode
        Alteracao = 0
        Inclusao = 1
    End Enum

    Public Enum TipoMensagem
        Erro = MsgBoxStyle.Critical
    End Enum

    Public Enum TipoMsgOpcao
        MsgPadrao = 0
        MsgOK = 1
    End Enum

    Public Enum eTipoMsg
        msgErro = MsgBoxStyle.Critical
    End Enum

    Public Enum eTipoBasico
        tpAlerta = 0
        tpSimples = 1
    End Enum

    Public Enum eErroBasico
        CONEXAO_INEXISTENTE = 1002
        SQL_ERRO_FINANCEIRO = 1019
        SQL_CLASSE_BD_INEXISTENTE = 1020
        CLASSE_SEM_BUSCACHAVE = 1024
    End Enum

    ''' <summary>Answers of oErr.CR_TrataErros.</summary>
    Public Enum R15TrtError
        R15Abort = 3
        R15Retry = 4
        R15Ignore = 5
    End Enum

    Public Enum EnumTipoSalvamento
        CR_Modificando = 0
        CR_Incluindo = 1
    End Enum

    Public Enum eSQL
        UpdateSimples = 0
        Insert = 1
    End Enum

    Public Enum enModoInterno
        enAlterar = 0
        enInserir = 1
    End Enum

    ''' <summary>SalvaDireto 9 sends the statements queued so far.</summary>
    Public Enum crEnumLimpaSet
        Limpa_Resumo = 9
    End Enum

    ''' <summary>Privileges checked by the GPS parameter screens (CR_f76ChecaUsrPriv).</summary>
    Public Enum E_Privilegio
        cadInclusao = 2
        cadExclusao = 3
    End Enum

    ''' <summary>P_ModoOperacao of the parameter screens: 1 includes, 0 edits.</summary>
    Public Enum eModoOperacao
        emoOperando = 0
        emoIncluindo = 1
    End Enum

    ''' <summary>P_CodRetorno of the parameter screens: 0 cancelled, 1 saved.</summary>
    Public Enum eCodRetorno
        ecrNenhuma = 0
        ecrOK = 1
    End Enum

    ''' <summary>Module numbers of SIS_OPCAO_MODULO.</summary>
    Public Enum TipoModulo
        Pessoal = 6
    End Enum

    ''' <summary>Database kinds of HSIS.BDClasse (1 Oracle, 2 SQL Server, 3 the kinds that take LIMIT).</summary>
    Public Enum enumDB
        ORACLE = 1
        SQLSERVER = 2
        iSeries = 3
        SYBASE = 5
        Firebird = 6
    End Enum

    ''' <summary>Payroll kind as CR_fGetTipoFolha gives it (the stored type plus 1): 3 = dismissal.</summary>
    Public Enum EnumTpFol
        TrcCompl = 3
    End Enum

    ''' <summary>Social-security regime of a payroll (tflRegPrev).</summary>
    Public Enum EnumRegPrevFolha
        Normal = 1
        Especial = 2
    End Enum

    ' eSocial field codes
    Public Enum eESTpInsc
        tiCNPJ = 1
        tiCPF = 2
        tiCAEPF = 3
        tiCNO = 4
    End Enum

    Public Enum teTipoInscricao
        tiCNPJ = 1
    End Enum

    ''' <summary>Legal natures whose whole CNPJ is the employer's registration.</summary>
    Public Enum teNatureza
        nt1015 = 1015
        nt1040 = 1040
        nt1074 = 1074
        nt1163 = 1163
    End Enum

    ''' <summary>indRetif: 1 original, 2 rectification.</summary>
    Public Enum crEnumESIndRetif
        crRetificaNormal = 1
        crRetificaSubstituicao = 2
    End Enum

    ''' <summary>procEmi: 1 = the employer's own application.</summary>
    Public Enum crEnumESAplicGerProc
        ESAplic_versSistema = 1
    End Enum

    ''' <summary>S-2250 rows: 1 notices, 2 their cancellations.</summary>
    Public Enum crESocialTpAviso
        esAvisoPrevio = 1
        esAvisoPrevioCancelamento = 2
    End Enum

End Module

''' <summary>Display mode of oErr.CR_ExibeErros that shows the catalogue text of the code.</summary>
Friend Module CR77LibErro
    Public Enum TCR_TratErro
        crErrLig = 1
    End Enum
End Module

''' <summary>Database kind where an empty string is NULL (Oracle), so "&lt;&gt; ''" is left out.</summary>
Friend Module CR77LibCnxMgr
    Public Enum eClasseBD
        eboutros = 1
    End Enum
End Module
