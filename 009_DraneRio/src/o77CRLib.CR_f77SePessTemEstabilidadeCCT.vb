Imports VBLibrary

Partial Class o77CRLib


    ''' <summary>
    ''' Warns the operator when a dismissal date falls inside a collective-agreement window before
    ''' the union anniversary, or inside a window after the date returned by
    ''' CR_f77DtUldDiaGozoFerias. The result does not report whether protection was found: it is
    ''' True whenever the routine finishes without error, including when no window matches. It is
    ''' False only when the error branch runs.
    ''' </summary>
    Public Function CR_f77SePessTemEstabilidadeCCT(pCodPessoa As Integer, _
                                                   pDtDemissao As Date, _
                                                   pTpAvPrevio As Short) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_f77SePessTemEstabilidadeCCT                                 |
        '| Objetivo...: Verifica se a pessoa possui estabilidade pela Convenção Coletiva|
        '|              de Trabalho                                                     |
        '| Parâmetros.: pCodPessoa, pDtDemissao, pTpAvPrevio                            |
        '| Retorno....: True/False                                                      |
        '| Alterações.: 01/10/2007                                                      |
        '*------------------------------------------------------------------------------*
        Dim rsRs As ADODB.Recordset
        Dim sSql As String = ""

        ' The computed dates are kept as Object because they hold dd/mm/yyyy text from Format6 or
        ' a Date from DateAdd6. IsDate6 checks each one before it is compared.
        Dim dDtInicio As Object = Nothing
        Dim dDtFim As Object = Nothing
        Dim dDtInicioFerias As Object = Nothing
        Dim dDtTerminoFerias As Object = Nothing

        ' rsRs stays Nothing if the column check skips the query or an error occurs before it, and
        ' the cleanup at Saida depends on that.
        On Error GoTo TrataErro

        '--BDGI2000001882 - 30/10/2007 - Considerar estabilidade somente se coluna existir
        If oModObj.CR_f77ExisteColunaTabela("SINDICATO_PARAM_GERAIS", "spgParametro") Then

            sSql = ""
            ' Joins the external registration, employee and union rows for the person, and only
            ' the first row is used. With no matching row, no window is checked and the result is
            ' still True.
            sSql = sSql & " SELECT mteNomeExtenso, pffCodSindicato, sinDataDissidio FROM MATRICULA_EXTERNA, PESSOA_FIS_FUNC, SINDICATO"
            sSql = sSql & " WHERE mteCodPessoa = " & pCodPessoa
            sSql = sSql & " AND pffCodPessoa = mteCodPessoa"
            sSql = sSql & " AND pffCodSindicato = sinCodSindicato"
            rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
            If Not rsRs.EOF Then
                ' Window start is built in three steps. The first six characters of
                ' sinDataDissidio are joined with the year of the dismissal date to form the
                ' anniversary in that year. Union parameter 20 is then read as a number of days
                ' and subtracted. Val turns an empty or non-numeric parameter into 0, so a missing
                ' parameter puts the start on the anniversary itself.
                dDtInicio = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -CDbl(Val(CR_fGetParamSindicato(VB6SpecialMethods.ByVal6(rsRs.Fields("pffCodSindicato").Value), 20))), _
                                             Left(rsRs.Fields("sinDataDissidio").Value, 6) & _
                                             Year(VB6Methods.CDate6(pDtDemissao))), "dd/mm/yyyy", 0, 0)
                If VB6Methods.IsDate6(dDtInicio) Then
                    ' The window ends the day before the anniversary. With parameter 20 = 30, the
                    ' window covers the 30 days before the anniversary. With 0, the start falls
                    ' after the end, so no dismissal date can match and no warning appears.
                    dDtFim = VB6VariantMethods.DateAdd6("d", -1, _
                                    VB6Methods.Format6(Left(rsRs.Fields("sinDataDissidio").Value, 6) & _
                                        Year(VB6Methods.CDate6(pDtDemissao)), "dd/mm/yyyy", 0, 0))
                End If
                ' dDtFim is only set when dDtInicio was a date, so both are tested before
                ' comparing.
                If VB6Methods.IsDate6(dDtInicio) And VB6Methods.IsDate6(dDtFim) Then
                    ' Both ends are inclusive: dismissal on the start day or on the day before the
                    ' anniversary triggers the warning.
                    If pDtDemissao >= VB6Methods.CDate6(dDtInicio) And pDtDemissao <= VB6Methods.CDate6(dDtFim) Then
                        ' pTpAvPrevio only picks the dialog title, 1 for the indemnified notice
                        ' and any other value for the worked notice. The message text is the same
                        ' either way.
                        If pTpAvPrevio = 1 Then
                            VB6Methods.MsgBox6("ATENÇÃO - O Colaborador(a) " & UCase(rsRs.Fields("mteNomeExtenso").Value) & " possui estabilidade de acordo coletivo no período de " & dDtInicio & " a " & dDtFim & "!", vbInformation, "Aviso Prévio Indenizado")
                        Else
                            VB6Methods.MsgBox6("ATENÇÃO - O Colaborador(a) " & UCase(rsRs.Fields("mteNomeExtenso").Value) & " possui estabilidade de acordo coletivo no período de " & dDtInicio & " a " & dDtFim & "!", vbInformation, "Aviso Prévio Trabalhado")
                        End If
                    End If
                End If
                ' The second window starts from the date returned by CR_f77DtUldDiaGozoFerias for
                ' the person, normalised to dd/mm/yyyy text.
                dDtInicioFerias = VB6Methods.Format6(CR_f77DtUldDiaGozoFerias(pCodPessoa), "dd/mm/yyyy", 0, 0)
                If VB6Methods.IsDate6(dDtInicioFerias) Then
                    ' The end is computed from the unshifted date plus union parameter 10 days, so
                    ' it must run before the one-day shift below. With parameter 10 = 30, the
                    ' window is the day after the base date through 30 days after it, that is 30
                    ' days inclusive. With a missing parameter, Val gives 0, the end equals the
                    ' base date, and the shifted start is later, so nothing matches.
                    dDtTerminoFerias = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", CDbl(Val(CR_fGetParamSindicato(VB6SpecialMethods.ByVal6(rsRs.Fields("pffCodSindicato").Value), 10))), dDtInicioFerias), "dd/mm/yyyy", 0, 0)
                End If
                ' Moving the start one day after the base date leaves the base date itself outside
                ' the window.
                If VB6Methods.IsDate6(dDtInicioFerias) Then
                    dDtInicioFerias = VB6VariantMethods.DateAdd6("d", 1, dDtInicioFerias)
                End If
                If VB6Methods.IsDate6(dDtInicioFerias) And VB6Methods.IsDate6(dDtTerminoFerias) Then
                    ' Inclusive on both ends, like the agreement window.
                    If pDtDemissao >= VB6Methods.CDate6(dDtInicioFerias) And pDtDemissao <= VB6Methods.CDate6(dDtTerminoFerias) Then
                        VB6Methods.MsgBox6("ATENÇÃO - O Colaborador(a) " & UCase(rsRs.Fields("mteNomeExtenso").Value) & " possui estabilidade de férias no período de " & dDtInicioFerias & " a " & dDtTerminoFerias & "!", vbInformation, "Férias")
                    End If
                End If
            End If

        End If

        CR_f77SePessTemEstabilidadeCCT = True

Saida:
        ' Runs on both the normal and the error path, because the error branch resumes here.
        If Not rsRs Is Nothing Then rsRs.Close()
        rsRs = Nothing
        sSql = ""
        Exit Function

TrataErro:
        '--Verifica erro----------------------------------------------------------------
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica EstabilidadeCCT")
        CR_f77SePessTemEstabilidadeCCT = False
        ' Resume clears the error state and sends control through the recordset cleanup.
        Resume Saida

    End Function

    ''' <summary>
    ''' Returns 1 when a vacation record covers pData, 0 when none does or the person has no
    ''' records, and -1 on error. Callers must compare with 1 rather than test for nonzero, since -1
    ''' is nonzero as well.
    ''' </summary>
    Public Function CR_fSePessTemFerias(pCodPessoa As Integer, _
                                        pData As Object) As Short
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fSePessTemFerias                                             |
        '| Objetivo...: Verifica se a pessoa está de férias na data informada.          |
        '|                                                                              |
        '| Retorno....: CInt - 0=Nao em Férias                                          |
        '|                     1=Em Férias                                              |
        '|                    -1=Erro                                                   |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim rsRs As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataErro
        ' Starts at 0 so an empty result set or a full loop without a match returns "not on
        ' vacation".
        Dim cRet As Short = 0
        sSql = "SELECT * FROM HIST_FERIAS_GOZO "
        sSql = sSql & " WHERE hfgCodPessoa = " & pCodPessoa
        sSql = sSql & " ORDER BY hfgInicUsofruicao DESC "
        ' pCodPessoa is an Integer, so concatenating it cannot break the SQL literal.
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rsRs.EOF Then
            Do While Not rsRs.EOF
                ' A record counts when pData is on or after its start of use and earlier than its
                ' return date. The sort
                ' order only changes which record stops the loop, not the result.
                If VB6VariantMethods.DateDiff6("d", rsRs.Fields("hfgDataRetorno").Value, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 _
                   And VB6VariantMethods.DateDiff6("d", rsRs.Fields("hfgInicUsofruicao").Value, pData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
                    ' One covering record is enough, so the loop stops at the first match.
                    cRet = 1
                    Exit Do
                End If
                rsRs.MoveNext()
            Loop
        End If

        CR_fSePessTemFerias = cRet

Saida:
        If Not rsRs Is Nothing Then
            rsRs.Close()
        End If
        rsRs = Nothing
        sSql = ""
        Exit Function

TrataErro:
        '=== Verifica erro ============================================================
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Férias")
        ' -1 separates a failed query from a person who is simply not on vacation.
        CR_fSePessTemFerias = -1
        Resume Saida
    End Function

    ''' <summary>
    ''' True when some vacation record ended strictly before pData while its return date is strictly
    ''' after pData, meaning the vacation is over but the person is not yet due back. pData on the
    ''' end date or on the return date itself does not count.
    ''' </summary>
    Public Function CR_f77PessFeriasNaoRetornou(pCodPessoa As Integer, _
                                                pData As Object) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_f77PessFeriasNaoRetornou                                     |
        '| Objetivo...: Verifica se a pessoa terminou as férias e ainda não retornou    |
        '|              na data informada.                                              |
        '| Retorno....: True/False                                                      |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim rsRs As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataErro
        ' The default False covers both an empty result and any path that skips the assignment
        ' below.
        CR_f77PessFeriasNaoRetornou = False
        sSql = "SELECT * FROM HIST_FERIAS_GOZO "
        sSql = sSql & " WHERE hfgCodPessoa = " & pCodPessoa
        ' The date literal is produced by oLib.CR_FormatData according to ZENTATRA.BDClasse, so
        ' the same code builds SQL for whichever database class the connection reports.
        sSql = sSql & " AND hfgFimUsofruicao < " & oLib.CR_FormatData(pData, ZENTATRA.BDClasse)
        sSql = sSql & " AND hfgDataRetorno > " & oLib.CR_FormatData(pData, ZENTATRA.BDClasse)
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rsRs.EOF Then
            CR_f77PessFeriasNaoRetornou = True
        End If

Saida:
        If Not rsRs Is Nothing Then
            rsRs.Close()
        End If
        rsRs = Nothing
        sSql = ""
        Exit Function

TrataErro:
        '=== Verifica erro ============================================================
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Retorno Férias")
        CR_f77PessFeriasNaoRetornou = False
        Resume Saida
    End Function

    ''' <summary>
    ''' Returns the spgParametro text for one union and parameter code. It returns empty text when
    ''' no row exists or any error occurs. Callers such as the CCT check pass the result to Val,
    ''' which makes an absent parameter read as 0 days.
    ''' </summary>
    Public Function CR_fGetParamSindicato(ByRef pCodSindicato As String, _
                                          ByRef pCopParametro As Integer) As String
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fGetParamSindicato                                           |
        '| Objetivo...: Retorna o vpr do parâmetro do sindicato + parâmetro geral       |
        '|                                                                              |
        '| Parâmetros.: pCodSindicato - Cód. do sindicato da pessoa (UM POR FILIAL)     |
        '|              pCopParametro - Código do parâmetro                             |
        '|                                                                              |
        '| Retorno....: C/String (Conteúdo do parâmetro)                                |
        '|                                                                              |
        '| Criação....: 06/09/2005                                                      |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim rsRs As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataErro
        CR_fGetParamSindicato = ""
        sSql = ""
        sSql = sSql & " SELECT spgParametro FROM SINDICATO_PARAM_GERAIS"
        ' Single quotes are doubled so the union code stays inside its SQL string literal.
        sSql = sSql & " WHERE spgCodSindicato = '" & Replace(pCodSindicato, "'", "''") & "'"
        sSql = sSql & " AND spgCodParam = " & pCopParametro
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rsRs.EOF Then
            ' Prefixing "" turns a Null column value into empty text instead of raising an error.
            CR_fGetParamSindicato = "" & rsRs.Fields("spgParametro").Value
        Else
            CR_fGetParamSindicato = ""
        End If

Saida:
        If Not rsRs Is Nothing Then
            rsRs.Close()
        End If
        rsRs = Nothing
        sSql = ""
        Exit Function

' Errors are not reported through oErr here, so a failed lookup looks the same to callers as a
' parameter that is not set.
TrataErro:
        CR_fGetParamSindicato = ""
        Resume Saida
    End Function

    ''' <summary>
    ''' True when the person has a leave record of the given type whose start is on or before pData
    ''' and whose return is on or after it, both inclusive.
    ''' </summary>
    Public Function CR_fSePessTemTermEstabInf(pCodPessoa As Integer, _
                                               pTipoAfastamento As String, _
                                               pData As Object) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fSePessTemTermEstabInf                                       |
        '| Objetivo...: Retorna se a pessoa está em um tipo de Afastamento              |
        '|                                                                              |
        '| Parâmetros.: pCodPessoa, pTipoAfastamento, pData                             |
        '|                                                                              |
        '| Retorno....: C/True = Está em Afastamento                                    |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim rsRs As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataErro
        CR_fSePessTemTermEstabInf = False
        sSql = "SELECT * FROM HIST_AFASTAMENTO WHERE"
        sSql = sSql & " hafCodPessoa=" & pCodPessoa
        sSql = sSql & " AND hafDataRetorno >= " & oLib.CR_FormatData(pData, ZENTATRA.BDClasse)
        sSql = sSql & " AND hafDataInicioAfast <= " & oLib.CR_FormatData(pData, ZENTATRA.BDClasse)
        sSql = sSql & " AND hafTipoAfastamento = '" & Replace(pTipoAfastamento, "'", "''") & "'"
        ' Only EOF is tested, so the sort order has no effect on the result.
        sSql = sSql & " ORDER BY hafDataRetorno DESC"
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rsRs.EOF Then
            CR_fSePessTemTermEstabInf = True
        End If

Saida:
        If Not rsRs Is Nothing Then
            rsRs.Close()
        End If
        rsRs = Nothing
        sSql = ""
        Exit Function

TrataErro:
        '=== Verifica erro ============================================================
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Afastamento/Term.Estabilidade")
        CR_fSePessTemTermEstabInf = False
        Resume Saida
    End Function

    ''' <summary>
    ''' Writes pNome as the full name on the person's external registration row. It returns True
    ''' once the UPDATE runs, even if no row has that mteCodPessoa.
    ''' </summary>
    Public Function CR_fSetNomeExtenso(pCodPess As Integer, _
                                       pNome As String) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fSetNomeExtenso                                              |
        '| Objetivo...: Altera o nome por extenso                                       |
        '|                                                                              |
        '| Parâmetros.: pCodPess, pNome                                                 |
        '|                                                                              |
        '| Retorno....: C/True                                                          |
        '|                                                                              |
        '| Criação....: 15/01/2003                                                      |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim sSql As String = ""

        On Error GoTo TrataErro
        ' A blank or space-only name leaves the function with the Boolean default False and no
        ' update is made.
        If Trim(pNome) = "" Then Exit Function
        sSql = "UPDATE MATRICULA_EXTERNA "
        ' The name passes through oLib.CR_fCheckTexto before it is placed inside the quoted SQL
        ' literal.
        sSql = sSql & " SET mteNomeExtenso='" & oLib.CR_fCheckTexto(pNome) & "'"
        sSql = sSql & " WHERE mteCodPessoa=" & pCodPess
        ZENTATRA.BDConexao.Execute(sSql)
        Return True

Saida:
        Exit Function

TrataErro:
        '=== Verifica erro ============================================================
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Alteração do Nome")
        CR_fSetNomeExtenso = False
        Resume Saida
    End Function

    ''' <summary>
    ''' Sets or clears the mteReserva marker on the person's external registration row. It returns
    ''' True once the UPDATE runs, whether or not a row matched.
    ''' </summary>
    Public Function CR_fSetRegOcup(pCodPess As Integer, _
                                   pTpInf As Short) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fSetRegOcup                                                  |
        '| Objetivo...: Marca ou desmarca status de registro ocupado                    |
        '|                                                                              |
        '| Parâmetros.: pCodPess,pTpInf                                                 |
        '|                                                                              |
        '| Retorno....: C/True                                                          |
        '|                                                                              |
        '| Criação....: 30/01/2003                                                      |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim sSql As String = ""

        On Error GoTo TrataErro
        sSql = "UPDATE MATRICULA_EXTERNA "
        ' Only pTpInf = 1 sets the marker to 'X'. Any other value, not just 0, clears it to Null.
        If pTpInf = 1 Then 'Marca
            sSql = sSql & " SET mteReserva='X'"
        Else 'Desmarca
            sSql = sSql & " SET mteReserva=Null"
        End If
        sSql = sSql & " WHERE mteCodPessoa=" & pCodPess
        ZENTATRA.BDConexao.Execute(sSql)
        Return True

Saida:
        Exit Function

TrataErro:
        '=== Verifica erro ============================================================
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Registro Ocupado")
        CR_fSetRegOcup = False
        Resume Saida
    End Function

    ''' <summary>
    ''' The system counts as initialised as soon as PARAMETRO_INSTALACAO has at least one row. The
    ''' content of the row is not examined.
    ''' </summary>
    Public Function CR_fSistemaInicializado() As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fSistemaInicializado                                         |
        '| Objetivo...: Retorna se o sistema já foi inicializado                        |
        '|                                                                              |
        '| Parâmetros.: NULL                                                            |
        '|                                                                              |
        '| Retorno....: True/False                                                      |
        '|                                                                              |
        '| Criação....: 04/07/2002                                                      |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim rsRs As ADODB.Recordset
        Dim sSql As String

        On Error GoTo TrataErro

        sSql = "SELECT * FROM PARAMETRO_INSTALACAO"
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If rsRs.EOF = True Then
            CR_fSistemaInicializado = False
        Else
            CR_fSistemaInicializado = True
        End If

Saida:
        If Not rsRs Is Nothing Then rsRs.Close()
        rsRs = Nothing
        Exit Function

TrataErro:
        ' Any error, including a missing table, is treated as "not initialised" without being
        ' reported through oErr.
        CR_fSistemaInicializado = False
        Resume Saida

    End Function

    ''' <summary>
    ''' Copies pCodLotacao into every training-plan detail row for the person whose header has
    ''' capStatus 0. Each row is updated one at a time by its full key, and the function returns
    ''' True even when no row qualifies.
    ''' </summary>
    Public Function CR_fTrocaLotacao(pCodPessoa As Integer, _
                                     pCodLotacao As String) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fTrocaLotacao                                                |
        '| Objetivo...: Altera a lotação da pessoa em PCD                               |
        '|                                                                              |
        '| Parâmetros.: pCodPessoa, pCodLotacao                                         |
        '|                                                                              |
        '| Retorno....: C/True                                                          |
        '|                                                                              |
        '| Criação....: 04/08/2003                                                      |
        '*------------------------------------------------------------------------------*
        Dim rsPCP As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataErro
        CR_fTrocaLotacao = False
        ' Detail and header are joined on company, plan, version and revision, so only the details
        ' of the matching plan revision are selected.
        sSql = "SELECT * FROM TRN_PLANOCAP_DETALHE, TRN_PLANOCAP_HEADER"
        sSql = sSql & " WHERE "
        sSql = sSql & " pcdCodEmpresa = capCodEmpresa"
        sSql = sSql & " AND pcdCodPlanoCapacitacao = capCodPlanoCapacitacao"
        sSql = sSql & " AND pcdVersao = capVersao"
        sSql = sSql & " AND pcdRevisao = capRevisao"
        sSql = sSql & " AND pcdCodPessoa = " & pCodPessoa
        sSql = sSql & " AND capStatus = 0" 'Em Montagem/Revisão
        rsPCP = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rsPCP.EOF Then
            Do While Not rsPCP.EOF
' The error branch resumes here when the user chooses Retry. The UPDATE is then rebuilt from the
' current row, which is still current because MoveNext runs only after Execute succeeds.
Retenta:
                sSql = "UPDATE TRN_PLANOCAP_DETALHE"
                sSql = sSql & " SET pcdCodLotacao = '" & Replace(pCodLotacao, "'", "''") & "'"
                sSql = sSql & " WHERE "
                sSql = sSql & " pcdCodEmpresa = '" & rsPCP.Fields("pcdCodempresa").Value & "'"
                sSql = sSql & " AND pcdCodPlanoCapacitacao = '" & rsPCP.Fields("pcdcodplanocapacitacao").Value & "'"
                sSql = sSql & " AND pcdVersao = " & rsPCP.Fields("pcdversao").Value
                sSql = sSql & " AND pcdRevisao = " & rsPCP.Fields("pcdrevisao").Value
                sSql = sSql & " AND pcdCodPessoa = " & rsPCP.Fields("pcdCodPessoa").Value
                ' The knowledge/skill code completes the row key, so each UPDATE touches just the
                ' detail row read from rsPCP.
                sSql = sSql & " AND pcdCodHabilConhecimento = '" & rsPCP.Fields("pcdCodHabilConhecimento").Value & "'"
                ZENTATRA.BDConexao.Execute(sSql)
                rsPCP.MoveNext()
            Loop
        End If
        CR_fTrocaLotacao = True

Saida:
        If Not rsPCP Is Nothing Then
            rsPCP.Close()
        End If
        rsPCP = Nothing
        Exit Function

TrataErro:
        ' The retry choice is taken from the result of oErr.CR_TrataErros. Any other answer ends
        ' the routine with False.
        If oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Troca Lotação") = MsgBoxResult.Retry Then
            Resume Retenta
        End If
        CR_fTrocaLotacao = False
        Resume Saida
    End Function

    ''' <summary>
    ''' Looks up the person's login and user ID. When the login is OPERADOR, compared
    ''' case-insensitively, it sets Situacao to 1 on the SIS_USUARIO row with that ID. The result is
    ''' True when the person is missing or the login does not match as well.
    ''' </summary>
    Public Function CR_fTrocaSitUsuario(pCodPessoa As Object) As Boolean
        '*------------------------------------------------------------------------------*
        '| Rotina.....: CR_fTrocaSitUsuario                                             |
        '| Objetivo...: Altera a situação (Para inativo) do usuário informado           |
        '|                                                                              |
        '| Parâmetros.: pCodPessoa                                                      |
        '|                                                                              |
        '| Retorno....: C/Boolean                                                       |
        '|                                                                              |
        '| Criação....: 20/02/2002 - BDSOC1000070                                       |
        '*------------------------------------------------------------------------------*
        '-- Declaração de Variáveis --------------------------------------------------
        Dim sSql As String = ""
        Dim rsRs As ADODB.Recordset
        Dim sRet As String = ""


        On Error GoTo TrataErro
        sRet = ""
        sSql = "SELECT peslogin, pesUserID FROM PESSOA_PESS "
        sSql = sSql & " WHERE pesCodPessoa = " & pCodPessoa
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If Not rsRs.EOF Then
            ' Null logins are skipped before UCase is applied to the value.
            If VB6VariantMethods.IsNull6(rsRs.Fields("peslogin").Value) = False Then
                If UCase(rsRs.Fields("peslogin").Value) = "OPERADOR" Then
                    ' A Null user ID becomes empty text, so the blank test below skips the update.
                    sRet = "" & rsRs.Fields("pesUserId").Value
                End If
            End If
            If Trim(sRet) <> "" Then 'Se achou o UserId, desativa ele
                sSql = "UPDATE SIS_USUARIO "
                sSql = sSql & " SET Situacao = 1"
                ' The user ID is quote-escaped because Codigo is compared as text.
                sSql = sSql & " WHERE Codigo='" & Replace(sRet, "'", "''") & "'"
                ZENTATRA.BDConexao.Execute(sSql)
            End If
        End If
        ' True means the routine finished, not that a user was deactivated.
        CR_fTrocaSitUsuario = True

Saida:
        If Not rsRs Is Nothing Then
            rsRs.Close()
        End If
        rsRs = Nothing
        Exit Function

TrataErro:
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Troca Situação Usuário")
        CR_fTrocaSitUsuario = False
        Resume Saida
    End Function

    '*------------------------------------------------------------------------*
    '| Rotina.....: CR_f77SecretariaVerif                                     |
    '| Objetivo...: Verifica se uma pessoa é secretária                       |
    '| Parâmetros.: pCodPessoa                                                |
    '| Retorno....: C/Boolean                                                 |
    '*------------------------------------------------------------------------*
    Public Function CR_f77SecretariaVerif(pCodPessoa As Object) As Boolean
        '-- Declaração de Variáveis --------------------------------------------------
        Dim rsRs As ADODB.Recordset
        Dim sSql As String = ""

        On Error GoTo TrataErro
        ' The person counts as a secretary if any PESSOA_FUNC row names them in either
        ' pfuCodSecretaria1 or pfuCodSecretaria2. Only the existence of such a row matters.
        sSql = "SELECT pfuCodPessoa FROM PESSOA_FUNC "
        sSql = sSql & "WHERE (pfuCodSecretaria1 = " & pCodPessoa & " Or pfuCodSecretaria2 = " & pCodPessoa & ")"
        rsRs = ZENTATRA.BDConexao.Execute(sSql, , 0)
        If rsRs.EOF Then
            CR_f77SecretariaVerif = False
        Else
            CR_f77SecretariaVerif = True
        End If

Saida:
        If Not rsRs Is Nothing Then rsRs.Close()
        rsRs = Nothing
        Exit Function

TrataErro:
        '=== Verifica erro ============================================================
        oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Secretária")
        ' On error the person is reported as not a secretary, after oErr.CR_TrataErros has handled
        ' the error.
        CR_f77SecretariaVerif = False
        Resume Saida
    End Function
End Class
