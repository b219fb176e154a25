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
