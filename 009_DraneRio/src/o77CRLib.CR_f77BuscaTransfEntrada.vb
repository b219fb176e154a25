' Reads personnel, access, selection-process and system-version data through the shared
' HSIS.BDConexao connection, builds each SQL text by string concatenation, and reports the result
' through the return value and ByRef parameters. Every method opens ADODB recordsets itself and
' closes them under a cleanup label, which both the normal path and the error path pass through.
' The transfer lookups answer with numeric codes: 1 means no qualifying movement, 2 or 3 classify
' the latest movement, and -1 means the shared error handler did not ask to continue or retry. The
' selection-process methods read counters from RES_PROC_SELETIVO and write them back.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Partial Friend Class o77CRLib
   
    ''' <summary>
    ''' Returns 1 when no entry movement exists, 2 when the most recent one is a TE, 3 when it is
    ''' CE, FE or IE, and -1 on an unrecovered error; pDataEntrada receives that movement's date, or
    ''' an empty string for code 1.
    ''' </summary>
    Public Function CR_f77BuscaTransfEntrada(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodPessoa As Integer, ByVal pDataReferencia As String, ByRef pDataEntrada As String) As Short
        ' Objetivos:    Retornar a data de entrada na empresa secundária, valida para
        '               a unidade pesquisada (pNroFilial recebido por parâmetro) e dentro
        '               do período de cedência
        On Error GoTo TrataErros

        Dim vtxt As String = ""
        Dim vRst As ADODB.Recordset

        ' Only entry movements of this person in the given company and unit count, up to and
        ' including the reference date; the descending sort puts the most recent one in the first
        ' row, which is the only row read.
        vtxt = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa = " & (pCodPessoa)
        vtxt = vtxt & " AND hmvCodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        vtxt = vtxt & " AND hmvnrofilial =" & CStr(pNroFilial)
        vtxt = vtxt & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        vtxt = vtxt & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
        ' oLib.CR_FormatData turns the reference date into a literal suited to the database type
        ' in HSIS.BDClasse, so the comparison works on whichever engine is connected.
        vtxt = vtxt & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(pDataReferencia, HSIS.BDClasse)
        vtxt = vtxt & " ORDER BY hmvDataMovimentacao DESC"

        vRst = HSIS.BDConexao.Execute(vtxt, , 0)

        If vRst.EOF Then
            CR_f77BuscaTransfEntrada = 1
            pDataEntrada = ""
        Else
            If vRst.Fields("hmvTipoMovimentacao").Value = "TE" Then
                CR_f77BuscaTransfEntrada = 2
                pDataEntrada = vRst.Fields("hmvDataMovimentacao").Value
            ElseIf (vRst.Fields("hmvTipoMovimentacao").Value = "IE" Or vRst.Fields("hmvTipoMovimentacao").Value = "FE" Or vRst.Fields("hmvTipoMovimentacao").Value = "CE") Then
                CR_f77BuscaTransfEntrada = 3
                pDataEntrada = vRst.Fields("hmvDataMovimentacao").Value
            Else
                ' Unreachable through the WHERE filter, which admits only the four entry types,
                ' but it keeps the output consistent with code 1.
                CR_f77BuscaTransfEntrada = 1
                pDataEntrada = ""
            End If
        End If

' Shared cleanup: reached after the normal path and through Resume from the handler, so the
' recordset is closed whichever way the function ends.
TrataErro:
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing

        vtxt = ""
        Exit Function
    TrataErros:
        ' The central handler decides the flow: an answer of 5 continues after the failing
        ' statement, 4 runs that statement again, and any other answer returns -1 after cleanup.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaTransferênciaEntrada")
            Case 5 : Resume Next
            Case 4 : Resume
        End Select

        CR_f77BuscaTransfEntrada = -1
        Resume TrataErro

    End Function
    ''' <summary>
    ''' Finds the most recent entry movement in the company, with no filter on unit, then confirms
    ''' that an exit movement from a different company happened on or before that entry date. It
    ''' returns 2 with the entry date when both exist, 1 with an empty date otherwise, and -1 on
    ''' error.
    ''' </summary>
    Public Function CR_f77BuscaTransfEntradaEmpresa(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodPessoa As Integer, ByVal pDataReferencia As String, ByRef pDataEntrada As String) As Short
        ' Objetivos:    Retornar a data de entrada na empresa secundária, valida para
        '               a unidade pesquisada (pNroFilial recebido por parâmetro) e dentro
        '               do período de cedência
        On Error GoTo TrataErros

        Dim vtxt As String = ""
        Dim vRst, vRst1 As Recordset

        vtxt = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa = " & (pCodPessoa)
        vtxt = vtxt & " AND hmvCodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        vtxt = vtxt & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
        vtxt = vtxt & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
        vtxt = vtxt & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(pDataReferencia, HSIS.BDClasse)
        vtxt = vtxt & " ORDER BY hmvDataMovimentacao DESC"

        vRst = HSIS.BDConexao.Execute(vtxt, , 0)

        If vRst.EOF Then
            CR_f77BuscaTransfEntradaEmpresa = 1
            pDataEntrada = ""
        Else
            ' The entry row found above stays open, because its date bounds this second query and
            ' is copied to pDataEntrada afterwards.
            vtxt = "SELECT * FROM HIST_MOVIMENTACAO WHERE hmvCodPessoa = " & (pCodPessoa)
            vtxt = vtxt & " AND hmvCodEmpresa <>'" & Replace(pCodEmpresa, "'", "''") & "'"
            vtxt = vtxt & " AND (hmvTipoMovimentacao ='CS' OR hmvTipoMovimentacao ='FS'"
            vtxt = vtxt & " Or hmvTipoMovimentacao ='IS' OR hmvTipoMovimentacao ='TS')"
            ' Example: if the latest entry is dated 10/03 and the person has a TS in another
            ' company dated 01/03, that row qualifies and the result is 2 with 10/03 as the date.
            vtxt = vtxt & " AND hmvDataMovimentacao <= " & oLib.CR_FormatData(CStr(vRst.Fields("hmvDataMovimentacao").Value), HSIS.BDClasse)
            vtxt = vtxt & " ORDER BY hmvDataMovimentacao DESC"

            vRst1 = HSIS.BDConexao.Execute(vtxt, , 0)

            If vRst1.EOF Then
                CR_f77BuscaTransfEntradaEmpresa = 1
                pDataEntrada = ""
            Else
                ' Only the existence of the exit row matters; its own date is not returned.
                CR_f77BuscaTransfEntradaEmpresa = 2

                pDataEntrada = vRst.Fields("hmvDataMovimentacao").Value
            End If
        End If

TrataErro:
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing

        ' Tested separately from vRst because vRst1 stays Nothing when the first query returned no
        ' rows.
        If Not vRst1 Is Nothing Then
            vRst1.Close()
        End If
        vRst1 = Nothing

        vtxt = ""
        Exit Function
    TrataErros:
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CR_f77BuscaTransfEntradaEmpresa")
            Case 5 : Resume Next
            Case 4 : Resume
        End Select

        CR_f77BuscaTransfEntradaEmpresa = -1
        Resume TrataErro

    End Function
    ''' <summary>
    ''' Puts in pDataEntrada the latest hltDataEntrada for the person in the given company, unit and
    ''' lotação that is not after the reference date. The function value is assigned only in the
    ''' error path, so a normal run returns the Short default of 0 whether or not a date was found,
    ''' and callers must test pDataEntrada.
    ''' </summary>
    Public Function CR_f77BuscaTransfEntradaLotacao(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodLotacao As String, ByVal pCodPessoa As Integer, ByVal pDataReferencia As String, ByRef pDataEntrada As String) As Short
        'Objetivos:    Retornar a data de entrada na lotação referente a transferência
        On Error GoTo TrataErros

        Dim vtxt As String = ""
        Dim vRst As ADODB.Recordset

        ' Cleared first so that a query with no rows, or an error, leaves no stale value in the
        ' caller's variable.
        pDataEntrada = ""

        vtxt = "SELECT hltDataEntrada FROM HIST_LOTACAO "
        vtxt = vtxt & " WHERE "
        vtxt = vtxt & " hltCodPessoa = " & CStr(pCodPessoa)
        vtxt = vtxt & " AND hltCodEmpresa ='" & Replace(pCodEmpresa, "'", "''") & "'"
        vtxt = vtxt & " AND hltNroFilial =" & CStr(pNroFilial)
        vtxt = vtxt & " AND hltCodLotacao ='" & Replace(pCodLotacao, "'", "''") & "'"

        vtxt = vtxt & " AND hltDataEntrada <= " & oLib.CR_FormatData(pDataReferencia, HSIS.BDClasse)
        vtxt = vtxt & " ORDER BY hltDataEntrada DESC"

        vRst = HSIS.BDConexao.Execute(vtxt, , 0)

        If Not vRst.EOF Then
            pDataEntrada = vRst.Fields("hltDataEntrada").Value
        End If

TrataErro:
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing

        vtxt = ""
        Exit Function
TrataErros:
        ' Same protocol as the other transfer lookups: 5 continues, 4 retries, and anything else
        ' returns -1.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaTransferênciaEntradaLotação")
            Case 5 : Resume Next
            Case 4 : Resume
        End Select

        CR_f77BuscaTransfEntradaLotacao = -1
        Resume TrataErro

    End Function
    ''' <summary>
    ''' Fills the four ByRef outputs with the previous access date, time, workstation and
    ''' failed-attempt count. It returns True whenever the lookup ran, even if the user has no row,
    ''' and False when SQL translation or the query fails.
    ''' </summary>
    Public Function CR_f77BuscaUltimoAcesso(ByVal pUsrCod As String, ByRef pData As String, ByRef pHora As String, ByRef pEstacao As String, ByRef pNroTentativas As String) As Boolean
        'Função para buscar os dados do último acesso do usuário ao sistema
        On Error GoTo busca_Senha_Err
        Dim D As String
        Dim r As ADODB.Recordset
        CR_f77BuscaUltimoAcesso = False
        pData = ""
        pHora = ""
        pEstacao = ""
        pNroTentativas = ""
        ' System administrators are stored in SIS_ADMIN and ordinary users in SIS_USUARIO, and the
        ' code is upper-cased before comparison in both cases.
        If HSIS.SysAdmin Then
            D = "SELECT * FROM SIS_ADMIN WHERE UserID = $[" & UCase(pUsrCod) & "]"
        Else
            D = "SELECT * FROM SIS_USUARIO WHERE Codigo = $[" & UCase(pUsrCod) & "]"

        End If
        With oSQL
            ' The $[...] text is not sent as written; oSQL.CR_Traduz converts it and exposes the
            ' result in CR_SQLGerado. When conversion fails, error 1019 is shown and the function
            ' jumps to cleanup, still returning False.
            If .CR_Traduz(D, False) Then
                r = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                oErr.CR_ExibeErros(1019, .CR_MsgErro, 16, "Tradução Sql", 0)
                GoTo busca_Senha_Fim
            End If
        End With
        If Not r.EOF Then
            ' Concatenating with an empty string turns a database Null into an empty string
            ' instead of raising an error.
            pData = "" & r.Fields("DataAcessoAnt").Value
            pHora = "" & r.Fields("HoraAcessoAnt").Value
            pEstacao = "" & r.Fields("EstacaoAcessoAnt").Value
            If VB6VariantMethods.IsNull6(r.Fields("TentativasSemSucessoAnt").Value) Then
                pNroTentativas = ""
            Else
                pNroTentativas = r.Fields("TentativasSemSucessoAnt").Value
            End If
        End If
        CR_f77BuscaUltimoAcesso = True
busca_Senha_Fim:
        ' r is still Nothing when translation failed, so this check keeps the cleanup from failing
        ' on that path.
        If Not r Is Nothing Then
            r.Close()
        End If
        r = Nothing
        Exit Function

busca_Senha_Err:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Senha Usuário")
        CR_f77BuscaUltimoAcesso = False
        Resume busca_Senha_Fim
    End Function

    ''' <summary>
    ''' Adds one to pslVagasDispCPreAdm of the given process by reading the current value and
    ''' writing value plus one. It returns True when the process is missing (nothing changes) and
    ''' False when any error occurs.
    ''' </summary>
    Public Function CR_f77CandAdmAprovProcSeletivo(ByVal pCodPessoa As Integer, ByVal pCodProcSeletivo As String) As Boolean
        'Objetivos:    Atualiza a quantidade de candidatos admitidos ao processo seletivo
        'pCodPessoa - Código do candidato a ser admitido ao processo seletivo
        'pCodProcSeletivo - Código do processo seletivo
        On Error GoTo Output_Err
        CR_f77CandAdmAprovProcSeletivo = True

        Dim vSQL As String = "SELECT * FROM RES_PROC_SELETIVO"
        Dim VRst As ADODB.Recordset
        Dim vnVagas As Short

        vSQL = vSQL & " WHERE pslCodProcSeletivo = '" & Replace(pCodProcSeletivo, "'", "''") & "'"

        VRst = HSIS.BDConexao.Execute(vSQL, , 0)

        If Not VRst.EOF Then

            ' A Null counter is treated as 0, so the first call stores 1.
            If VB6VariantMethods.IsNull6(VRst.Fields("pslVagasDispCPreAdm").Value) Then
                vnVagas = 0
            Else
                vnVagas = VRst.Fields("pslVagasDispCPreAdm").Value
            End If

            vnVagas = vnVagas + 1
            vSQL = "UPDATE RES_PROC_SELETIVO"
            vSQL = vSQL & " SET pslVagasDispCPreAdm=" & CStr(vnVagas)
            vSQL = vSQL & " WHERE pslCodProcSeletivo='" & Replace(pCodProcSeletivo, "'", "''") & "'"

            ' The -1 options value is passed to Execute for the UPDATE, while the SELECTs use 0.
            HSIS.BDConexao.Execute(vSQL, , -1)
        End If

Output_End:
        If Not VRst Is Nothing Then
            VRst.Close()
        End If
        VRst = Nothing

        Exit Function
Output_Err:
        CR_f77CandAdmAprovProcSeletivo = False
        Resume Output_End
    End Function

    ''' <summary>
    ''' Finds the person's selection process in PESSOA_CANDIDATO and records one admission on it. It
    ''' returns True also when the person or the process is not found, and False on any error.
    ''' </summary>
    Public Function CR_f77CandAdmProcSeletivo(ByVal pCodPessoa As Integer) As Boolean
        'Objetivos:    Atualiza a quantidade de candidatos admitidos ao processo seletivo
        'pCodPessoa - Código do candidato admitido ao processo seletivo

        On Error GoTo Output_Err
        CR_f77CandAdmProcSeletivo = True

        Dim vSQL As String = "SELECT pcaCodProcSeletivo FROM PESSOA_CANDIDATO"
        Dim VRst As Recordset
        Dim vcProcSel As String = ""
        Dim vnAdmit As Short
        Dim vnTotal As Short
        Dim vnVagas As Short
        Dim TotVagasDis As Short

        vSQL = vSQL & " WHERE pcaCodPessoa = " & CStr(pCodPessoa)

        VRst = HSIS.BDConexao.Execute(vSQL, , 0)

        If Not VRst.EOF Then
            If Not VB6VariantMethods.IsNull6(VRst.Fields("pcaCodProcSeletivo").Value) Then
                vcProcSel = VRst.Fields("pcaCodProcSeletivo").Value

                vSQL = "SELECT * FROM RES_PROC_SELETIVO"
                vSQL = vSQL & " WHERE pslCodProcSeletivo = '" & Replace(vcProcSel, "'", "''") & "'"

                ' The first recordset is closed before vRst is reused, so the single cleanup block
                ' only has to close the second query.
                VRst.Close()
                VRst = Nothing
                VRst = HSIS.BDConexao.Execute(vSQL, , 0)

                If Not VRst.EOF Then

                    ' Null counters count as 0 so that the arithmetic below always has numbers to
                    ' work with.
                    If VB6VariantMethods.IsNull6(VRst.Fields("pslTotalVagas").Value) Then
                        vnTotal = 0
                    Else
                        vnTotal = VRst.Fields("pslTotalVagas").Value
                    End If

                    If VB6VariantMethods.IsNull6(VRst.Fields("pslVagasAdmitidas").Value) Then
                        vnAdmit = 0
                    Else
                        vnAdmit = VRst.Fields("pslVagasAdmitidas").Value
                    End If

                    If VB6VariantMethods.IsNull6(VRst.Fields("pslVagasDispCPreAdm").Value) Then
                        vnVagas = 0
                    Else
                        vnVagas = VRst.Fields("pslVagasDispCPreAdm").Value
                    End If

                    ' Example: total 10, admitted 3 and pre-admission slots 2 become admitted 4,
                    ' available 10 - 4 = 6 and pre-admission slots 1.
                    vnAdmit = vnAdmit + 1
                    ' pslQtdeDisponivel is recomputed from the total instead of being decremented,
                    ' so it follows pslTotalVagas even if the stored value had drifted.
                    TotVagasDis = vnTotal - vnAdmit
                    vnVagas = vnVagas - 1
                    vSQL = "UPDATE RES_PROC_SELETIVO"
                    vSQL = vSQL & " SET pslVagasAdmitidas=" & CStr(vnAdmit) & ","
                    vSQL = vSQL & " pslQtdeDisponivel=" & CStr(TotVagasDis) & ","
                    vSQL = vSQL & " pslVagasDispCPreAdm=" & CStr(vnVagas)
                    vSQL = vSQL & " WHERE pslCodProcSeletivo='" & Replace(vcProcSel, "'", "''") & "'"

                    HSIS.BDConexao.Execute(vSQL, , -1)
                End If
            End If
        End If

Output_End:
        If Not VRst Is Nothing Then
            VRst.Close()
        End If
        VRst = Nothing

        Exit Function
Output_Err:
        CR_f77CandAdmProcSeletivo = False
        Resume Output_End
    End Function

    '# 150218 - Função para recuperar quantas pré admissões de certo processo seletivo
    '#          já foram aprovadas (já possuem data de admissão aprovada).
    Public Function CR_f77CandPreAdmProcSeletivo(ByVal pCodProcSeletivo As String) As Short
        'Objetivos:      recupera a quantidade de candidatos já pré-admitidos do processo seletivo
        'vSQL - variável SQL que irá receber os comandos
        'pvRst - recordset que irá receber o retorno das cláusulas SQL

        On Error GoTo Output_Err
        ' Counts candidates of the process that have an external registration flagged as candidate
        ' and an approved admission date, and returns 0 when there are none or when anything
        ' fails.
        CR_f77CandPreAdmProcSeletivo = 0

        ' The two tables are joined in the WHERE clause through mteCodPessoa = pcaCodPessoa.
        Dim vSQL As String = "SELECT Count(mteCodPessoa) AS NRC FROM MATRICULA_EXTERNA, PESSOA_CANDIDATO"
        Dim pvRst As Recordset

        vSQL = vSQL & " WHERE mteCodPessoa = pcaCodPessoa"
        vSQL = vSQL & " AND mteCandidato = 1"
        vSQL = vSQL & " AND pcaCodProcSeletivo = '" & Replace(pCodProcSeletivo, "'", "''") & "'"
        vSQL = vSQL & " AND pcaDataAdmAprovada  Is Not Null" 'Candidato aprovado
        pvRst = HSIS.BDConexao.Execute(vSQL, , 0)

        If pvRst.EOF Then
            CR_f77CandPreAdmProcSeletivo = 0
        Else
            If pvRst.Fields("NRC").Value = 0 Then
                CR_f77CandPreAdmProcSeletivo = 0
            Else
                ' The count goes into a Short; a value above 32767 raises an overflow, which the
                ' handler turns into 0.
                CR_f77CandPreAdmProcSeletivo = pvRst.Fields("NRC").Value
            End If
        End If

Output_End:
        If Not pvRst Is Nothing Then
            pvRst.Close()
        End If
        pvRst = Nothing
        Exit Function

Output_Err:
        CR_f77CandPreAdmProcSeletivo = 0
        Resume Output_End
    End Function

    '# 160218 - Função para recuperar quantas admissões de certo processo seletivo
    '#          já foram aprovadas
    Public Function CR_f77CandProcSeletivo(ByVal pCodProcSeletivo As String) As Short
        'Objetivos:      recupera a quantidade de candidatos já admitidos do processo seletivo
        'vSQL - variável SQL que irá receber os comandos
        'pvRst - recordset que irá receber o retorno das cláusulas SQL

        On Error GoTo Output_Err
        ' Same count as the pre-admission version, except that the candidate filter is pcaSituacao
        ' = 0 instead of an approved admission date; 0 is also the answer on error.
        CR_f77CandProcSeletivo = 0

        Dim vSQL As String = "SELECT Count(mteCodPessoa) AS NRC FROM MATRICULA_EXTERNA, PESSOA_CANDIDATO"
        Dim pvRst As Recordset

        vSQL = vSQL & " WHERE mteCodPessoa = pcaCodPessoa"
        vSQL = vSQL & " AND mteCandidato = 1"
        vSQL = vSQL & " AND pcaCodProcSeletivo = '" & Replace(pCodProcSeletivo, "'", "''") & "'"
        vSQL = vSQL & " AND pcaSituacao = 0" 'Candidato apto a ser contratado

        pvRst = HSIS.BDConexao.Execute(vSQL, , 0)

        If pvRst.EOF Then
            CR_f77CandProcSeletivo = 0
        Else
            If pvRst.Fields("NRC").Value = 0 Then
                CR_f77CandProcSeletivo = 0
            Else
                CR_f77CandProcSeletivo = pvRst.Fields("NRC").Value
            End If
        End If

Output_End:
        If Not pvRst Is Nothing Then
            pvRst.Close()
        End If
        pvRst = Nothing
        Exit Function

Output_Err:
        CR_f77CandProcSeletivo = 0
        Resume Output_End

    End Function

    ''' <summary>
    ''' Returns True only when CES_CARGO has a row for this company and cargo code; a missing row
    ''' and a query error both give False.
    ''' </summary>
    Public Function CR_f77CargoHabilitado(ByVal pEmp As String, ByVal pCodcargo As String) As Boolean
        'Funçao para indicar se o cargo está habilitado
        '   Objetivos:  Verifica se o cargo está habilitado
        '   parametros: empresa, código do cargo

        On Error GoTo Output_Err
        Dim vSQL As String
        Dim vRst As ADODB.Recordset
        vSQL = "SELECT CodCargo FROM CES_CARGO WHERE CodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        vSQL = vSQL & " AND CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"

        vRst = HSIS.BDConexao.Execute(vSQL, , 0)


        If vRst.EOF Then
            CR_f77CargoHabilitado = False
        Else
            CR_f77CargoHabilitado = True
        End If

Output_End:
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing

        Exit Function
Output_Err:
        CR_f77CargoHabilitado = False
        Resume Output_End

    End Function

    ''' <summary>
    ''' Fills pvtDbVersao from index 1 upward with one text per DB_VERSAO row, ordered by generation
    ''' date and then version; index 0 stays empty, so an empty table leaves a one-element array and
    ''' returns False.
    ''' </summary>
    Public Function CR_f77CarregaDBVersao(ByRef pvtDbVersao() As String) As Boolean
        ' Retorna uma array Listando a DATA CRIAÇÃO DE BD E VERSÃO do sistema
        On Error GoTo TrataErros

        Dim pvSQL As String = "SELECT * FROM DB_VERSAO ORDER BY dbvDataGeracao ASC, dbvVersao ASC"
        Dim vcVersao As String = ""
        Dim pvRst As ADODB.Recordset
        Dim vcChaveVerAux As String = ""
        Dim vcDataAux As String = ""
        Dim viAno As Short
        Dim vnCont As Short

        pvRst = HSIS.BDConexao.Execute(pvSQL, , 0)

        vnCont = 0

        CR_f77CarregaDBVersao = False

        ReDim pvtDbVersao(0)

        If Not pvRst.EOF Then

            While Not pvRst.EOF
                vnCont = vnCont + 1
                ' The array grows by one element per row, so on return its upper bound equals the
                ' number of rows read.
                ReDim Preserve pvtDbVersao(vnCont)

                vcChaveVerAux = "" & pvRst.Fields("dbvVersao").Value

                vcDataAux = VB6Methods.Format6(CStr("") & pvRst.Fields("dbvDataGeracao").Value, "dd/mm/yyyy", 0, 0)

                ' viAno holds the position of SP in the version key and decides how the text is
                ' built.
                viAno = InStr(vcChaveVerAux, "SP")

                If viAno > 4 Then
                    ' Example: key 30105SP2 has SP at position 6, so the prefix is 3.0.10 and the
                    ' entry becomes 3.0.10(SP2) - followed by the date.
                    vcVersao = Left(vcChaveVerAux, 1) & "." & Mid(vcChaveVerAux, 2, 1) & "." & Mid(vcChaveVerAux, 3, 2)
                End If

                ' When SP is at position 4 or earlier, the prefix is not rebuilt and this text is
                ' added to the value left from the previous row. When SP is absent, viAno is 0,
                ' Mid raises an error and the whole load returns False.
                vcVersao = vcVersao & "(" & Mid(vcChaveVerAux, viAno) & ") - " & vcDataAux

                pvtDbVersao(vnCont) = vcVersao

                pvRst.MoveNext()

            End While

            CR_f77CarregaDBVersao = True

        End If

TrataErro:
        If Not pvRst Is Nothing Then
            pvRst.Close()
        End If
        pvRst = Nothing

        Exit Function
TrataErros:
        CR_f77CarregaDBVersao = False
        Resume TrataErro

    End Function
    ''' <summary>
    ''' Fills pvtDbVersao from index 1 with one text per SIS_CONTROLE_SERVICO row, version, service
    ''' number and execution date as dd/mm/yyyy, and returns True only if at least one row was read;
    ''' index 0 stays empty.
    ''' </summary>
    Public Function CR_f77CarregaServAtlAdic(ByRef pvtDbVersao() As String) As Boolean
        ' Retorna uma array Listando os serviços adicionais de Atualização
        On Error GoTo TrataErros

        Dim pvSQL As String = "SELECT * FROM SIS_CONTROLE_SERVICO ORDER BY Versao ASC, NroServico ASC"
        Dim vcVersao As String = ""
        Dim pvRst As ADODB.Recordset
        Dim vnCont As Short

        pvRst = HSIS.BDConexao.Execute(pvSQL, , 0)

        vnCont = 0

        CR_f77CarregaServAtlAdic = False

        ReDim pvtDbVersao(0)

        If Not pvRst.EOF Then

            While Not pvRst.EOF
                vnCont = vnCont + 1
                ReDim Preserve pvtDbVersao(vnCont)

                ' Date formatting goes through Format6 on the text form of the field, so a Null
                ' date comes out as an empty date part.
                vcVersao = pvRst.Fields("versao").Value & " - " & pvRst.Fields("NroServico").Value & " " & VB6Methods.Format6(CStr("") & pvRst.Fields("DataExecucao").Value, "dd/mm/yyyy", 0, 0)

                pvtDbVersao(vnCont) = vcVersao

                pvRst.MoveNext()

            End While

            CR_f77CarregaServAtlAdic = True

        End If

TrataErro:
        If Not pvRst Is Nothing Then
            pvRst.Close()
        End If
        pvRst = Nothing

        Exit Function
TrataErros:
        CR_f77CarregaServAtlAdic = False
        Resume TrataErro
    End Function
    ''' <summary>
    ''' Returns, as text inside an Object, the end date of the vacation period with the most recent
    ''' start date, or an empty string when the person has none or the query fails.
    ''' </summary>
    Public Function CR_f77DtUldDiaGozoFerias(ByVal pCodPessoa As Integer) As Object
        'Objetivos:    Buscar a data de fim de gozo do último gozo de férias que o servidor
        '              usufruiu
        On Error GoTo Output_Err
        CR_f77DtUldDiaGozoFerias = ""

        Dim vSQL As String = ""
        Dim vRst As ADODB.Recordset

        vSQL = "SELECT * FROM HIST_FERIAS_GOZO  "
        vSQL = vSQL & " WHERE hfgCodPessoa=" & CStr(pCodPessoa)
        vSQL = vSQL & " ORDER BY hfgInicUsofruicao DESC"

        vRst = HSIS.BDConexao.Execute(vSQL, , 0)

        If Not vRst.EOF Then
            ' Only the first row of the descending sort on the start date is read; concatenating
            ' with an empty string turns a Null end date into an empty string.
            CR_f77DtUldDiaGozoFerias = "" & vRst.Fields("hfgFimUsofruicao").Value
        End If

Output_End:
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing

        Exit Function

Output_Err:
        CR_f77DtUldDiaGozoFerias = ""
        Resume Output_End

    End Function

    ''' <summary>
    ''' True means that a SIS_CONTROLE_SERVICO row exists for this version and service number; a
    ''' missing row or a failed query gives False.
    ''' </summary>
    Public Function CR_f77ExecutouServico(ByVal pVersao As String, ByVal pNroServico As Short) As Boolean
        ' Retorna TRUE OU FALSE caso o serviço como parametro  da função foi executado...
        Dim vbExecutou As Boolean
        Dim vRst As ADODB.Recordset
        Dim pvSQL As String = "SELECT * FROM SIS_CONTROLE_SERVICO WHERE Versao = '" & Replace(pVersao, "'", "''") & "' AND NroServico = " & pNroServico

        On Error GoTo TrataErros

        vRst = HSIS.BDConexao.Execute(pvSQL, , 0)

        If Not vRst.EOF Then
            vbExecutou = True
        End If
TrataErro:
        ' Copied from vbExecutou under the label so that the normal path and the error path both
        ' set the return value from the same place.
        CR_f77ExecutouServico = vbExecutou
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing
        Exit Function
TrataErros:
        vbExecutou = False
        Resume TrataErro
    End Function

    ''' <summary>
    ''' Probes for a column by selecting it; if the statement runs, the answer is True, and any
    ''' error, including a missing table or an unknown column, gives False.
    ''' </summary>
    Public Function CR_f77ExisteColunaTabela(ByVal pTabela As String, ByVal pColuna As String) As Boolean
        ' Retorna TRUE se existe a coluna passada como parametro...
        Dim vRst As ADODB.Recordset
        ' Table and column names are concatenated without quoting, so they must already be valid
        ' identifiers for the connected database.
        Dim pvSQL As String = "SELECT " & pColuna & " FROM " & pTabela
        On Error GoTo TrataErros

        vRst = HSIS.BDConexao.Execute(pvSQL, , 0)
        CR_f77ExisteColunaTabela = True
TrataErro:
        If Not vRst Is Nothing Then
            vRst.Close()
        End If
        vRst = Nothing

        Exit Function
TrataErros:
        CR_f77ExisteColunaTabela = False
        Resume TrataErro
    End Function


End Class
