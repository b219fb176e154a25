' Looks up display names (denominations, corporate names, person names) for a key, usually scoped
' by a company code, by running a SELECT on the shared ADODB connection HSIS.BDConexao and reading
' one field of the first returned row. Each function builds its SQL by concatenation: text keys
' are embedded as quoted literals with single quotes doubled, and Object keys meant as numbers go
' through fLiteralNumerico. After the read, each function closes the recordset and releases it.
' When no row matches, the result is an empty string, except in CR_fGetNomeGRPS, which returns the
' code itself. Errors never propagate to callers: some functions jump to an erro_proc label that
' blanks the result and resumes at the sai cleanup, while others run under On Error Resume Next.
' Several functions read the company from the class field mvarCodEmpresa instead of a parameter,
' so that field must be set before they are called.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Globalization
Imports VB = Microsoft.VisualBasic
Partial Class o77CRLib

    ''' <summary>
    ''' Turns a numeric value into SQL literal text. Nothing, DBNull or anything IsNumeric rejects
    ''' raises InvalidCastException, which the calling function's handler absorbs, so the lookup
    ''' yields an empty string instead of sending malformed SQL.
    ''' </summary>
    Private Function fLiteralNumerico(ByVal pValor As Object) As String
        If pValor Is Nothing OrElse IsDBNull(pValor) OrElse Not IsNumeric(pValor) Then
            Throw New InvalidCastException()
        End If
        ' The invariant culture keeps the decimal separator a dot whatever the machine's locale,
        ' so 12.5 becomes "12.5" rather than "12,5", which SQL would read as two values.
        Return CDec(pValor).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Returns the cost centre denomination for a company and cost centre code, or an empty string
    ''' when there is no match or any step fails.
    ''' </summary>
    Public Function CR_f77GetNomeCCusto(pEmp As String, pCodCCusto As String) As String

        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        lSQL = ""
        ' From here on, any error jumps to erro_proc, which blanks the result and resumes at sai
        ' so the recordset is still closed.
        On Error GoTo erro_proc

        lSQL = "SELECT * FROM CENTRO_CUSTO "
        ' Doubling quotes keeps the literal intact: a code of O'X is sent as 'O''X'.
        lSQL = lSQL & " WHERE ccuCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        lSQL = lSQL & " AND ccuCodCentroCusto = '" & Replace(pCodCCusto, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_f77GetNomeCCusto = ""
        Else
            ' With Option Strict Off the field value is converted to String implicitly. A NULL
            ' denomination raises a conversion error, which the handler turns into an empty
            ' string.
            CR_f77GetNomeCCusto = oRs.Fields("ccuDenominacao").Value
        End If

sai:
        ' oRs is still Nothing when Execute failed before assignment, so the check skips Close in
        ' that case.
        If Not (oRs Is Nothing) Then oRs.Close()
        oRs = Nothing

        Exit Function
erro_proc:
        CR_f77GetNomeCCusto = ""
        Resume sai

    End Function
    ''' <summary>
    ''' Returns the denomination of a structure account, keyed by company, chart of accounts and
    ''' master structure account code. Under On Error Resume Next, failures continue with the next
    ''' statement instead of reaching the caller.
    ''' </summary>
    Public Function CR_fGetNomeCtaEstr(ByVal pEmp As String, pCodPlContas As Object, pCodCtaEstr As Object) As String

        Dim cSQL As String

        Dim oRs As ADODB.Recordset

        cSQL = ""
        On Error Resume Next

        cSQL = "SELECT * FROM CONTA_ESTRUTURA "
        cSQL = cSQL & " WHERE cstCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        ' Appending "" turns an Object key of Nothing into an empty string before Replace, and
        ' turns numbers into their text form.
        cSQL = cSQL & " AND cstCodPlanoContas = '" & Replace(pCodPlContas & "", "'", "''") & "'"
        cSQL = cSQL & " AND cstCodContaEstrutMestra = '" & Replace(pCodCtaEstr & "", "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(cSQL)

        If oRs.EOF Then
            CR_fGetNomeCtaEstr = ""
        Else
            CR_fGetNomeCtaEstr = oRs.Fields("cstDenominacao").Value
        End If


        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

    End Function

    ''' <summary>
    ''' Both keys are typed Integer and Short, so they are appended unquoted as plain digits. The
    ''' result is preset to an empty string because the error path only resumes and never assigns
    ''' it.
    ''' </summary>
    Public Function CR_fGetNomeDependente(ByVal pCodPessoa As Integer, ByVal pNroDep As Short) As String
        Dim cSQL As String

        Dim oRs As ADODB.Recordset

        cSQL = ""
        On Error GoTo erro_proc

        CR_fGetNomeDependente = ""

        cSQL = "SELECT * FROM DEPENDENTE "
        cSQL = cSQL & " WHERE depCodPessoa=" & pCodPessoa
        cSQL = cSQL & " AND depNroDepend=" & pNroDep

        oRs = HSIS.BDConexao.Execute(cSQL)

        If Not oRs.EOF Then
            CR_fGetNomeDependente = oRs.Fields("depNomeDepend").Value
        End If

sai:

        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function

erro_proc:
        Resume sai
    End Function

    ''' <summary>
    ''' Returns the exam denomination and writes the exam type into the ByRef pTpInf. When no row
    ''' matches, pTpInf keeps the value the caller passed in.
    ''' </summary>
    Public Function CR_fGetNomeExame(ByVal pEmp As String, pCodExame As String, ByRef pTpInf As Short) As String

        Dim cSQL As String

        Dim oRs As ADODB.Recordset

        cSQL = ""
        On Error GoTo erro_proc
        CR_fGetNomeExame = ""

        cSQL = "SELECT * FROM EXAME_MEDICO "
        cSQL = cSQL & " WHERE exmCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        cSQL = cSQL & " AND exmCodExameMedico = '" & Replace(pCodExame, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(cSQL)

        If Not oRs.EOF Then
            CR_fGetNomeExame = oRs.Fields("exmDenominacao").Value
            ' This runs after the name is set. If the type value cannot be converted to Short, the
            ' handler resets the name to an empty string, but pTpInf stays as it was.
            pTpInf = oRs.Fields("exmTipoExame").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function

erro_proc:
        CR_fGetNomeExame = ""

        Resume sai

    End Function

    ''' <summary>
    ''' Returns the corporate name (feqRazaoSocial) of an equipment manufacturer for a company.
    ''' </summary>
    Public Function CR_fGetNomeFabrEquip(ByVal pEmp As String, ByVal pCodFabricante As String) As String
        Dim cSQL As String

        Dim oRs As ADODB.Recordset

        cSQL = ""
        On Error GoTo erro_proc

        CR_fGetNomeFabrEquip = ""

        ' The table name has no trailing space, but the next fragment starts with one, so the
        ' WHERE still parses.
        cSQL = "SELECT * FROM SAU_FABR_EQUIP"
        cSQL = cSQL & " WHERE feqCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        cSQL = cSQL & " AND feqCodFabricante = '" & Replace(pCodFabricante, "'", "''") & "'"
        oRs = HSIS.BDConexao.Execute(cSQL)

        If Not oRs.EOF Then
            CR_fGetNomeFabrEquip = oRs.Fields("feqRazaoSocial").Value
        End If

sai:

        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function

erro_proc:
        CR_fGetNomeFabrEquip = ""

        Resume sai

    End Function

    ''' <summary>
    ''' The result is blanked before the error handler is installed, so the function returns an
    ''' empty string on every path that finds no row.
    ''' </summary>
    Public Function CR_fGetNomeFichaAval(ByVal pEmp As String, ByVal pCodFicha As String) As String

        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        CR_fGetNomeFichaAval = ""

        lSQL = ""

        On Error GoTo erro_proc

        lSQL = "SELECT * FROM SAU_ESTRUT_FICHA_AVAL "
        lSQL = lSQL & " WHERE sfaCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND sfaCodFicha = '" & Replace(pCodFicha, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If Not oRs.EOF Then
            CR_fGetNomeFichaAval = oRs.Fields("sfaDenomFicha").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()
        oRs = Nothing

        Exit Function

erro_proc:
        CR_fGetNomeFichaAval = ""
        Resume sai

    End Function

    ''' <summary>
    ''' The company comes from mvarCodEmpresa, not from a parameter. A non-numeric branch number
    ''' such as "A" makes fLiteralNumerico throw, and the handler returns an empty string.
    ''' </summary>
    Public Function CR_fGetNomeFilial(ByVal pNroFilial As Object) As String

        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        lSQL = ""

        CR_fGetNomeFilial = ""

        On Error GoTo erro_proc

        lSQL = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "' "
        lSQL = lSQL & " AND filNroFilial = " & fLiteralNumerico(pNroFilial)

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeFilial = ""
        Else
            CR_fGetNomeFilial = oRs.Fields("filNomeFilial").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()
        oRs = Nothing

        Exit Function

erro_proc:
        CR_fGetNomeFilial = ""

        Resume sai

    End Function
    ''' <summary>
    ''' Returns the payroll type's denomination (tflDenominRotina) for a company and payroll code.
    ''' Errors are skipped by On Error Resume Next rather than handled.
    ''' </summary>
    Public Function CR_fGetNomeFolha(ByVal pEmp As String, pCodFolha As String) As String


        Dim lSQL As String

        Dim oRs As ADODB.Recordset

        lSQL = ""
        On Error Resume Next

        lSQL = "SELECT * FROM TIPOFOLHA "
        lSQL = lSQL & " WHERE tflCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND tflCodFolha = '" & Replace(pCodFolha, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeFolha = ""
        Else
            CR_fGetNomeFolha = oRs.Fields("tflDenominRotina").Value
        End If

        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

    End Function

    ''' <summary>
    ''' Reads the benefit provider's corporate name from PRESTADOR_BENEFICIO. The Object code is
    ''' stringified with &amp; "", so Nothing matches only an empty-string provider code.
    ''' </summary>
    Public Function CR_fGetNomeFornecedor(ByVal pEmp As String, ByVal pCodFornec As Object) As String

        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        lSQL = ""

        On Error GoTo erro_proc
        lSQL = "SELECT prsRazaoSocial FROM PRESTADOR_BENEFICIO "
        lSQL = lSQL & " WHERE prsCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND prsCodPrestador='" & Replace(pCodFornec & "", "'", "''") & "'"
        oRs = HSIS.BDConexao.Execute(lSQL)
        If oRs.EOF Then
            CR_fGetNomeFornecedor = ""
        Else
            CR_fGetNomeFornecedor = oRs.Fields("prsRazaoSocial").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function
erro_proc:
        CR_fGetNomeFornecedor = ""
        Resume sai
    End Function

    ''' <summary>
    ''' Returns a benefit's denomination for a company and benefit code, with the same empty-string
    ''' results for no match or error.
    ''' </summary>
    Public Function CR_fGetNomeBeneficio(ByVal pEmp As String, ByVal pCodFornec As Object, ByVal pCodBenef As Object) As String
        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        lSQL = ""

        On Error GoTo erro_proc

        lSQL = "SELECT bnfdenominacao FROM BENEFICIO "
        lSQL = lSQL & " WHERE bnfCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND bnfCodbeneficio = '" & Replace(pCodBenef & "", "'", "''") & "'"
        ' Only benefits whose bnfHabilitado is 0 or NULL qualify. A benefit with any other value
        ' returns an empty string even when the code exists.
        lSQL = lSQL & " AND (bnfHabilitado = 0 OR bnfHabilitado Is Null)"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeBeneficio = ""
        Else
            ' The column is selected as bnfdenominacao but read as bnfDenominacao. ADO field-name
            ' lookup ignores case, so both name the same field.
            CR_fGetNomeBeneficio = oRs.Fields("bnfDenominacao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function
erro_proc:
        CR_fGetNomeBeneficio = ""
        Resume sai
    End Function

    ''' <summary>
    ''' Returns the function's denomination from SAU_LOTACAO_CARGO. The Short code is appended
    ''' directly as a number.
    ''' </summary>
    Public Function CR_fGetNomeFuncao(pEmp As String, pCodFuncao As Short) As String

        Dim lSQL As String

        Dim oRs As ADODB.Recordset

        lSQL = ""
        On Error GoTo erro_proc
        CR_fGetNomeFuncao = ""

        lSQL = "SELECT * FROM SAU_LOTACAO_CARGO "
        lSQL = lSQL & " WHERE slcCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND slcCodFuncao = " & pCodFuncao

        oRs = HSIS.BDConexao.Execute(lSQL)

        If Not oRs.EOF Then
            CR_fGetNomeFuncao = oRs.Fields("slcDenominacaoFuncao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function
erro_proc:
        CR_fGetNomeFuncao = ""
        Resume sai
    End Function

    ''' <summary>
    ''' Returns the GPRS row's denomination for the given company, with the numeric code formatted
    ''' by fLiteralNumerico.
    ''' </summary>
    Public Function CR_fGetNomeGPS(ByVal pEmp As String, pCodGPS As Object) As String

        Dim lSQL As String

        Dim oRs As ADODB.Recordset

        lSQL = ""

        On Error GoTo erro_proc
        CR_fGetNomeGPS = ""
        lSQL = "SELECT * FROM GPRS "
        lSQL = lSQL & " WHERE grpCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND grpCodGRPS = " & fLiteralNumerico(pCodGPS)

        oRs = HSIS.BDConexao.Execute(lSQL)

        If Not oRs.EOF Then
            CR_fGetNomeGPS = oRs.Fields("grpDenominacao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function
erro_proc:
        CR_fGetNomeGPS = ""
        Resume sai
    End Function

    ''' <summary>
    ''' Looks up the same GPRS denomination as CR_fGetNomeGPS, but uses the company in
    ''' mvarCodEmpresa. When no row is found it returns the code itself converted to text, so 1234
    ''' gives "1234" instead of an empty string.
    ''' </summary>
    Public Function CR_fGetNomeGRPS(ByRef pCodGRPS As Object) As String

        Dim lSQL As String

        Dim oRs As ADODB.Recordset

        lSQL = ""
        On Error Resume Next

        lSQL = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & Replace(mvarCodEmpresa, "'", "''") & "' and " & " grpCodGRPS = " & fLiteralNumerico(pCodGRPS)

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeGRPS = pCodGRPS
        Else
            CR_fGetNomeGRPS = oRs.Fields("grpDenominacao").Value
        End If

        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing
        lSQL = ""

    End Function

    ''' <summary>
    ''' Returns a group's denomination from GRUPO for a company and numeric group code, under On
    ''' Error Resume Next.
    ''' </summary>
    Public Function CR_fGetNomeGrupo(ByVal pEmp As String, pCodGrupo As Object) As String

        Dim lSQL As String

        Dim oRs As ADODB.Recordset

        lSQL = ""
        On Error Resume Next

        lSQL = "SELECT * FROM GRUPO"
        lSQL = lSQL & " WHERE grpCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND grpCodGrupo = " & fLiteralNumerico(pCodGrupo)

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeGrupo = ""
        Else
            CR_fGetNomeGrupo = oRs.Fields("grpDenominacao").Value
        End If

        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

    End Function

    ''' <summary>
    ''' Finds the activity group code for a person. It joins the person's cargo in PESSOA_FIS_FUNC
    ''' to CES_CLASSE_CARGO, but only for the cargo company that EMPRESA_DESCRITOR maps the current
    ''' mvarCodEmpresa to (dcrCodEmpCargo). Only the first row returned is used.
    ''' </summary>
    Public Function CR_fGetCodGrupoAtividade(ByVal pCodPessoa As Integer) As String
        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        On Error Resume Next

        lSQL = "SELECT CA.CodGrupo"
        lSQL = lSQL & " FROM CES_CLASSE_CARGO CA, EMPRESA_DESCRITOR ED, PESSOA_FIS_FUNC PFF"
        lSQL = lSQL & " WHERE CA.CodEmpresa = ED.dcrCodEmpCargo"
        lSQL = lSQL & " AND ED.dcrCodEmpresa='" & mvarCodEmpresa & "'"
        lSQL = lSQL & " AND CA.CodCargo = PFF.pffCodCargo "
        lSQL = lSQL & " AND PFF.pffCodPessoa = " & pCodPessoa

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetCodGrupoAtividade = ""
        Else
            ' Prefixing "" makes a NULL CodGrupo come back as an empty string instead of raising a
            ' conversion error.
            CR_fGetCodGrupoAtividade = "" & oRs.Fields("CodGrupo").Value
        End If

        If Not (oRs Is Nothing) Then oRs.Close()
        oRs = Nothing
    End Function
    ''' <summary>
    ''' Returns the activity group's name, resolving the company through the same EMPRESA_DESCRITOR
    ''' mapping as CR_fGetCodGrupoAtividade. The group code is compared as a quoted text literal.
    ''' </summary>
    Public Function CR_fGetNomeGrupoAtividade(ByVal pCodGrupo As String) As String
        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        On Error Resume Next

        lSQL = "SELECT GA.Denominacao"
        lSQL = lSQL & " FROM CES_GRUPO_ATIVIDADE GA, EMPRESA_DESCRITOR ED"
        lSQL = lSQL & " WHERE GA.CodEmpresa = ED.dcrCodEmpCargo"
        lSQL = lSQL & " AND ED.dcrCodEmpresa='" & mvarCodEmpresa & "'"
        lSQL = lSQL & " AND GA.CodGrupo = '" & Replace(pCodGrupo, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeGrupoAtividade = ""
        Else
            CR_fGetNomeGrupoAtividade = "" & oRs.Fields("Denominacao").Value
        End If

        If Not (oRs Is Nothing) Then oRs.Close()
        oRs = Nothing
    End Function

    ''' <summary>
    ''' Looks up a question group's name by group code alone, with no company filter.
    ''' </summary>
    Public Function CR_fGetNomeGrupoQuestao(ByVal pCodGrupo As String) As String

        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        lSQL = ""

        On Error GoTo erro_proc
        lSQL = "SELECT * FROM CRL_QUESTAOADM_GRUPO WHERE"
        lSQL = lSQL & " egrCodGrupo='" & Replace(pCodGrupo, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeGrupoQuestao = ""
        Else
            CR_fGetNomeGrupoQuestao = oRs.Fields("egrDenominacao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function
erro_proc:

        ' Unlike most lookups here, a failure is also reported through CR77Lib.oErr.CR_TrataErros
        ' with a descriptive label before the empty result is returned.
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Nome do Grupo de Questões")

        CR_fGetNomeGrupoQuestao = ""
        Resume sai
    End Function
    ''' <summary>
    ''' Mirrors CR_fGetNomeGrupoQuestao against the AVD_QUESTAOAVAL_GRUPO table, including the same
    ''' error-report label.
    ''' </summary>
    Public Function CR_fGetNomeGrupoQuestaoAvalEfic(ByVal pCodGrupo As String) As String

        Dim lSQL As String
        Dim oRs As ADODB.Recordset

        lSQL = ""

        On Error GoTo erro_proc
        lSQL = "SELECT * FROM AVD_QUESTAOAVAL_GRUPO WHERE"
        lSQL = lSQL & " egrCodGrupo='" & Replace(pCodGrupo, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If oRs.EOF Then
            CR_fGetNomeGrupoQuestaoAvalEfic = ""
        Else
            CR_fGetNomeGrupoQuestaoAvalEfic = oRs.Fields("egrDenominacao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function
erro_proc:

        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Nome do Grupo de Questões")

        CR_fGetNomeGrupoQuestaoAvalEfic = ""
        Resume sai
    End Function
    ''' <summary>
    ''' Returns a lotação denomination for a company. The Object code is stringified and compared as
    ''' a quoted text literal.
    ''' </summary>
    Public Function CR_fGetNomeLotacao(ByVal pEmp As String, pCodLotacao As Object) As String

        Dim lSQL As String

        Dim oRs As ADODB.Recordset

        lSQL = ""
        CR_fGetNomeLotacao = ""

        On Error GoTo erro_proc

        lSQL = "SELECT * FROM LOTACAO "
        lSQL = lSQL & " WHERE lotCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND lotCodLotacao = '" & Replace(pCodLotacao & "", "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)
        If Not oRs.EOF Then
            CR_fGetNomeLotacao = oRs.Fields("lotDenominacao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function

erro_proc:
        CR_fGetNomeLotacao = ""

        Resume sai

    End Function

    ''' <summary>
    ''' Maps a time-clock lotação code to its name. CPA_LOTACAO rows, filtered by HSIS.CodEmpresa
    ''' and matched on DePara, give CodLotacao, which is joined to LOTACAO rows of the company in
    ''' CR77Lib.P_EmpLotac. The two company codes can therefore differ.
    ''' </summary>
    Public Function CR_fGetNomeLotacaoPonto(ByVal pCodLotDP As Object) As String
        Dim lSQL As String
        Dim oRs As ADODB.Recordset


        lSQL = ""
        CR_fGetNomeLotacaoPonto = ""

        On Error GoTo erro_proc

        lSQL = "SELECT lotDenominacao FROM LOTACAO, CPA_LOTACAO "
        lSQL = lSQL & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
        lSQL = lSQL & " and lotCodEmpresa= '" & CR77Lib.P_EmpLotac & "' "
        ' The column names are unqualified, so each one must exist in only one of the two joined
        ' tables for the statement to resolve.
        lSQL = lSQL & " AND lotCodlotacao=CodLotacao"
        lSQL = lSQL & " AND DePara = '" & Replace(pCodLotDP & "", "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(lSQL)

        If Not oRs.EOF Then
            CR_fGetNomeLotacaoPonto = oRs.Fields("lotDenominacao").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()

        oRs = Nothing

        Exit Function

erro_proc:
        CR_fGetNomeLotacaoPonto = ""

        Resume sai
    End Function
    ''' <summary>
    ''' Returns the name of the CIPA employer representative for a company branch, or an empty
    ''' string.
    ''' </summary>
    Public Function CR_fGetResponCipa(ByVal pEmp As String, ByVal pNroFilial As Short) As String

        Dim lSQL As String


        Dim oRs As ADODB.Recordset

        lSQL = ""
        CR_fGetResponCipa = ""
        On Error GoTo erro_proc

        lSQL = "SELECT * FROM SAU_CIPA_EMPREGADOR_RESP "
        lSQL = lSQL & " WHERE crpCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        lSQL = lSQL & " AND crpNroFilial = " & pNroFilial
        ' Sorting by crpDataInicio descending puts the most recently started representative first.
        ' Of two rows, the one with the later start date is returned.
        lSQL = lSQL & " ORDER BY crpDataInicio DESC "
        oRs = HSIS.BDConexao.Execute(lSQL)

        If Not oRs.EOF Then
            CR_fGetResponCipa = oRs.Fields("crpNomeResp").Value
        End If

sai:
        If Not (oRs Is Nothing) Then oRs.Close()
        oRs = Nothing

        Exit Function
erro_proc:
        CR_fGetResponCipa = ""
        Resume sai
    End Function

End Class
