''' <summary>
''' Declares module-wide state for the time-keeping routines and nothing else. With no procedures
''' here, every variable is set and read by code elsewhere and keeps its last value for the whole
''' run until reassigned, so a value left by earlier work is still there for the next reader.
''' Strings start empty, numbers and Booleans at zero and False, and structures at their field
''' defaults. Arrays are either created at load or left as Nothing, and declarations without a type
''' are Object.
''' </summary>
Module L_PtoGeral
    '//==========================================================================================================
    '//   Sistema.......: HISTÓRICO CORPORATIVO
    '//   Programa......: L_PtoGeral.vb
    '//   Objetivo......: Funcoes Gerais para Sistema de Ponto Corporativo
    '//---------------------------------------------------------------------------------------------------------
    '//   Versao........: VB6
    '//   Criacao.......: Setembro/1999
    '//========================================================================================================

    Public F_rubDenom As String = ""

    '//============================================================================
    '//   Declaracao de Variaveis Gerais
    '//============================================================================

    '//==========================================================
    '//   Publicas
    '//==========================================================
    '//----------------------------------------------------------

    '//POE_01 - Definicao do tipo Private dos controles da tela

    Public F_Opcoes As TD_Opcoes

    ''' <summary>
    ''' Same value as the second argument given to CreateArray6 for RF_vCmpChAcesso.
    ''' </summary>
    Public Const MAXCMPTAB As Short = 6

    Public F_fModo As Short

    Public F_fFolhaSelec As Boolean
    Public F_iRetPendencia As Short
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until some code ReDims it; indexing it before that
    ''' raises NullReferenceException. The same holds for vRubHora.
    ''' </summary>
    Public F_iVetor() As Short

    Public F_rubCodRubrica As Short
    Public F_rubModoAbre As Short
    Public F_rubAltNome As Boolean

    Public F_finCodPessoa As Integer
    Public F_finCodAgrupMatr As Integer
    Public F_movCodPessoa As Integer
    Public F_movMatricula As Integer
    Public F_mvlCodPessoa As Integer
    Public F_mvlMatricula As Integer
    Public F_pclTipoFolha As Short
    Public F_pclCaracFolha As Short

    ''' <summary>
    ''' With no As clause, this and the other untyped fields below (F_dPLDataIni, F_DataCotacao,
    ''' AT_dDtIniVig, RF_dDtIniVig and others) are Object. They start as Nothing, accept any value,
    ''' and operations on them are late-bound.
    ''' </summary>
    Public F_sitDtIni
    Public F_sitDtFim

    Public F_RBase As Short
    Public F_FMult As Single
    Public F_FDiv As Single
    Public F_RV As Short
    Public F_Oper As Short
    Public F_iNroFilial As Short

    Public F_dPLDataIni
    Public F_dPLDataFim

    Public F_dIniPesq
    Public F_dFimPesq

    Public F_DataCotacao
    Public F_ValorCotacao As Double
    Public F_MultCotacao As Double
    Public F_DivCotacao As Double

    Public F_lQtdeLanc As Integer
    Public F_TotalLote As Double
    Public F_iTipoResumo As Short

    Public F_fSelFolhaAberta As Boolean

    Public F_dPLVigencia

    Public F_fExclTab As Short

    '//MEGA-SYSTEM - Tabela pos.fun
    Public AT_dDtIniVig
    Public AT_dDtFimVig

    Public RF_iCodRubrica As Short
    Public RF_iOrdem As Short
    Public RF_iNroFilial As Short
    Public RF_lCodPessoa As Integer
    Public RF_dDtIniVig
    Public RF_dDtFimVig
    Public RF_fModoAbre As Short

    Public F_lCompetencia As Integer
    Public F_dDtIniVig
    Public F_dDtFimVig
    Public F_dDtPagto
    Public F_iFolhaComplem As Short
    Public F_iValidade As Short

    Public F_fCalcula As Short
    Public F_iChAccCodTab As Short

    Public F_IC As TD_InfoCargo

    Public F_prfModoAbre As Short
    Public F_prfCodPessoa As Integer
    Public F_prfNroFilial As Short
    Public F_prfMatricula As Integer
    Public F_prfDtIniAqs
    Public F_prfNroPeriodo As Short
    Public F_prfDataCompet As Integer

    Public F_rscModoAbre As Short
    Public F_rscCodPessoa As Integer
    Public F_rscMatricula As Integer
    Public F_rscNroFilial As Short

    '//  Substituicao de parametros nos programas
    Public P_ModoOperacao As Short
    Public P_CodRetorno As Short
    Public F_iTrataFracaoMinuto As Short
    Public SF As TD_Selfolha

    Public F_TpRub As String = ""
    Public F_sCodigo As String = ""
    Public F_sDenom As String = ""

    Public F_sCodSubGrp As String = ""
    Public F_sCodAgrup As String = ""
    Public F_sDenomSubGrp As String = ""

    Public F_sCodLotacao As String = ""
    Public F_sCodCCusto As String = ""

    Public F_ratCodIndic As String = ""
    Public F_ratNomeIndic As String = ""

    Public F_sCodLote As String = ""
    Public F_sDenomLote As String = ""

    ''' <summary>
    ''' A VB array declared with (3) has upper bound 3, so it holds four Booleans at indexes 0 to 3,
    ''' all False at start.
    ''' </summary>
    Public F_FlagDlgCalc(3) As Boolean   'FrmCalcula - Calculo facultativo

    ''' <summary>
    ''' These structure fields are value types: assigning one to a local copies it, so changes made
    ''' on the copy reach the shared field only when it is assigned back.
    ''' </summary>
    Public F_DP As TD_DepTrib
    Public F_DJ As TD_Jornada

    Public F_folUsrPriv As String = ""
    Public F_grpUsrPriv As String = ""
    Public F_movUsrPriv As String = ""
    Public F_movCodRec As String = ""
    Public F_pfrUsrPriv As String = ""
    Public F_rscUsrPriv As String = ""
    Public F_ffnUsrPriv As String = "" '//HEADCOUNT

    Public F_sPLCodTab As String = ""
    Public F_sNomeTabela As String = ""
    Public F_sPLOrdem As String = ""

    Public F_sMatriz As String = ""
    Public F_sCodTab As String = ""
    Public F_sEmpTabela As String = ""
    ''' <summary>
    ''' Unlike F_iVetor, this array is built when the module is initialised, through CreateArray6
    ''' with arguments 0 and 6, so the array itself is never Nothing when code first reaches it.
    ''' </summary>
    Public RF_vCmpChAcesso() As VisualBasic6_Support.VB6FixedString_1 = VBLibrary.VB6ArrayMethods.CreateArray6(Of VisualBasic6_Support.VB6FixedString_1)(0, 6)
    Public RF_sMatriz As String = ""
    Public RF_sDenomRub As String = ""
    Public RF_sCodEmp As String = ""
    Public RF_sCodLotacao As String = ""
    Public RF_sCodSindic As String = ""
    Public RF_sCodCargo As String = ""
    Public RF_sTpPessoa As String = ""
    Public RF_sCodAgrupMatr As String = ""
    Public F_sitCodSit As String = ""

    Public F_sTpFolha As String = ""
    Public F_sTpFolApr As String = ""
    Public FF_sTpFolApr As String = ""
    Public F_sMatrizAcessoReg As String = ""
    Public F_sMatrizCalculo As String = ""
    Public F_prfCodAgrup As String = ""
    Public F_prfTpPessoa As String = ""
    Public F_rscCodAgrup As String = ""
    Public F_rscTpPessoa As String = ""
    Public vRubHora() As Short
    Public F_sTitResumo As String = ""
    Public F_movCodAgrupMatr As String = ""
    Public F_mvlCodAgrupMatr As String = ""

End Module
