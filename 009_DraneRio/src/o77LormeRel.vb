' Database lookups for payroll and holiday rules: each public function builds a SQL string by
' concatenation, runs it on HSIS.BDConexao, reads the resulting ADODB recordset and closes it at a
' shared exit label. String arguments are embedded with single quotes doubled, while numeric and
' date arguments are appended directly or through oLib.CR_FormatData for the active HSIS.BDClasse.
' CR_f77RegraOIT, CR_f77RegraOITFeriados and CR_f77VerifDiaNaoTrab apply one rule set: a person's
' eligibility, a holiday count over a period, and whether one date is a day off. The remaining
' functions are single-value readers that fall back to False, "" or 0 when no row is found or an
' error occurs, and some of them report the error through oErr.CR_TrataErros first.
Imports VBLibrary

Partial Friend Class o77LormeRel

    ''' <summary>
    ''' Returns True only when all three checks pass: the person's contract start is not later than
    ''' the date in parameter 14, some parameter 16 row equals the person's type, and some parameter
    ''' 17 row matches the person's company and branch. A null or invalid value in parameter 14 or
    ''' 15 ends the check at once with False. pTpRetornoFer is written as soon as a valid parameter
    ''' 15 row is read, so it can already hold 1 or 2 even when the final result is False.
    ''' </summary>
    Public Function CR_f77RegraOIT(ByVal pCodPessoa As Integer, _
                                                ByRef pTpRetornoFer As Short) As Boolean

        Dim sSql As String = ""

        On Error GoTo L_CR_f77RegraOIT_Err

        Dim rsFer As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim bAchouDtAdmissao, bAchouTpPessoa, bAchouLotacao As Boolean
        Dim wDtParam As Date

        CR_f77RegraOIT = False

        bAchouDtAdmissao = False
        bAchouTpPessoa = False
        bAchouLotacao = False

        sSql = "SELECT mteCodEmpresa, mteNroFilial, mteCodPessoa, pestipopessoa, pfuDtInicioContrato"
        sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_PESS, PESSOA_FUNC"
        sSql = sSql & " WHERE mteCodPessoa = pesCodPessoa"
        sSql = sSql & " AND pesCodPessoa = pfuCodPessoa"
        ' Only the first row returned is used, because rs is never advanced; a person with no
        ' external registration or no PESSOA_FUNC row gives False.
        sSql = sSql & " AND mteCodPessoa = " & pCodPessoa
        rs = HSIS.BDConexao.Execute(sSql)
        If rs.EOF Then GoTo L_CR_f77RegraOIT_Exit

        sSql = "SELECT * FROM PARAMETRO_FERIAS"
        ' The ordering makes parameter 14 run first, so an early exit skips the later rows.
        ' Several occurrences of 16 or 17 act as a list: any one match sets its flag, and the flag
        ' is never cleared.
        sSql = sSql & " WHERE (pfrNroParametro= 14  Or pfrNroParametro= 15 Or pfrNroParametro= 16 Or pfrNroParametro= 17)"
        sSql = sSql & " ORDER BY pfrNroParametro ASC, pfrNroOcorPar ASC"
        rsFer = HSIS.BDConexao.Execute(sSql)
        If rsFer.EOF Then GoTo L_CR_f77RegraOIT_Exit

        Do While Not rsFer.EOF

            Select Case rsFer.Fields("pfrNroParametro").Value

                Case 14 ' DATA DE ADMISSÃO

                    If IsNull6(rsFer.Fields("pfrValor").Value) Then GoTo L_CR_f77RegraOIT_Exit
                    If Not IsDate6(rsFer.Fields("pfrValor").Value) Then GoTo L_CR_f77RegraOIT_Exit

                    wDtParam = CDate6(rsFer.Fields("pfrValor").Value)

                    ' DateDiff counts days from the parameter date to the contract start. For
                    ' example, a parameter of 10 Jan and a start of 11 Jan give 1, which fails; a
                    ' start of 10 Jan gives 0, which passes.
                    If DateDiff6("d", wDtParam, rs.Fields("pfuDtInicioContrato").Value) > 0 Then GoTo L_CR_f77RegraOIT_Exit

                    bAchouDtAdmissao = True

                Case 15 ' TIPO RETORNO

                    If IsNull6(rsFer.Fields("pfrValor").Value) Then GoTo L_CR_f77RegraOIT_Exit
                    If Not IsNumeric6(rsFer.Fields("pfrValor").Value) Then GoTo L_CR_f77RegraOIT_Exit
                    ' Only the values 1 and 2 are accepted; anything else aborts with False before
                    ' the remaining parameters are read.
                    If rsFer.Fields("pfrValor").Value <> 1 And rsFer.Fields("pfrValor").Value <> 2 Then GoTo L_CR_f77RegraOIT_Exit

                    pTpRetornoFer = rsFer.Fields("pfrValor").Value

                Case 16 ' TIPO Pessoa

                    ' A null value in parameter 16 or 17 skips only that row and does not abort;
                    ' the loop continues with the next occurrence.
                    If IsNull6(rsFer.Fields("pfrValor").Value) Then GoTo L2

                    ' Verifica se achou Tipo de Pessoa

                    If Trim(rsFer.Fields("pfrValor").Value) = rs.Fields("pesTipoPessoa").Value Then bAchouTpPessoa = True

                Case 17 ' LOTACAO

                    ' The value is read as "company-branch". For example, "01 - 3" gives company
                    ' "01" (text before the dash, trimmed) and branch 3 (Val of the text after
                    ' it). A value with no dash makes Left get a length of -1, which raises an
                    ' error, so the function returns False through the error handler.
                    If IsNull6(rsFer.Fields("pfrValor").Value) Then GoTo L2

                    ' Verifica se achou Lotação

                    If Trim(Left(rsFer.Fields("pfrValor").Value, InStr(rsFer.Fields("pfrValor").Value, "-") - 1)) = rs.Fields("mteCodEmpresa").Value _
                       And Val(Mid(rsFer.Fields("pfrValor").Value, InStr(rsFer.Fields("pfrValor").Value, "-") + 1)) = rs.Fields("mteNroFilial").Value _
                    Then
                        bAchouLotacao = True
                    End If

            End Select

L2:         rsFer.MoveNext()

        Loop

        ' Somente será válido se todos os parâmetros forem encontrados

        If bAchouDtAdmissao And bAchouTpPessoa And bAchouLotacao Then
            CR_f77RegraOIT = True
        End If

L_CR_f77RegraOIT_Exit:

        ' Every path ends here, including early exits made before rsFer was opened; in those cases
        ' rsFer is still Nothing and is skipped.
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        If Not rsFer Is Nothing Then rsFer.Close()
        rsFer = Nothing

        Exit Function

L_CR_f77RegraOIT_Err:
        CR_f77RegraOIT = False
        ' Errors are reported and then resumed at the exit label, so both recordsets are still
        ' closed.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Regra OIT")
        Resume L_CR_f77RegraOIT_Exit
        Resume

    End Function

    ''' <summary>
    ''' Counts two kinds of days between pDtInicio and pDtFinal, both ends included. The first kind
    ''' is branch-calendar holidays (TipoOcorrencia 2) that oModObj.CR_f77VerificaFeriado does not
    ''' flag for the person. The second kind is type-2 days in the calendar of schedule pCodHorario.
    ''' pNroFeriados is assigned only on success, so after an error it keeps the caller's value and
    ''' the result is False.
    ''' </summary>
    Public Function CR_f77RegraOITFeriados(ByVal pCodEmp As String, _
                                                ByVal pNroFilial As Short, _
                                                ByVal pDtInicio As Date, _
                                                ByVal pDtFinal As Date, _
                                                ByVal pCodHorario As String, _
                                                ByVal pCodPessoa As Integer, _
                                                ByRef pNroFeriados As Short) As Boolean

        Dim sSql As String = ""

        On Error GoTo L_CR_f77RegraOITFeriados_Err

        Dim rs As ADODB.Recordset
        Dim rsFer As ADODB.Recordset
        Dim NroFeriados As Short

        CR_f77RegraOITFeriados = False
        NroFeriados = 0

        ' Verificar se Feriado Fixo ou Variável

        sSql = "SELECT * from FILIAL_CALENDARIO"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        sSql = sSql & " and NroFilial = " & pNroFilial
        sSql = sSql & " AND Dia BETWEEN " & oLib.CR_FormatData(pDtInicio, HSIS.BDClasse)
        sSql = sSql & " AND " & oLib.CR_FormatData(pDtFinal, HSIS.BDClasse)
        sSql = sSql & " AND TipoOcorrencia = 2"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then

            Do While Not rs.EOF

                ' The check receives P_EmpHorar rather than pCodEmp. A day adds to the count only
                ' when the check returns False.
                If Not oModObj.CR_f77VerificaFeriado(P_EmpHorar, rs.Fields("Dia").Value, pCodPessoa) Then NroFeriados = NroFeriados + 1

                rs.MoveNext()
                DoEvents6()

            Loop

        End If

        ' Verificar se Faz Parte do Horário

        sSql = "SELECT Count(HC.Dia) AS Soma FROM RGL_HORARIO_CALENDARIO HC,RGL_HORARIO H,EMPRESA_DESCRITOR"
        ' EMPRESA_DESCRITOR maps pCodEmp to dcrCodEmpHorar, and the schedule calendar is searched
        ' under that company code rather than under pCodEmp itself.
        sSql = sSql & " WHERE HC.CodEmpresa=H.CodEmpresa"
        sSql = sSql & " AND HC.CodGrupo=H.CodGrupo"
        sSql = sSql & " AND HC.CodEmpresa=dcrCodEmpHorar"

        sSql = sSql & " AND dcrCodEmpresa='" & Replace(pCodEmp, "'", "''") & "'"
        sSql = sSql & " AND H.CodHorario='" & Replace(pCodHorario, "'", "''") & "'"
        sSql = sSql & " AND HC.Dia BETWEEN " & oLib.CR_FormatData(pDtInicio, HSIS.BDClasse)
        sSql = sSql & " AND " & oLib.CR_FormatData(pDtFinal, HSIS.BDClasse)
        sSql = sSql & " AND HC.TipoOcorrencia=2"

        ' The first recordset is closed before rs is reused. rsFer is never opened in this
        ' function, so the exit code finds it as Nothing.
        rs.Close()
        rs = Nothing
        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            If Not IsNull6(rs.Fields("soma").Value) Then
                ' Count always returns one row, and the null test guards the value. For example, 2
                ' branch holidays that pass the check plus Soma = 3 give pNroFeriados = 5.
                NroFeriados = NroFeriados + rs.Fields("soma").Value
            End If
        End If

        pNroFeriados = NroFeriados

        CR_f77RegraOITFeriados = True

L_CR_f77RegraOITFeriados_Exit:

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        If Not rsFer Is Nothing Then rsFer.Close()
        rsFer = Nothing

        Exit Function

L_CR_f77RegraOITFeriados_Err:
        CR_f77RegraOITFeriados = False
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Retorno Regra OIT")
        Resume L_CR_f77RegraOITFeriados_Exit

    End Function

    ''' <summary>
    ''' Returns True only for a person type whose tppESTpRegimeTrab is 1 and a date that is a branch
    ''' holiday (TipoOcorrencia 2) or a type 1 or type 2 day in the calendar of schedule
    ''' pCodHorario. A missing type, a null regime or any other regime value returns False without
    ''' looking at the calendars.
    ''' </summary>
    Public Function CR_f77VerifDiaNaoTrab(ByVal pCodEmp As String, _
                                                            ByVal pNroFilial As Short, _
                                                            ByVal pData As Date, _
                                                            ByVal pCodHorario As String, _
                                                            ByVal pCodPessoa As Integer, _
                                                            ByVal pCodTpPes As String) As Boolean

        Dim sSql As String = ""

        On Error GoTo L_CR_f77VerifDiaNaoTrab_Err

        Dim rs As ADODB.Recordset
        Dim qOc As Short

        qOc = 0
        CR_f77VerifDiaNaoTrab = False

        ' Verificar Tipo Pessoa, se é Estatutário ou ...

        sSql = "SELECT * FROM TIPO_PESSOA "
        sSql = sSql & " WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF Then GoTo L_CR_f77VerifDiaNaoTrab_Exit
        If IsNull6(rs.Fields("tppESTpRegimeTrab").Value) Then GoTo L_CR_f77VerifDiaNaoTrab_Exit
        If rs.Fields("tppESTpRegimeTrab").Value <> 1 Then GoTo L_CR_f77VerifDiaNaoTrab_Exit

        ' Verificar se Feriado Fixo ou Variável

        sSql = "SELECT * FROM FILIAL_CALENDARIO"
        sSql = sSql & " WHERE CodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & pNroFilial
        sSql = sSql & " AND Dia = " & oLib.CR_FormatData(pData, HSIS.BDClasse)
        sSql = sSql & " AND (TipoOcorrencia = 2)"

        rs.Close()
        rs = Nothing
        ' While qOc is 1, an error in the branch-holiday query resumes at L2, so the
        ' schedule-calendar check still runs instead of the whole function failing.
        qOc = 1

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            CR_f77VerifDiaNaoTrab = True
            GoTo L_CR_f77VerifDiaNaoTrab_Exit
        End If

' qOc is reset here so that errors in the schedule query go to the normal report-and-exit handler.
L2:     qOc = 0

        ' Verificar se Faz Parte do Horário

        sSql = "SELECT HC.Dia FROM RGL_HORARIO_CALENDARIO HC,RGL_HORARIO H,EMPRESA_DESCRITOR"
        sSql = sSql & " WHERE HC.CodEmpresa=H.CodEmpresa"
        sSql = sSql & " AND HC.CodGrupo=H.CodGrupo"
        sSql = sSql & " AND HC.CodEmpresa=dcrCodEmpHorar"

        sSql = sSql & " AND dcrCodEmpresa='" & Replace(pCodEmp, "'", "''") & "'"
        sSql = sSql & " AND H.CodHorario='" & Replace(pCodHorario, "'", "''") & "'"
        sSql = sSql & " AND HC.Dia = " & oLib.CR_FormatData(pData, HSIS.BDClasse)
        sSql = sSql & " AND (HC.TipoOcorrencia=1 OR HC.TipoOcorrencia=2)"

        FechaRecordset(rs)
        rs = Nothing
        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then CR_f77VerifDiaNaoTrab = True

L_CR_f77VerifDiaNaoTrab_Exit:

        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

L_CR_f77VerifDiaNaoTrab_Err:
        ' This resume applies only to failures in the branch-holiday step marked by qOc.
        If qOc = 1 Then Resume L2
        CR_f77VerifDiaNaoTrab = False
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Verifica Dia Nao Trabalhado")
        Resume L_CR_f77VerifDiaNaoTrab_Exit

    End Function

    ''' <summary>
    ''' pEmpFilial is read in the same "company-branch" form used for parameter 17, e.g. "01 - 3"
    ''' selects company "01", branch 3. Any error, including an argument with no dash, returns ""
    ''' without being reported. When no row matches, nothing is assigned to the result.
    ''' </summary>
    Public Function CR_fGetUFfilial(ByVal pEmpFilial) As String

        Dim sSql As String = ""

        On Error GoTo L_CR_fGetUFfilial_Err
        Dim rs As ADODB.Recordset


        sSql = "SELECT filEndEstado FROM FILIAL "
        sSql = sSql & " WHERE filCodEmpresa = '" & Replace(Trim(Left(pEmpFilial, InStr(pEmpFilial, "-") - 1)), "'", "''") & "'"
        sSql = sSql & " AND filNroFilial = " & Val(Mid(pEmpFilial, InStr(pEmpFilial, "-") + 1))

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            CR_fGetUFfilial = rs.Fields("filEndEstado").Value
        End If

L_CR_fGetUFfilial_Exit:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

L_CR_fGetUFfilial_Err:
        CR_fGetUFfilial = ""
        Resume L_CR_fGetUFfilial_Exit

    End Function

    ''' <summary>
    ''' Returns the DefinedSize of the column at position pIndexCampo (ADO field indexes start at 0)
    ''' by fetching at most one row with the row-limit syntax of the active database. An empty table
    ''' or any error gives 0, and for a BDClasse not listed here sSql stays empty. pNomeTabela is
    ''' inserted unquoted, so it must be a bare table name.
    ''' </summary>
    Public Function CR_fGetSizeCampoSet(ByRef pNomeTabela As String, ByRef pIndexCampo As Integer) As Short
        Dim sWhere, sSql As String
        Dim rs As ADODB.Recordset
        sSql = ""
        On Error GoTo L_CR_fGetSizeCampoSet_Err
        CR_fGetSizeCampoSet = 0

        Select Case HSIS.BDClasse
            Case enumDB.Firebird, enumDB.SYBASE, enumDB.SQLSERVER
                sSql = "SELECT top 1 * FROM " & pNomeTabela
            Case enumDB.ORACLE
                sSql = "SELECT *  FROM " & pNomeTabela & " where rownum < 2"
            Case enumDB.iSeries
                sSql = "SELECT  * FROM " & pNomeTabela & " Limit 1"
        End Select

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then CR_fGetSizeCampoSet = rs.Fields(pIndexCampo).DefinedSize

L_CR_fGetSizeCampoSet_Exit:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function

L_CR_fGetSizeCampoSet_Err:
        CR_fGetSizeCampoSet = 0
        Resume L_CR_fGetSizeCampoSet_Exit
    End Function

    ''' <summary>
    ''' Returns the GPS mapped to the lotação at the given company and branch. With exactly one
    ''' match, its code and name are returned with True. With several matches, both outputs are
    ''' reset to 0 and "" but the result stays True, which marks the case as ambiguous. With no
    ''' match the result is False with 0 and "".
    ''' </summary>
    Public Function CR_fGetGPSPessoa(ByVal pEmp As String, _
                                                         ByVal pNroFilial As Short, _
                                                         ByVal pCodLot As String, _
                                                         ByRef pCodGPS As Short, _
                                                         ByRef pDenomGPS As String) As Boolean
        ' Verifica GPS relacionada à lotação
        Dim iQuant As Short
        Dim sSql As String = ""

        On Error GoTo L_CR_fGetGPSPessoa_Err
        Dim rs As ADODB.Recordset

        CR_fGetGPSPessoa = False

        pCodGPS = 0
        pDenomGPS = ""


        sSql = "SELECT * FROM GPS_MAPA, GPRS"
        sSql = sSql & " WHERE "
        sSql = sSql & " CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & pNroFilial
        sSql = sSql & " AND CodLotacao = '" & Replace(pCodLot, "'", "''") & "'"
        sSql = sSql & " AND CodEmpresa = grpCodEmpresa"
        sSql = sSql & " AND CodGPS = grpCodGRPS"


        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            iQuant = 0
            Do While Not rs.EOF
                iQuant = iQuant + 1
                ' The code is concatenated to "" and then converted to Short on assignment, so a
                ' non-numeric code raises an error and takes the error path.
                pCodGPS = "" & rs.Fields("GrpCodGRPS").Value
                pDenomGPS = "" & rs.Fields("grpDenominacao").Value

                CR_fGetGPSPessoa = True
                rs.MoveNext()
            Loop
            If iQuant > 1 Then
                pCodGPS = 0
                pDenomGPS = ""
                CR_fGetGPSPessoa = True

            End If

        End If

L_CR_fGetGPSPessoa_Exit:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

L_CR_fGetGPSPessoa_Err:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca GPS da Lotação")
        pCodGPS = 0
        pDenomGPS = ""
        CR_fGetGPSPessoa = False


        Resume L_CR_fGetGPSPessoa_Exit

    End Function

    ''' <summary>
    ''' Returns True when pCodGPS is among the GPS mapped to the lotação at that company and branch
    ''' and also exists in GPRS for the same company; otherwise, or on error, it returns False.
    ''' </summary>
    Public Function CR_fGetGPSValida(ByVal pEmp As String, _
                                                         ByVal pNroFilial As Short, _
                                                         ByVal pCodLot As String, _
                                                         ByVal pCodGPS As Short) As Boolean
        Dim sSql As String = ""

        On Error GoTo L_CR_fGetGPSValida_Err
        Dim rs As ADODB.Recordset

        CR_fGetGPSValida = False


        sSql = "SELECT * FROM GPS_MAPA, GPRS"
        sSql = sSql & " WHERE "
        sSql = sSql & " CodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND NroFilial = " & pNroFilial
        sSql = sSql & " AND CodLotacao = '" & Replace(pCodLot, "'", "''") & "'"
        sSql = sSql & " AND CodGPS = " & pCodGPS
        sSql = sSql & " AND CodEmpresa = grpCodEmpresa"
        sSql = sSql & " AND CodGPS = grpCodGRPS"


        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            CR_fGetGPSValida = True
        End If

L_CR_fGetGPSValida_Exit:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

L_CR_fGetGPSValida_Err:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Valida GPS da Lotação")
        CR_fGetGPSValida = False

        Resume L_CR_fGetGPSValida_Exit

    End Function

    ''' <summary>
    ''' Returns cahDenominacao for the subject, or "" when there is no row. Errors are neither
    ''' reported nor handled by a label, because of Resume Next.
    ''' </summary>
    Public Function CR_fGetHdrCarac(ByVal pAssunto As String) As String
        Dim sSql As String = ""
        On Error Resume Next
        Dim rs As ADODB.Recordset

        sSql = "SELECT * FROM CARACTERISTICA_HEADER "
        sSql = sSql & " WHERE cahCodAssunto='" & Replace(pAssunto, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF Then
            CR_fGetHdrCarac = ""
        Else
            CR_fGetHdrCarac = rs.Fields("cahDenominacao").Value
        End If

        rs.Close()
        rs = Nothing


        sSql = ""
        sSql = ""

    End Function

    ''' <summary>
    ''' Returns the cost center's ccuCodPatrAfetacao, where concatenation with "" turns a null into
    ''' "". No row or any error gives "", and nothing is reported.
    ''' </summary>
    Public Function CR_fGetjPatrAfetacaoCCusto(ByVal pEmp As String, ByVal pCodCCusto As String) As String

        Dim sSql As String = ""

        On Error GoTo L_CR_fGetjPatrAfetacaoCCusto_Err
        Dim rs As ADODB.Recordset


        sSql = "SELECT * FROM CENTRO_CUSTO "
        sSql = sSql & " WHERE ccuCodEmpresa = '" & Replace(pEmp, "'", "''") & "' "
        sSql = sSql & " AND ccuCodCentroCusto = '" & Replace(pCodCCusto, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF Then
            CR_fGetjPatrAfetacaoCCusto = ""
        Else
            CR_fGetjPatrAfetacaoCCusto = "" & rs.Fields("ccuCodPatrAfetacao").Value
        End If

L_CR_fGetjPatrAfetacaoCCusto_Exit:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing

        Exit Function

L_CR_fGetjPatrAfetacaoCCusto_Err:
        CR_fGetjPatrAfetacaoCCusto = ""

        Resume L_CR_fGetjPatrAfetacaoCCusto_Exit

    End Function

    ''' <summary>
    ''' Returns tflImprLiqZero for the company and payroll type. No row or a null value gives 0, and
    ''' errors are silently skipped because of Resume Next.
    ''' </summary>
    Public Function CR_fGetLiqZeroFolha(ByVal pEmp As String, ByVal pTpFol As String) As Short

        Dim sSql As String = ""

        On Error Resume Next
        Dim rs As ADODB.Recordset

        CR_fGetLiqZeroFolha = 0

        sSql = "SELECT * FROM TIPOFOLHA WHERE tflCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND tflCodFolha='" & Replace(pTpFol, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSql)

        If rs.EOF Then
            CR_fGetLiqZeroFolha = 0
        Else
            If IsNull6(rs.Fields("tflImprLiqZero").Value) Then
                CR_fGetLiqZeroFolha = 0
            Else
                CR_fGetLiqZeroFolha = rs.Fields("tflImprLiqZero").Value
            End If
        End If

        rs.Close()
        rs = Nothing

        sSql = ""

    End Function

    ''' <summary>
    ''' The join matches only the lotação code, and the company filter applies to LOTACAO. The
    ''' result is True even when no row is found, with both outputs left as "", so False means only
    ''' that an error occurred. When several rows match, the first one is used.
    ''' </summary>
    Public Function CR_fGetLotacaoPessoa(ByVal pCodPessoa As Integer, ByVal pEmp As String, ByRef pCodLot As String, ByRef pNomeLot As String) As Boolean

        Dim sSql As String = ""

        On Error GoTo L_CR_fGetLotacaoPessoa_Err
        Dim rs As ADODB.Recordset

        CR_fGetLotacaoPessoa = False

        pCodLot = ""
        pNomeLot = ""

        sSql = "SELECT lotCodLotacao, lotDenominacao "
        sSql = sSql & " FROM PESSOA_FUNC, LOTACAO "
        sSql = sSql & " WHERE pfuCodLotacao=lotCodLotacao"
        sSql = sSql & " AND lotCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
        sSql = sSql & " AND pfuCodPessoa = " & pCodPessoa

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            pCodLot = rs.Fields("lotCodlotacao").Value
            pNomeLot = rs.Fields("lotDenominacao").Value
        End If

        CR_fGetLotacaoPessoa = True

L_CR_fGetLotacaoPessoa_Exit:
        If Not rs Is Nothing Then rs.Close()
        rs = Nothing
        Exit Function

L_CR_fGetLotacaoPessoa_Err:
        Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Lotação do Coloaborador")
        pCodLot = ""
        pNomeLot = ""
        CR_fGetLotacaoPessoa = False
        Resume L_CR_fGetLotacaoPessoa_Exit

    End Function

End Class
