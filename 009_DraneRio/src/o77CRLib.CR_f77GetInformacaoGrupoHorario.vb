' Each public function runs one SQL statement on the shared HSIS.BDConexao connection and turns
' the result into a string, number or flag, through an ADODB recordset that is closed before
' returning. Most read only the first row, or only whether a row exists. Text arguments are placed
' in the SQL as literals, with each single quote doubled. CR_f77GetListaNegra uses the private
' f77ListaMotivosSql to turn a comma list of exit reasons into an IN list. CR_f77GetIdEvento is
' the one function that writes: it reads the highest sequence used in the current second, inserts
' a new control row and returns that row's key.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77CRLib

  Public Function CR_f77GetInformacaoGrupoHorario(pCodEmpresa As String, pCodGrupo As String, pTipo As Short) As String

    'Sintaxe     : CR_f77GetInformacaoGrupoHorario(pCodEmpresa,pCodGrupo, pTipo)
    '
    'Parametros  : pCodEmpresa = codigo da empresa
    '              pCodGrupo   = codigo do grupo de horario
    '              pTipo       = tipo da informacao a ser retornada
    '
    'Retorno     : Funcao
    '
    'Objetivo    : Função que retorna uma informação de RGL_GRUPO_HORARIO
    '-----------------------------------------------------------------------------------
    Dim vSql As String
    Dim vRs As ADODB.Recordset
    Dim vErro As Short

    On Error GoTo vLbTrataErro
    ' The empty default stands when no row matches or pTipo is not 3 to 11; values such as 1 or 2
    ' fall into Case Else and also return an empty string.
    CR_f77GetInformacaoGrupoHorario = ""

    vSql = "SELECT *"
    vSql = vSql & " FROM "
    vSql = vSql & "RGL_GRUPO_HORARIO"

    vSql = vSql & " WHERE "
    ' Doubling each single quote keeps the code inside the SQL literal; for example O'X is sent as
    ' 'O''X'.
    vSql = vSql & "CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"

    vSql = vSql & " AND "
    vSql = vSql & "CodGrupo = '" & Replace(pCodGrupo, "'", "''") & "'"

    vRs = HSIS.BDConexao.Execute(vSql)

    ' Only the first matching row is read, and prefixing "" turns the field value into a string
    ' for the String return.
    If vRs.EOF = False Then
      Select Case pTipo
        Case 3
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("Descricao").Value
        Case 4
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("CHMensal").Value
        Case 5
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("CHSemanal").Value
        Case 6
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("CHDiaria").Value
        Case 7
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("DiasValeTransporte").Value
        Case 8
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("DiasValeRefeicao").Value
        Case 9
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("IndGrpHorPrincipal").Value
        Case 10
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("CodGrpHorPrincipal").Value
        Case 11
          CR_f77GetInformacaoGrupoHorario = "" & vRs.Fields("CHTimeSheet").Value
        Case Else

      End Select
    End If

' Reached after normal completion and, through Resume, after an error; vRs is tested for Nothing
' because Execute may have failed before assigning it.
vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbTrataErro:
    ' The error number, text and function name go to oErr.CR_ExibeErros, and the result is reset
    ' to empty before cleanup.
    vErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Func: CR_f77GetInformacaoGrupoHorario", 0)
    CR_f77GetInformacaoGrupoHorario = ""
    Resume vLbFechaArquivo

  End Function

  Public Function CR_f77CargoConfianca(pEmp As String, pCodcargo As String) As Boolean

    'Sintaxe       := CR_f77CargoConfianca(pEmp,pCodcargo)
    'Parametros    := pEmp codigo da empresa 
    '                 pCodcargo codigo do cargo
    'Retorno       := Verdadeiro/Falso
    '========================================================
    Dim vComando As String
    Dim vRs As ADODB.Recordset
    On Error GoTo LbErro

    vComando = "SELECT ElegivelFuncConf FROM CES_CARGO WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
    vComando = vComando & " AND CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"
    ' Because ElegivelFuncConf=1 is filtered in SQL, the function only has to test whether any row
    ' came back: a row gives True, none gives False.
    vComando = vComando & " AND ElegivelFuncConf=1"

    vRs = HSIS.BDConexao.Execute(vComando)

    If vRs.EOF Then
      CR_f77CargoConfianca = False
    Else
      CR_f77CargoConfianca = True
    End If

LbFechar:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function
LbErro:
    ' Any error, including a failed Execute, makes the answer False and still runs the cleanup.
    CR_f77CargoConfianca = False
    Resume LbFechar

  End Function

  Public Function CR_f77GetInfoTabelaSalarial(pP_EmpCargo As String, pCodcargo As String, pCodTabSalario As String, pTipo As Short) As String

    'Sintaxe     : CR_f77GetInfoTabelaSalarial(pP_EmpCargo, pCodCargo, pCodTabSalario, pTipo)
    '
    'Retorno     : Funcao
    '
    'Objetivo    : Função que retorna infos de tabela salarial
    '-----------------------------------------------------------------------------------
    Dim vSql As String
    Dim vRs As ADODB.Recordset
    Dim vComple As String = ""

    On Error GoTo vLbTrataErro

    ' The query joins CES_CLASSE_CARGO to CES_TABSAL_VIGENCIA on company and group, narrowed to
    ' the given company and position and to rows with Ativa = 1.
    vSql = "SELECT CES_TABSAL_VIGENCIA.CodTabela, CES_TABSAL_VIGENCIA.CodGrupo, CES_TABSAL_VIGENCIA.DataVigencia"
    CR_f77GetInfoTabelaSalarial = ""

    vSql = vSql & " FROM "
    vSql = vSql & "CES_CLASSE_CARGO, CES_TABSAL_VIGENCIA"

    vSql = vSql & " WHERE "
    vSql = vSql & "CES_CLASSE_CARGO.CodEmpresa = CES_TABSAL_VIGENCIA.CodEmpresa"

    vSql = vSql & " AND "
    vSql = vSql & "CES_CLASSE_CARGO.CodGrupo = CES_TABSAL_VIGENCIA.CodGrupo"

    vSql = vSql & " AND "
    vSql = vSql & "CES_CLASSE_CARGO.CodEmpresa = '" & Replace(pP_EmpCargo, "'", "''") & "'"

    vSql = vSql & " AND "
    vSql = vSql & "CES_CLASSE_CARGO.CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"

    ' This AND is written before the option check, and the optional branch adds its own trailing
    ' AND, so Ativa = 1 follows exactly one AND whether or not the group filter is added.
    vSql = vSql & " AND "
    ' vComple is read after this call; only when it trims to "1" is the group also restricted to
    ' pCodTabSalario.
    oFAD.CR_fGetOpcaoModulo(3, 3, vComple)
    If Trim(vComple) = "1" Then
      vSql = vSql & "CES_CLASSE_CARGO.CodGrupo = '" & Replace(pCodTabSalario, "'", "''") & "'"

      vSql = vSql & " AND "
    End If

    vSql = vSql & "CES_TABSAL_VIGENCIA.Ativa = 1"


    vRs = HSIS.BDConexao.Execute(vSql)

    ' With several active rows only the first returned one is used; pTipo outside 1 to 3 gives an
    ' empty string.
    If vRs.EOF = False Then
      Select Case pTipo
        Case 1
          CR_f77GetInfoTabelaSalarial = "" & vRs.Fields("CodGrupo").Value
        Case 2
          CR_f77GetInfoTabelaSalarial = "" & vRs.Fields("CodTabela").Value
        Case 3
          CR_f77GetInfoTabelaSalarial = "" & vRs.Fields("DataVigencia").Value
        Case Else

      End Select
    End If

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbTrataErro:
    ' When CR_TrataErros returns 5, execution resumes at the statement after the one that failed;
    ' any other result clears the return value and goes to cleanup.
    Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Func: CR_f77GetInfoTabelaSalarial")
      Case 5
        Resume Next
    End Select
    CR_f77GetInfoTabelaSalarial = ""
    Resume vLbFechaArquivo

  End Function

  Public Function CR_f77GetListaNegra(sMotivos As String, Optional sCPF As String = "", Optional sPIS As String = "") As Boolean

    'Sintaxe     : CR_f77GetListaNegra(sMotivos, sCPF, sPIS)
    '
    'Retorno     : Funcao
    '
    'Objetivo    : Função que verifica se funcionário esta na lista negra de motivos
    '-----------------------------------------------------------------------------------
    Dim vSql As String = ""
    Dim vRs As ADODB.Recordset

    On Error GoTo vLbTrataErro

    ' Without a CPF or PIS there is nothing to match, so False is returned before any query; the
    ' test trims, so blank-only values count as empty.
    If Trim(sCPF) = "" And Trim(sPIS) = "" Then
      CR_f77GetListaNegra = False
      Exit Function
    End If

    CR_f77GetListaNegra = False

    vSql = "SELECT pffCodMotivoSaida FROM PESSOA_FIS_FUNC, PESSOA_FISICA "
    vSql = vSql & " WHERE pfiCodPessoa = pffCodPessoa"

    ' The identity filter depends on what was given: both give (CPF = x or PIS = y), CPF alone
    ' gives (CPF = x), PIS alone gives PIS = y; the parentheses keep the OR inside the other AND
    ' conditions.
    If sCPF <> "" Then
      vSql = vSql & " And (pfiCPFNumeroDigito = '" & Replace(sCPF, "'", "''") & "'"

      If sPIS <> "" Then
        vSql = vSql & " or pfiPISNumeroDigito = '" & Replace(sPIS, "'", "''") & "')"
      Else
        vSql = vSql & ")"
      End If
    Else
      If sPIS <> "" Then
        vSql = vSql & " And pfiPISNumeroDigito = '" & Replace(sPIS, "'", "''") & "'"
      End If
    End If

    ' sMotivos is rebuilt by f77ListaMotivosSql, so items may be bare numbers or text; a person
    ' matches when any linked row has one of these exit reasons.
    vSql = vSql & " And pffCodMotivoSaida in (" & f77ListaMotivosSql(sMotivos) & ")"

    vRs = HSIS.BDConexao.Execute(vSql)

    ' One matching row is enough for True; errors go to cleanup with False.
    If vRs.EOF = False Then
      CR_f77GetListaNegra = True
    End If

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbTrataErro:
    CR_f77GetListaNegra = False
    Resume vLbFechaArquivo
  End Function

  ''' <summary>
  ''' Builds the body of a SQL IN list from a comma-separated string. Items are trimmed and blanks
  ''' dropped; an item already wrapped in single quotes has its inner quotes doubled, an item with
  ''' any non-digit character is quoted, and an all-digit item stays bare. For example 1, 'A',
  ''' B,,x'y gives 1,'A','B','x''y', and -5 becomes '-5' because of the minus sign. If every item is
  ''' blank the result is an empty string.
  ''' </summary>
  Private Function f77ListaMotivosSql(pMotivos As String) As String
    Dim vLista As String = ""
    ' Prefixing "" turns a Nothing argument into an empty string before Split.
    For Each vItem As String In Split("" & pMotivos, ",")
      Dim vValor As String = Trim(vItem)
      If vValor = "" Then Continue For
      ' Len >= 2 keeps a lone quote from being read as an empty quoted value; it goes to the next
      ' branch instead and comes out as four quotes.
      If Len(vValor) >= 2 AndAlso Left(vValor, 1) = "'" AndAlso Right(vValor, 1) = "'" Then
        vValor = "'" & Replace(Mid(vValor, 2, Len(vValor) - 2), "'", "''") & "'"
      ElseIf vValor Like "*[!0-9]*" Then
        vValor = "'" & Replace(vValor, "'", "''") & "'"
      End If
      ' The comma is added only before the second and later items, so the list has no leading or
      ' trailing separator.
      If vLista <> "" Then vLista = vLista & ","
      vLista = vLista & vValor
    Next
    Return vLista
  End Function

  Public Function CR_f77GetMDOPFU(pCodPessoa As Integer) As String

    'Sintaxe     : CR_f77GetMDOPFU(pCodPessoa)
    '
    'Retorno     : Funcao
    '
    'Objetivo    : Função que retorna o código mo de obra do funcionário
    '-----------------------------------------------------------------------------------
    Dim vSql As String = ""
    Dim vRs As ADODB.Recordset

    On Error GoTo vLbTrataErro

    CR_f77GetMDOPFU = ""

    vSql = "SELECT pfuCodMaoObra FROM PESSOA_FUNC "
    ' pCodPessoa is an Integer, so it goes into the SQL without quotes.
    vSql = vSql & " WHERE pfuCodPessoa = " & pCodPessoa

    vRs = HSIS.BDConexao.Execute(vSql)

    If vRs.EOF = False Then
      ' A null column leaves the empty default; otherwise the value is trimmed of surrounding
      ' spaces.
      If IsNull6(vRs.Fields("pfuCodMaoObra").Value) = False Then
        CR_f77GetMDOPFU = Trim(vRs.Fields("pfuCodMaoObra").Value)
      End If
    End If

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbTrataErro:
    CR_f77GetMDOPFU = ""
    Resume vLbFechaArquivo

  End Function

  Public Function CR_f77GetMesDataBase(pCodSind As String) As Short

    'PARAMETROS: pCodSind   := codigo do sindicato 
    'RETORNO:	 CR_f77GetMesDataBase := Mes da data base
    'FUNÇAO	  :	CR_f77GetMesDataBase
    '*********************************************************

    Dim vComando As String
    Dim vRs As ADODB.Recordset

    ' With On Error Resume Next a failing statement is skipped, not handled, so the 0 assigned
    ' below stays whenever no later assignment succeeds.
    On Error Resume Next
    vComando = "SELECT * FROM SINDICATO "
    CR_f77GetMesDataBase = 0
    vComando = vComando & " WHERE sinCodSindicato = '" & Replace(pCodSind, "'", "''") & "'"
    vRs = HSIS.BDConexao.Execute(vComando)

    If vRs.EOF = False Then
      If IsNull6(vRs.Fields("sinDataDissidio").Value) = False Then
        ' Only the month of sinDataDissidio is kept, so a date in March yields 3; no row or a null
        ' date gives 0.
        CR_f77GetMesDataBase = Month(CDate(vRs.Fields("sinDataDissidio").Value))
      Else
        CR_f77GetMesDataBase = 0
      End If
    Else
      CR_f77GetMesDataBase = 0
    End If
    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

  End Function

  Public Function CR_f77GetmteCandidato(pCodPessoa As Integer) As Short
    'Sintaxe       := CR_f77GetmteCandidato(pCodPessoa)
    'Parametros    := pCodPessoa codigo da pessoa
    'Retorno       := mteCandidato (2 se nao encontrado)
    '========================================================
    Dim vComando As String
    Dim vRs As ADODB.Recordset
    On Error GoTo LbErro

    vComando = "SELECT mteCandidato FROM MATRICULA_EXTERNA WHERE mteCodPessoa = " & pCodPessoa

    vRs = HSIS.BDConexao.Execute(vComando)

    ' An error also returns 2; a found value is parsed with Val, so text that does not start with
    ' a number gives 0.
    If vRs.EOF Then
      CR_f77GetmteCandidato = 2
    Else
      CR_f77GetmteCandidato = Val(vRs.Fields("mteCandidato").Value)
    End If

LbFechar:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function
LbErro:
    CR_f77GetmteCandidato = 2
    Resume LbFechar

  End Function

  Public Function CR_f77GetNomeAgIntegracao(pCodigo As String) As String

    '*********************************************************
    'Sintaxe    : CR_f77GetNomeAgIntegracao(pCodigo)
    'Parametros : pCodigo := codigo do agente
    '*********************************************************
    Dim vComando As String
    Dim vRs As ADODB.Recordset

    ' The empty default is set before the handler is enabled, and both the no-row case and any
    ' error return an empty string.
    CR_f77GetNomeAgIntegracao = ""

    On Error GoTo vLbErro
    vComando = "SELECT eaiNomeAgenteIntegr FROM ESO_AGENTE_INTEGRACAO "
    vComando = vComando & " WHERE eaiCodAgenteIntegr='" & Replace(pCodigo, "'", "''") & "'"


    vRs = HSIS.BDConexao.Execute(vComando)

    If vRs.EOF = False Then
      CR_f77GetNomeAgIntegracao = vRs.Fields("eaiNomeAgenteIntegr").Value
    Else
      CR_f77GetNomeAgIntegracao = ""
    End If

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbErro:
    CR_f77GetNomeAgIntegracao = ""
    Resume vLbFechaArquivo

  End Function

  Public Function CR_f77GetNomeAlojamento(pEmp As String, pCodAlojamento As Object) As String

    '*********************************************************
    'Sintaxe    : CR_f77GetNomeAlojamento(pEmp,pCodAlojamento)
    'Parametros : pEmp := codigo da empresa
    '             pCodAlojamento := codigo do alojamento
    '*********************************************************
    Dim vComando As String
    Dim vRs As ADODB.Recordset

    CR_f77GetNomeAlojamento = ""

    On Error GoTo vLbErro

    vComando = "SELECT alcRazaoSocial FROM ALJ_CAD_ALOJAMENTO "
    vComando = vComando & " WHERE alcCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
    ' pCodAlojamento is an Object, so "" & turns it into text before quote doubling; Nothing gives
    ' an empty code.
    vComando = vComando & " AND alcCodAlojamento='" & Replace("" & pCodAlojamento, "'", "''") & "'"

    vRs = HSIS.BDConexao.Execute(vComando)

    If vRs.EOF = False Then
      CR_f77GetNomeAlojamento = vRs.Fields("alcRazaoSocial").Value
    Else
      CR_f77GetNomeAlojamento = ""
    End If

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbErro:
    CR_f77GetNomeAlojamento = ""
    Resume vLbFechaArquivo
  End Function

  Public Function CR_f77GetNomeBranch(pCodEmp As String, pCodBranch As Short) As String

    'FUNCAO: CR_f77GetNomeBranch(pCodEmp, pCodBranch)
    'PARAMETROS: pCodEmp  	  := codigo da empresa
    '            pCodBranch  := codigo do Branch
    'RETORNO:	 CR_f77GetNomeBranch  := Nome do Branch
    '*********************************************************

    Dim vComando As String
    Dim vRs As ADODB.Recordset

    ' Failing statements are skipped, so an error leaves the empty default and the close lines
    ' below are still attempted.
    On Error Resume Next

    ' The branch code is numeric and placed in the SQL unquoted; brhDescricao of the first row
    ' becomes the name.
    vComando = "SELECT * FROM CAD_BRANCH WHERE brhCodBranch = " & pCodBranch
    CR_f77GetNomeBranch = ""

    vRs = HSIS.BDConexao.Execute(vComando)
    If vRs.EOF = False Then
      CR_f77GetNomeBranch = vRs.Fields("brhDescricao").Value
    End If
    vRs.Close()
    vRs = Nothing

    vComando = ""


  End Function

  Public Function CR_f77GetNomeJobId(pCodJobID As Short) As String

    'FUNCAO: CR_f77GetNomeJobId(pCodJobID)
    'PARAMETROS: pCodJobID  	  := codigo do JobID
    'RETORNO:	 CR_f77GetNomeJobId  := Nome do JobID
    '*********************************************************

    Dim vComando As String
    Dim vRs As ADODB.Recordset

    On Error Resume Next

    ' The JobID code is numeric and unquoted; Denominacao of the first row is returned, or an
    ' empty string when none matches.
    vComando = "SELECT * FROM CES_JOBID WHERE CodigoJobId = " & pCodJobID
    CR_f77GetNomeJobId = ""

    vRs = HSIS.BDConexao.Execute(vComando)
    If vRs.EOF = False Then
      CR_f77GetNomeJobId = vRs.Fields("Denominacao").Value
    End If
    vRs.Close()
    vRs = Nothing
    vComando = ""

  End Function

  Public Function CR_f77GetNomeCNES(pCodCNES As String) As String

    'FUNCAO: CR_f77GetNomeCNES(pCodCNES)
    'PARAMETROS: pCodCNES  	  := codigo do CNES
    'RETORNO:	 CR_f77GetNomeCNES  := Nome da unidade
    '*********************************************************

    Dim vComando As String
    Dim vRs As ADODB.Recordset

    On Error Resume Next

    ' The CNES code is text and quoted; NomeUnidade of the first row is returned, or an empty
    ' string.
    vComando = "SELECT * FROM CAD_CNES WHERE codCNES = '" & Replace(pCodCNES, "'", "''") & "'"
    CR_f77GetNomeCNES = ""

    vRs = HSIS.BDConexao.Execute(vComando)
    If vRs.EOF = False Then
      CR_f77GetNomeCNES = vRs.Fields("NomeUnidade").Value
    End If
    vRs.Close()
    vRs = Nothing

    vComando = ""
  End Function

  Public Function CR_f77GetNomeInstrutor(pCodEmpresa As String, pCodInstrutor As String) As String

    'FUNCAO: CR_f77GetNomeInstrutor(pCodEmpresa, pCodInstrutor)
    'PARAMETROS: pCodEmpresa  	  := codigo da empresa
    '            pCodInstrutor   := codigo do instrutor
    'RETORNO:	 CR_f77GetNomeInstrutor  := Nome do Instrutor
    '*********************************************************

    Dim vComando As String
    Dim vRs As ADODB.Recordset

    On Error Resume Next

    ' Company and instructor code together select the instructor; itrNome of the first row is
    ' returned, empty when none matches or a statement fails.
    vComando = "SELECT * FROM TRN_INSTRUTOR WHERE itrCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
    vComando = vComando & " AND itrCodInstrutor = '" & Replace(pCodInstrutor, "'", "''") & "'"
    CR_f77GetNomeInstrutor = ""

    vRs = HSIS.BDConexao.Execute(vComando)
    If vRs.EOF = False Then
      CR_f77GetNomeInstrutor = vRs.Fields("itrNome").Value
    End If
    vRs.Close()
    vRs = Nothing

    vComando = ""
  End Function


  Public Function CR_f77GetNomeCIPA(pEmp As String, pCodCipa As String) As String

    '*********************************************************
    'Sintaxe    : CR_f77GetNomeCIPA(pEmp,pCodCipa)
    'Parametros : pEmp      := codigo da empresa
    '             pCodCipa  := Codigo da CIPA
    '*********************************************************
    Dim vComando As String
    Dim vRs As ADODB.Recordset

    CR_f77GetNomeCIPA = ""

    On Error GoTo vLbErro

    vComando = "SELECT cipDenominacao FROM SAU_CIPA "
    vComando = vComando & " WHERE cipCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
    vComando = vComando & " AND cipCodCIPA='" & Replace(pCodCipa, "'", "''") & "'"

    ' cipDenominacao of the row for this company and CIPA code is returned; no row or an error
    ' gives an empty string.
    vRs = HSIS.BDConexao.Execute(vComando)

    If vRs.EOF = False Then
      CR_f77GetNomeCIPA = vRs.Fields("cipDenominacao").Value
    Else
      CR_f77GetNomeCIPA = ""
    End If

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbErro:
    CR_f77GetNomeCIPA = ""
    Resume vLbFechaArquivo
  End Function

  ''' <summary>
  ''' Builds an id of the form ID, pTpInscr, a 14-character inscription, yyyymmdd, hhmmss and a
  ''' 5-digit sequence, records it in ESO_EVENTO_CONTROLE and returns it, or an empty string on
  ''' error. pEvento is ByRef but only read.
  ''' </summary>
  Public Function CR_f77GetIdEvento(pTpInscr As Short, pNrInscr As String, Optional ByRef pEvento As String = "") As String


    '   SINTAXE    : CR_f77GetIdEvento(pTpInscr, pNrInscr, pEvento)
    ' 
    '   FUNCAO     : CR_f77GetIdEvento
    '*********************************************************'
    Dim vComando As String = ""
    Dim vRs As ADODB.Recordset
    Dim vCodigo As String = ""
    Dim vData As String = ""
    Dim vHora As String = ""
    Dim vNumInscrEve As String = ""

    On Error GoTo vLbErro

    ' Date and time are taken once and reused in the lookup, the insert and the returned id, so
    ' all three agree even if the clock moves on meanwhile.
    vData = Format6(Today, "yyyymmdd", 0, 0)
    vHora = Format6(TimeOfDay, "hhmmss", 0, 0)
    ' Pads with zeros and cuts to exactly 14 characters: 12345678 becomes 12345678000000, and a
    ' longer value keeps only its first 14 characters.
    vNumInscrEve = Left(pNrInscr & String6(14, "0"), 14)

    Dim vSequencia As Integer = 0
    Dim vGrupoEvento As Short

    ' Without an event code nothing is looked up or inserted, and the returned id ends in sequence
    ' 00000.
    If pEvento <> "" Then

      ' S-1000 and the listed S-10xx codes give group 1, the listed S-2xxx codes and S-3000 give
      ' 2, the listed S-12xx codes and S-1300 give 3; any other code leaves vGrupoEvento at its
      ' default 0.
      If pEvento = "S-1000" Then
        vGrupoEvento = 1
      ElseIf pEvento = "S-1005" Or pEvento = "S-1010" Or pEvento = "S-1020" Or pEvento = "S-1030" Or pEvento = "S-1035" Or pEvento = "S-1040" Or pEvento = "S-1050" Or pEvento = "S-1060" Or pEvento = "S-1065" Or pEvento = "S-1070" Or pEvento = "S-1080" Then
        vGrupoEvento = 1
      ElseIf pEvento = "S-2100" Or pEvento = "S-2190" Or pEvento = "S-2200" Or pEvento = "S-2300" Or pEvento = "S-2400" Or pEvento = "S-2205" Or pEvento = "S-2206" Or pEvento = "S-2306" Or pEvento = "S-2210" Or pEvento = "S-2220" Or pEvento = "S-2230" Or pEvento = "S-3000" Or pEvento = "S-2240" Or pEvento = "S-2241" Or pEvento = "S-2245" Or pEvento = "S-2250" Or pEvento = "S-2260" Or pEvento = "S-2298" Or pEvento = "S-2299" Or pEvento = "S-2399" Or pEvento = "S-2400" Or pEvento = "S-2260" Then
        vGrupoEvento = 2
      ElseIf pEvento = "S-1200" Or pEvento = "S-1202" Or pEvento = "S-1207" Or pEvento = "S-1210" Or pEvento = "S-1250" Or pEvento = "S-1260" Or pEvento = "S-1270" Or pEvento = "S-1280" Or pEvento = "S-1295" Or pEvento = "S-1298" Or pEvento = "S-1299" Or pEvento = "S-1300" Or pEvento = "S-1295" Then
        vGrupoEvento = 3
      End If

      vComando = ""
      vComando = vComando & " SELECT * FROM ESO_EVENTO_CONTROLE "
      vComando = vComando & " WHERE IdEvento='ID'"
      vComando = vComando & " AND TpInscr=" & pTpInscr
      vComando = vComando & " AND NrInscr='" & Replace(vNumInscrEve, "'", "''") & "'"
      vComando = vComando & " AND DtEvento='" & vData & "'"
      vComando = vComando & " AND HrEvento='" & vHora & "'"
      ' Ordering NrSeql descending puts the highest sequence already used for this inscription in
      ' the same second first.
      vComando = vComando & " ORDER BY NrSeql DESC "

      vRs = HSIS.BDConexao.Execute(vComando)

      If vRs.EOF = True Then
        vSequencia = 0
      Else
        ' Prefixing 0 builds text such as 04 from a stored 4, which converts back to the Integer
        ' 4; adding 1 gives 5. With no row the first id of that second uses 0.
        vSequencia = 0 & vRs.Fields("NrSeql").Value
        vSequencia = vSequencia + 1
      End If

      vComando = ""
      vComando = vComando & " INSERT INTO ESO_EVENTO_CONTROLE "
      vComando = vComando & " (IdEvento, TpInscr, NrInscr, DtEvento, HrEvento, NrSeql, Evento, GrupoEvento, IdChave) "
      vComando = vComando & " VALUES ( "
      vComando = vComando & " 'ID'" & ", "
      vComando = vComando & pTpInscr & ", "
      vComando = vComando & " '" & Replace(vNumInscrEve, "'", "''") & "', "
      vComando = vComando & " '" & vData & "', "
      vComando = vComando & " '" & vHora & "', "
      vComando = vComando & vSequencia & ", "
      vComando = vComando & " '" & Replace(pEvento, "'", "''") & "', "
      vComando = vComando & vGrupoEvento & ", "
      ' IdChave is built from the same parts as the returned id, with the sequence padded to five
      ' digits, so 3 becomes 00003.
      vComando = vComando & " 'ID" & pTpInscr & Replace(vNumInscrEve, "'", "''") & vData & vHora & Format6(vSequencia, "00000", 0, 0) & "') "

    End If

    HSIS.BDConexao.Execute(vComando, , ADODB.CommandTypeEnum.adCmdUnspecified)

    ' The returned id repeats the IdChave parts; with a one-digit pTpInscr it is 36 characters
    ' long.
    CR_f77GetIdEvento = "ID" & pTpInscr & vNumInscrEve & vData & vHora & Format6(vSequencia, "00000", 0, 0)

vLbFechaArquivo:

    If Not vRs Is Nothing Then
      vRs.Close()
    End If
    vRs = Nothing

    Exit Function

vLbErro:
    ' Any error, including one from the insert, returns an empty string instead of a partial id.
    CR_f77GetIdEvento = ""
    Resume vLbFechaArquivo

  End Function

End Class
