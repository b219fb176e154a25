' Reads person, company and user data from the database behind HSIS.BDConexao. It fetches bank
' details split into number and check digit, a PCD stability value, registration data found by
' CPF, the responsible physician, GSE/GHE group labels, a user's name and e-mail, and pending
' requisitions. Each function builds one SQL string, runs it through Execute and reads only the
' first row; the requisition lookup is the exception and walks every row. Values are copied into
' ByRef outputs or the return value, and the recordset is closed at a shared exit label. Errors go
' to oErr handlers, are swallowed, or end at that label with a False, empty or zero result.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Friend Class o77CRLib

    ''' <summary>
    ''' Returns True whenever the query and splitting run without error, including when the person
    ''' has no row; in that case all five outputs stay empty. For each value, the number of digits
    ''' after the dash in the edit mask decides how many trailing characters count as the check
    ''' digit.
    ''' </summary>
    Public Function CR_f77BuscaDadosBancarios(pCodPessoa As Integer, ByRef pCodBancoBacen As String, ByRef pAgenciaSemDigito As String,
                                     ByRef pDigitoAgencia As String, ByRef pContaSemDigito As String, ByRef pDigitoConta As String) As Boolean
        ' * ATENCAO   -    VER TAMBEM CR_fLib77dd_BuscaBancoAgComDigito

        '--------------------------------------------------------------------------
        '* Busca Codigo do Banco, Agencia e Conta da Pessoa a partir de seu
        '  codigo de Pessoa
        '--------------------------------------------------------------------------
        On Error GoTo TrataErro

        Dim vSql As String
        Dim vRs As ADODB.Recordset
        Dim vRetorno As Boolean
        Dim vMascaraAge, vMascaraCCo As String

        Dim iDD As Short                           '29/03/2012
        Dim vRet As Short

        vMascaraAge = ""
        vMascaraCCo = ""

        vSql = "SELECT "

        ' Outputs are cleared before the query so that a person without a matching row yields
        ' empty strings, not caller leftovers.
        pCodBancoBacen = ""
        pAgenciaSemDigito = ""
        pDigitoAgencia = ""
        pContaSemDigito = ""
        pDigitoConta = ""

        vSql = vSql + "BANCO_AGENCIA.bcoCodBanco, BANCO_AGENCIA.bcoNroAgenciaDigito, PESSOA_FUNC.pfuCodBancoPgto, PESSOA_FUNC.pfuNroDigCCorrente"
        vSql = vSql + " FROM "
        vSql = vSql + "PESSOA_FUNC INNER JOIN BANCO_AGENCIA ON PESSOA_FUNC.pfuCodBancoPgto = BANCO_AGENCIA.bcoCodBancoAgencia"
        vSql = vSql + " WHERE "
        vSql = vSql + "PESSOA_FUNC.pfuCodPessoa = " & pCodPessoa

        vRs = HSIS.BDConexao.Execute(vSql, , 0)

        If Not vRs.EOF Then

            ' Concatenating with "" turns a Null bank code into an empty string instead of raising
            ' an error.
            pCodBancoBacen = "" & vRs.Fields.Item("bcoCodBanco").Value

            vMascaraAge = ""
            vMascaraCCo = ""

            ' The first mask lookup passes 2 and the payment bank code. A result of 1 triggers a
            ' second lookup under the key "global". Only vMascaraCCo is read afterwards, to size
            ' the agency check digit.
            If oModObj.CR_fGetMascEdicao(2, vRs.Fields.Item("pfucodbancopgto").Value, vMascaraAge, vMascaraCCo) = 1 Then
                ' busca mascaras padrao
                oModObj.CR_fGetMascEdicao(2, "global", vMascaraAge, vMascaraCCo)
            End If

            iDD = 0                                                   ' 29/03/2012 

            ' An empty mask or one with no dash leaves iDD at 0. Right(...,0) then gives an empty
            ' digit and the whole field becomes the number.
            If vMascaraCCo <> "" Then
                If InStr(vMascaraCCo, "-") > 0 Then
                    ' The digit count is Len6 of the trimmed text after the first dash. For a mask
                    ' like 9999-9 that text is "9", so one trailing character is the digit.
                    iDD = Len6(Trim(Mid(vMascaraCCo, InStr(vMascaraCCo, "-") + 1, Len6(vMascaraCCo))))
                End If
            End If

            ' The agency column holds number and digit together. For "12345" with iDD = 1, the
            ' number is "1234" and the digit is "5".
            pAgenciaSemDigito = Mid(Trim(vRs.Fields.Item("bcoNroAgenciaDigito").Value), 1, Len6(Trim(vRs.Fields.Item("bcoNroAgenciaDigito").Value)) - iDD)
            pDigitoAgencia = Right(Trim(vRs.Fields.Item("bcoNroAgenciaDigito").Value), iDD)         ' -- 29/03/2012 -- 

            ' Masks are reset so the account split does not start from the values left by the
            ' agency lookup.
            vMascaraAge = ""
            vMascaraCCo = ""

            ' Same lookup with 3 for the account value. Again only vMascaraCCo is used, this time
            ' to size the account check digit.
            If oModObj.CR_fGetMascEdicao(3, vRs.Fields.Item("pfucodbancopgto").Value, vMascaraAge, vMascaraCCo) = 1 Then
                ' busca mascaras padrao
                oModObj.CR_fGetMascEdicao(3, "global", vMascaraAge, vMascaraCCo)
            End If

            ' Reset so an account mask without a dash gives zero digits rather than reusing the
            ' agency count.
            iDD = 0                                                   ' 29/03/2012 

            If vMascaraCCo <> "" Then
                If InStr(vMascaraCCo, "-") > 0 Then
                    iDD = Len6(Trim(Mid(vMascaraCCo, InStr(vMascaraCCo, "-") + 1, Len6(vMascaraCCo))))
                End If
            End If


            ' Same split as the agency: for "0012345" with iDD = 1, the account is "001234" and
            ' the digit is "5".
            pContaSemDigito = Mid(Trim(vRs.Fields.Item("pfuNroDigCCorrente").Value), 1, Len6(Trim(vRs.Fields.Item("pfuNroDigCCorrente").Value)) - iDD)
            pDigitoConta = Right(Trim(vRs.Fields.Item("pfuNroDigCCorrente").Value), iDD)     ' -- 29/03/2012 -- 

        End If

        ' Reached after both a found row and an empty result, so True means the lookup ran, not
        ' that data exists.
        vRetorno = True

TrataSaida:
        ' Shared by the success and error paths. vRs is Nothing here if Execute itself failed.
        If (Not vRs Is Nothing) Then
            vRs.Close()
        End If

        vRs = Nothing
        CR_f77BuscaDadosBancarios = vRetorno

        Exit Function

TrataErro:
        ' When CR_TrataErros returns 5, execution continues after the failing statement. Any other
        ' value makes the function return False through TrataSaida.
        vRet = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaDadosBancarios - Linha: " & Erl())
        If vRet = 5 Then
            Resume Next
        End If
        vRetorno = False
        Resume TrataSaida


    End Function

    ''' <summary>
    ''' Returns an Object holding the field text, or an empty string when the person has no row or
    ''' any error occurs. Errors are shown through CR_ExibeErros.
    ''' </summary>
    Public Function CR_f77BuscaEstabilidadePCD(CodPessoa As Integer) As Object

        Dim vSql As String
        Dim vRs As ADODB.Recordset


        On Error GoTo ErrorHandler

        ' get estabilidade pcd info
        vSql = "SELECT pfiEstabilidadePCD FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa

        vRs = HSIS.BDConexao.Execute(vSql, , 0)

        If Not vRs.EOF Then
            ' The "" prefix converts a Null column into an empty string.
            CR_f77BuscaEstabilidadePCD = "" & vRs.Fields.Item("pfiEstabilidadePCD").Value
        Else
            CR_f77BuscaEstabilidadePCD = ""
        End If

        ' The function result is already set here, and the code falls through into TrataSaida to
        ' close the recordset.
        vSql = ""

TrataSaida:
        If (Not vRs Is Nothing) Then
            vRs.Close()
        End If
        vRs = Nothing

        Exit Function

ErrorHandler:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Estabilidade PCD", 0)
        CR_f77BuscaEstabilidadePCD = ""

        Resume TrataSaida

    End Function

    ''' <summary>
    ''' Finds a registration by CPF, skipping rows whose last situation is '3' and any candidate
    ''' rows. Only the first returned row is read. With no ORDER BY, the database picks which row
    ''' that is when several match. pCandidato is always 0 on success because of the mteCandidato
    ''' filter.
    ''' </summary>
    Public Function CR_f77BuscaInfBasicas(pCPF As String, ByRef pCodPessoa As Integer, ByRef pCandidato As Short,
                                        ByRef pEmp As String, ByRef pNroFilial As Short, ByRef pTipoPessoa As String,
                                        ByRef pCodAgrupamento As String, ByRef pMatricula As Integer) As Boolean


        'CR_f77BuscaInfBasicas
        'Em caso de mudancas verificar tb essas funções : CR_f77BuscaInfViaCPF;  CR_f77BuscaInfViaIDPessoa; e CR_f77BuscaInfViaMatricResub
        Dim mvarSelect As String = ""

        On Error GoTo TrataErro

        pEmp = ""
        pNroFilial = 0
        pTipoPessoa = ""
        pMatricula = 0
        pCodPessoa = 0
        pCandidato = 0
        pCodAgrupamento = ""

        'inicialmente nega
        CR_f77BuscaInfBasicas = False

        mvarSelect = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa, mteCodPessoa,mteCodAgrupMatr"
        mvarSelect = mvarSelect & " FROM PESSOA_FISICA, MATRICULA_EXTERNA, PESSOA_PESS"
        mvarSelect = mvarSelect & " WHERE mteCodPessoa = pesCodPessoa"
        mvarSelect = mvarSelect & " AND pesCodPessoa = pfiCodPessoa"
        ' The CPF is trimmed and its single quotes are doubled, so it stays one SQL literal.
        mvarSelect = mvarSelect & " AND pfiCPFNumeroDigito = '" & Replace(Trim(pCPF), "'", "''") & "'"
        mvarSelect = mvarSelect & " AND mteUltSituacao<>'3'"
        mvarSelect = mvarSelect & " AND mteCandidato=0"

        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(mvarSelect, , 0)

        If rs.EOF Then
            CR_f77BuscaInfBasicas = False
        Else
            CR_f77BuscaInfBasicas = True
            ' Fields are assigned without a "" prefix, so a Null column fails the conversion and
            ' lands in TrataErro with False. Outputs assigned before the failing field keep their
            ' new values.
            pEmp = rs.Fields("mteCodEmpresa").Value
            pNroFilial = rs.Fields("mteNroFilial").Value
            pTipoPessoa = rs.Fields("pesTipoPessoa").Value
            pMatricula = rs.Fields("mteNroMatrExterno").Value
            pCodPessoa = rs.Fields("mteCodPessoa").Value
            pCandidato = 0
            pCodAgrupamento = rs.Fields("mteCodAgrupMatr").Value
        End If

TrataSaida:
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing
        Exit Function

TrataErro:
        ' inicialmente nega
        CR_f77BuscaInfBasicas = False
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Identificação")
        Resume TrataSaida
    End Function

    ''' <summary>
    ''' Same search as CR_f77BuscaInfBasicas, but it also joins PESSOA_FUNC. A person without a
    ''' PESSOA_FUNC row is therefore not found. It returns the lotacao code instead of the grouping
    ''' code and has no candidate output.
    ''' </summary>
    Public Function CR_f77BuscaInfViaCPF(pCPF As String, ByRef pCodPessoa As Integer, ByRef pEmp As String, ByRef pNroFilial As Short,
                                     ByRef pTipoPessoa As String, ByRef pCodLotacao As String, ByRef pMatricula As Integer) As Boolean

        'CR_f77BuscaInfViaCPF
        'Em caso de mudancas verificar tb essa : CR_f77BuscaInfBasicas
        Dim mvarSelect As String = ""

        On Error GoTo TrataErro

        pEmp = ""
        pNroFilial = 0
        pTipoPessoa = ""
        pMatricula = 0
        pCodPessoa = 0
        pCodLotacao = ""


        'inicialmente nega
        CR_f77BuscaInfViaCPF = False

        mvarSelect = "SELECT mteCodEmpresa, mteNroFilial, mteNroMatrExterno, pestipopessoa, mteCodPessoa,pfuCodLotacao"
        mvarSelect = mvarSelect & " FROM PESSOA_FISICA, MATRICULA_EXTERNA, PESSOA_PESS, PESSOA_FUNC"
        mvarSelect = mvarSelect & " WHERE mteCodPessoa = pesCodPessoa"
        mvarSelect = mvarSelect & " AND pesCodPessoa = pfiCodPessoa"
        mvarSelect = mvarSelect & " AND pesCodPessoa = pfuCodPessoa"
        mvarSelect = mvarSelect & " AND pfiCPFNumeroDigito = '" & Replace(Trim(pCPF), "'", "''") & "'"
        mvarSelect = mvarSelect & " AND mteUltSituacao <> '3'"
        mvarSelect = mvarSelect & " AND mteCandidato = 0"

        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(mvarSelect, , 0)

        If rs.EOF Then
            CR_f77BuscaInfViaCPF = False
        Else
            CR_f77BuscaInfViaCPF = True
            pEmp = rs.Fields("mteCodEmpresa").Value
            pNroFilial = rs.Fields("mteNroFilial").Value
            pTipoPessoa = rs.Fields("pesTipoPessoa").Value
            pMatricula = rs.Fields("mteNroMatrExterno").Value
            pCodPessoa = rs.Fields("mteCodPessoa").Value
            ' Like the other outputs, a Null here raises an error, and the function then returns
            ' False with earlier outputs already filled.
            pCodLotacao = rs.Fields("pfuCodLotacao").Value
        End If

TrataSaida:
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing
        Exit Function

TrataErro:
        ' inicialmente nega
        CR_f77BuscaInfViaCPF = False
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Via CPF")
        Resume TrataSaida
    End Function

    ''' <summary>
    ''' Returns the physician code from the first SAU_MEDICO_RESP row for the company and branch. It
    ''' returns 0 when there is no row or on error.
    ''' </summary>
    Public Function CR_f77BuscaMedicoResp(pCodEmpresa As String, pNroFilial As Short) As Integer

        'CR_f77BuscaMedicoResp
        'Em caso de mudancas verificar tb essa : CR_f77BuscaMedicoRespSISAU
        Dim mvarSelect As String = ""

        On Error GoTo TrataErro

        CR_f77BuscaMedicoResp = 0

        mvarSelect = "SELECT * FROM SAU_MEDICO_RESP"
        mvarSelect = mvarSelect & " WHERE "
        mvarSelect = mvarSelect & " smrCodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        mvarSelect = mvarSelect & " AND smrNroFilial = " & pNroFilial

        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(mvarSelect, , 0)

        If Not rs.EOF Then
            ' 0 & value builds text that is converted back to Integer. A code of 123 gives "0123",
            ' which becomes 123, and a Null gives "0", which becomes 0.
            CR_f77BuscaMedicoResp = 0 & rs.Fields("smrCodMedico").Value
        End If

TrataSaida:
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing
        Exit Function


TrataErro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca MedicoResp")
        CR_f77BuscaMedicoResp = 0
        Resume TrataSaida
    End Function

    ''' <summary>
    ''' Looks for responsible type 2 entries of the company and branch that started on or before
    ''' pDataRef. The descending sort puts the latest start first, and only that row is read. The
    ''' outputs are not cleared, so on a miss or error they keep the caller's values while the
    ''' function returns False.
    ''' </summary>
    Public Function CR_f77BuscaMedicoRespMonitBio(pCodEmpresa As String, pNroFilial As Short,
                                                    pDataRef As Object, ByRef pCodMedico As Integer, ByRef pCodNIS As String) As Boolean
        'CR_f77BuscaMedicoRespMonitBio
        Dim mvarSelect As String = ""
        On Error GoTo TrataErro

        CR_f77BuscaMedicoRespMonitBio = False
        mvarSelect = "SELECT * FROM SAU_PERFIL_PROF_RESP"
        mvarSelect = mvarSelect & " WHERE "
        mvarSelect = mvarSelect & " scrCodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        mvarSelect = mvarSelect & " AND scrTipoResponsavel = 2"
        mvarSelect = mvarSelect & " AND scrNroFilial = " & pNroFilial
        ' The reference date is turned into SQL text by oLib.CR_FormatData, with mvarTipoBanco
        ' passed along.
        mvarSelect = mvarSelect & " AND scrDataInicio <= " & oLib.CR_FormatData(CStr(pDataRef), mvarTipoBanco)
        mvarSelect = mvarSelect & " ORDER BY scrDataInicio DESC"

        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(mvarSelect, , 0)

        If Not rs.EOF Then
            ' The "0 &" and "" & prefixes make Null columns give 0 and an empty string.
            pCodMedico = 0 & rs.Fields("scrCodMedico").Value
            pCodNIS = "" & rs.Fields("scrNIT").Value
            CR_f77BuscaMedicoRespMonitBio = True
        End If

TrataSaida:
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca RespMonit")
        CR_f77BuscaMedicoRespMonitBio = False
        Resume TrataSaida
    End Function

    ''' <summary>
    ''' With pTpRet = 1 it returns only the trimmed GSE code. Any other value returns a label; code
    ''' A1 named X gives "(GHE: A1-X)". Any error, or no match, returns an empty string without
    ''' reporting. With several matches only the first row is used.
    ''' </summary>
    Public Function CR_f77BuscaNomeGSECargo(pEmpCargo As String, pCodcargo As String, pTpRet As Short) As String

        On Error GoTo NaoAchou
        Dim vSql As String
        Dim vRs As ADODB.Recordset

        vSql = "SELECT GSE_CARGO.CodGSE, GSE_CARGO.Denominacao FROM GSE_CARGO, GSE_CARGO_VINC "
        ' Set before the query so that the no-row case also returns an empty string.
        CR_f77BuscaNomeGSECargo = ""
        vSql = vSql & " WHERE GSE_CARGO.CodEmpresa = '" & Replace(pEmpCargo, "'", "''") & "' "
        vSql = vSql & " AND GSE_CARGO.CodEmpresa = GSE_CARGO_VINC.CodEmpresa"
        vSql = vSql & " AND GSE_CARGO.CodGSE = GSE_CARGO_VINC.CodGSE"
        vSql = vSql & " AND GSE_CARGO_VINC.CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)
        If Not vRs.EOF Then

            If pTpRet = 1 Then
                CR_f77BuscaNomeGSECargo = Trim(vRs.Fields.Item("CodGSE").Value)
            Else
                CR_f77BuscaNomeGSECargo = "(GHE: " & Trim(vRs.Fields.Item("CodGSE").Value) & "-" & Trim(vRs.Fields.Item("Denominacao").Value) & ")"
            End If

        End If

Fim:
        If (Not vRs Is Nothing) Then
            vRs.Close()
        End If
        vRs = Nothing

        Exit Function

NaoAchou:
        CR_f77BuscaNomeGSECargo = ""
        Resume Fim

    End Function

    ''' <summary>
    ''' Same logic as CR_f77BuscaNomeGSECargo, but through GSE_LOTACAO_VINC keyed by lotacao code.
    ''' </summary>
    Public Function CR_f77BuscaNomeGSELotacao(pEmpLotac As String, pCodLotac As String, pTpRet As Short) As String

        On Error GoTo NaoAchou
        Dim vSql As String
        Dim vRs As ADODB.Recordset


        vSql = "SELECT GSE_LOTACAO.CodGSE, GSE_LOTACAO.Denominacao FROM GSE_LOTACAO, GSE_LOTACAO_VINC "
        CR_f77BuscaNomeGSELotacao = ""
        vSql = vSql & " WHERE GSE_LOTACAO.CodEmpresa = '" & Replace(pEmpLotac, "'", "''") & "' "
        vSql = vSql & " AND GSE_LOTACAO.CodEmpresa = GSE_LOTACAO_VINC.CodEmpresa"
        vSql = vSql & " AND GSE_LOTACAO.CodGSE = GSE_LOTACAO_VINC.CodGSE"
        vSql = vSql & " AND GSE_LOTACAO_VINC.CodLotacao = '" & Replace(pCodLotac, "'", "''") & "'"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)
        If Not vRs.EOF Then

            If pTpRet = 1 Then
                CR_f77BuscaNomeGSELotacao = Trim(vRs.Fields.Item("CodGSE").Value)
            Else
                CR_f77BuscaNomeGSELotacao = "(GHE: " & Trim(vRs.Fields.Item("CodGSE").Value) & "-" & Trim(vRs.Fields.Item("Denominacao").Value) & ")"
            End If

        End If

Fim:
        If (Not vRs Is Nothing) Then
            vRs.Close()
        End If
        vRs = Nothing

        Exit Function

NaoAchou:
        CR_f77BuscaNomeGSELotacao = ""
        Resume Fim

    End Function

    ''' <summary>
    ''' Same output format as CR_f77BuscaNomeGSELotacao, but the link table is GHE_LOTACAO_CARGO.
    ''' Its company column is CodEmpLotacao and its group column is CodGHE.
    ''' </summary>
    Public Function CR_f77BuscaNomeLotacaoGHE(pEmpLotac As String, pCodLotac As String, pTpRet As Short) As String

        On Error GoTo NaoAchou
        Dim vSql As String
        Dim vRs As ADODB.Recordset


        vSql = "SELECT GSE_LOTACAO.CodGSE, GSE_LOTACAO.Denominacao FROM GSE_LOTACAO, GHE_LOTACAO_CARGO "
        CR_f77BuscaNomeLotacaoGHE = ""
        vSql = vSql & " WHERE GSE_LOTACAO.CodEmpresa = '" & Replace(pEmpLotac, "'", "''") & "' "
        vSql = vSql & " AND GSE_LOTACAO.CodEmpresa = GHE_LOTACAO_CARGO.CodEmpLotacao"
        vSql = vSql & " AND GSE_LOTACAO.CodGSE = GHE_LOTACAO_CARGO.CodGHE"
        vSql = vSql & " AND GHE_LOTACAO_CARGO.CodLotacao = '" & Replace(pCodLotac, "'", "''") & "'"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)
        If Not vRs.EOF Then

            If pTpRet = 1 Then
                CR_f77BuscaNomeLotacaoGHE = Trim(vRs.Fields.Item("CodGSE").Value)
            Else
                CR_f77BuscaNomeLotacaoGHE = "(GHE: " & Trim(vRs.Fields.Item("CodGSE").Value) & "-" & Trim(vRs.Fields.Item("Denominacao").Value) & ")"
            End If

        End If

Fim:
        If (Not vRs Is Nothing) Then
            vRs.Close()
        End If
        vRs = Nothing

        Exit Function

NaoAchou:
        CR_f77BuscaNomeLotacaoGHE = ""
        Resume Fim

    End Function

    Public Function CR_f77BuscaNomeUsr(pUsrID As String, ByRef pNomeUsr As String, ByRef pEmailUsr As String) As Boolean


        Dim mvarSelect As String = ""

        ' Every runtime error is skipped instead of reported. The result therefore stays False
        ' unless the found-row branch reaches its last assignment.
        On Error Resume Next

        ' inicialmente nega
        CR_f77BuscaNomeUsr = False

        pNomeUsr = ""
        pEmailUsr = ""

        mvarSelect = "SELECT * FROM SIS_USUARIO WHERE "
        ' The user id is upper-cased and quote-escaped before it is compared with Codigo.
        mvarSelect = mvarSelect & "Codigo = '" & Replace(UCase(pUsrID), "'", "''") & "'"

        Dim rs As ADODB.Recordset = HSIS.BDConexao.Execute(mvarSelect, , 0)


        If Not rs.EOF Then
            pNomeUsr = "" & rs.Fields("Nome").Value
            pEmailUsr = "" & rs.Fields("Email").Value
            ' Inside this branch Not rs.EOF is True, so this marks the user as found.
            CR_f77BuscaNomeUsr = Not rs.EOF
        End If

        If Not (rs Is Nothing) Then rs.Close()
        rs.Close()
        rs = Nothing
        Exit Function

    End Function

    ''' <summary>
    ''' Looks for candidate rows with status 0 or 1 in selection processes of the company that are
    ''' linked to requisitions with Situacao 2. It counts the matching rows and the distinct
    ''' processes. The other outputs end with the values of the last row. pNroRequisicoes and
    ''' pNroProcessos are only written when rows exist.
    ''' </summary>
    Public Function CR_f77BuscaRequisicao(pCodEmpresa As String, pCodPessoa As Integer, ByRef pNroRequisicoes As Short, ByRef pNroRequisicao As Integer, ByRef pNroVaga As Integer, ByRef pNroProcessos As Short, ByRef pCodProcesso As String) As Boolean

        ' Funcao que busca se o Candidato aguarda Requisicao(Historico) 'pNroRequisicao'

        Dim vSql As String
        Dim vRs As ADODB.Recordset
        Dim vReq As Short
        Dim vCodProces As String
        Dim vTotProc As Short


        On Error GoTo TrataErro

        ' SELECT * spans four tables. The field names read later must stay unique across them for
        ' Fields.Item to resolve.
        vSql = "SELECT * FROM RES_PROC_CANDIDATO, RES_PROC_SELETIVO, RES_PROC_SELETIVO_REQUIS,"
        vReq = 0
        vCodProces = ""
        vTotProc = 0
        CR_f77BuscaRequisicao = False
        pCodProcesso = ""


        vSql = vSql + " CES_QL_REQUISICAO_PESSOAL"
        vSql = vSql + " WHERE cnpCodPessoa = " & pCodPessoa
        vSql = vSql + " AND cnpCodProcesso = pslCodProcSeletivo"
        vSql = vSql + " AND pslCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        vSql = vSql + " AND pslCodEmpresa = psrCodEmpresa"
        vSql = vSql + " AND pslCodProcSeletivo = psrCodProcSeletivo"
        vSql = vSql + " AND psrCodEmpresa = CodEmpresa"
        vSql = vSql + " AND psrNroRequisicao = NroRequisicao"
        vSql = vSql + " AND (cnpStatus = 0 OR cnpStatus = 1)"
        vSql = vSql + " AND pslVincRequisVaga = 1"
        vSql = vSql + " AND Situacao = 2"
        ' Sorting by process keeps rows of one process together. Because of that, counting changes
        ' of process code equals counting distinct processes; unsorted rows would count a repeated
        ' process more than once.
        vSql = vSql + " ORDER BY psrCodProcSeletivo, psrNroRequisicao ASC"

        vRs = HSIS.BDConexao.Execute(vSql, , 0)


        If vRs.EOF Then
            CR_f77BuscaRequisicao = False
        Else
            CR_f77BuscaRequisicao = True
            ' Rows (P1,10), (P1,11), (P2,5) give 3 requisitions and 2 processes, and leave
            ' requisition 5 of P2 in the outputs.
            While Not vRs.EOF
                vReq = vReq + 1
                ' vCodProces starts empty, so the first row opens the first process count.
                If vRs.Fields.Item("psrCodProcSeletivo").Value <> vCodProces Then
                    vTotProc = vTotProc + 1
                    vCodProces = vRs.Fields.Item("psrCodProcSeletivo").Value
                End If
                pNroRequisicao = vRs.Fields.Item("psrNroRequisicao").Value
                pNroVaga = vRs.Fields.Item("NroVaga").Value
                pCodProcesso = vRs.Fields.Item("psrCodProcSeletivo").Value
                vRs.MoveNext()
            End While

            pNroRequisicoes = vReq
            pNroProcessos = vTotProc
        End If

TrataSaida:
        If (Not vRs Is Nothing) Then
            vRs.Close()
        End If

        vRs = Nothing
        Exit Function

' Errors are not reported here; the function simply returns False. Outputs already written before
' the error keep their values.
TrataErro:
        ' inicialmente nega
        CR_f77BuscaRequisicao = False
        Resume TrataSaida


    End Function
End Class
