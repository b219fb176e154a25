Imports VBLibrary

Partial Class o77CRLib

    Public Function CR_f77VagaQuadroVagasMarcaOcupada( _
                ByVal pCodEmpresa As String, _
                ByVal pNroVaga As Integer) _
                As Boolean

        'DATA :              07/02/2017
        'OBJETIVO :          Marca uma vaga para ocupada
        Dim lokSql As String

        On Error GoTo TrataErro

        lokSql = "UPDATE CES_QL_VAGA"
        ' True is set before the UPDATE runs, so a call that matches no row still returns True.
        ' Only an error returns False.
        CR_f77VagaQuadroVagasMarcaOcupada = True

        lokSql = lokSql & " SET Ocupada = 1"

        ' Doubling single quotes keeps an apostrophe in the value from ending the SQL literal.
        lokSql = lokSql & " WHERE CodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
        lokSql = lokSql & " AND NroVaga=" & CStr(pNroVaga)

        Call HSIS.BDConexao.Execute(lokSql)


TrataSaida:
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "MarcaVagaOcupada")
        CR_f77VagaQuadroVagasMarcaOcupada = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VagaQuadroVagasRequisAprov( _
                ByVal pCodEmpresa As String) _
                As Boolean

        'DATA :              26/08/2008
        'OBJETIVO :          Verifica se há requisições de pessoal aprovadas

        On Error GoTo TrataErro

        Dim lokSql As String
        Dim rsConsult As ADODB.Recordset

        lokSql = "SELECT * FROM CES_QL_REQUISICAO_PESSOAL"
        ' True only when at least one request for the company has Situacao = 1.
        CR_f77VagaQuadroVagasRequisAprov = False

        lokSql = lokSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        lokSql = lokSql & " AND Situacao = 1"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)

        If Not rsConsult.EOF Then
            CR_f77VagaQuadroVagasRequisAprov = True
        End If

TrataSaida:
        ' The exit block also runs after an error through Resume TrataSaida, so the Nothing check
        ' covers a failure before the recordset was assigned.
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "PesquisaRequisiçõesAprovadas")
        CR_f77VagaQuadroVagasRequisAprov = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VagaQuadroVagasSetaOcupante( _
                        ByVal pCodEmpresa As String, _
                        ByVal pNroVaga As Integer, _
                        ByVal pCodPessoa As Integer, _
                        ByVal pDataOcupacao As Object, _
                        Optional ByRef pNroRequisicao As Integer = 0 _
                ) As Boolean

        'DATA :              09/04/2009
        'OBJETIVO :          Seta a pessoa ocupante da vaga
        Dim lokSql As String
        Dim rsConsult As ADODB.Recordset
        Dim lokCompet As Integer

        On Error GoTo TrataErro

        lokSql = "SELECT * FROM CES_QL_VAGA_OCUPACAO"
        ' Competencia is year and two-digit month joined as text and then stored as a number. For
        ' example, 15/04/2009 gives "2009" & "04", which is 200904.
        lokCompet = Year(pDataOcupacao) & VB6Methods.Format6(Month(pDataOcupacao), "0#")

        CR_f77VagaQuadroVagasSetaOcupante = True

        lokSql = lokSql & " WHERE CodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
        lokSql = lokSql & " AND NroVaga=" & CStr(pNroVaga)
        lokSql = lokSql & " AND Competencia=" & lokCompet
        lokSql = lokSql & " AND CodPessoa=" & CStr(pCodPessoa)

        Select Case HSIS.CustomID
            Case "CST0085"
                ' For CST0085 the requisition number is part of the key, so one person can hold
                ' one occupation row per requisition in the same month.
                lokSql = lokSql & " AND NroRequisicao=" & CStr(pNroRequisicao)
                ' For CST0085 the function returns True without writing anything when the vaga or
                ' the requisition number is 0.
                If pNroVaga = 0 Or pNroRequisicao = 0 Then
                    Exit Function
                End If
        End Select

        ' An existing row with the same key only gets a new DataOcupacao. Otherwise a new row is
        ' inserted with the key values.
        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)
        If rsConsult.EOF Then
            lokSql = "INSERT INTO  CES_QL_VAGA_OCUPACAO"
            lokSql = lokSql & "("
            lokSql = lokSql & "CodEmpresa"
            lokSql = lokSql & ",NroVaga"
            lokSql = lokSql & ",Competencia"
            lokSql = lokSql & ",CodPessoa"
            lokSql = lokSql & ",DataOcupacao"

            Select Case HSIS.CustomID
                Case "CST0085"
                    lokSql = lokSql & ",NroRequisicao"
            End Select

            lokSql = lokSql & ")"
            lokSql = lokSql & " VALUES "
            lokSql = lokSql & "("
            lokSql = lokSql & "'" & Replace(pCodEmpresa, "'", "''") & "',"
            lokSql = lokSql & pNroVaga & ","
            lokSql = lokSql & lokCompet & ","
            lokSql = lokSql & pCodPessoa & ","
            lokSql = lokSql & oLib.CR_FormatDataEdit(pDataOcupacao, mvarTipoBanco, "")

            Select Case HSIS.CustomID
                Case "CST0085"
                    lokSql = lokSql & "," & pNroRequisicao
            End Select

            lokSql = lokSql & ")"
        Else
            lokSql = "UPDATE CES_QL_VAGA_OCUPACAO"

            lokSql = lokSql & " SET DataOcupacao = " & oLib.CR_FormatDataEdit(pDataOcupacao, mvarTipoBanco, "")

            lokSql = lokSql & " WHERE CodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
            lokSql = lokSql & " AND NroVaga=" & CStr(pNroVaga)
            lokSql = lokSql & " AND Competencia=" & lokCompet
            lokSql = lokSql & " AND CodPessoa=" & CStr(pCodPessoa)
            Select Case HSIS.CustomID
                Case "CST0085"
                    lokSql = lokSql & " AND NroRequisicao=" & CStr(pNroRequisicao)
            End Select
        End If

        Call HSIS.BDConexao.Execute(lokSql)

        ' The requisition is set to Situacao 3 for any positive number, whatever the CustomID.
        ' This happens only after the occupation write succeeds, because an error jumps past it.
        If pNroRequisicao > 0 Then
            lokSql = "UPDATE CES_QL_REQUISICAO_PESSOAL"
            lokSql = lokSql & " SET Situacao = 3"
            lokSql = lokSql & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            lokSql = lokSql & " AND NroRequisicao = " & pNroRequisicao
            Call HSIS.BDConexao.Execute(lokSql)
        End If


TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "SetaOcupante")
        CR_f77VagaQuadroVagasSetaOcupante = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VagaQuadroVagasTotal( _
                ByVal pCodEmpresa As String, _
                ByVal pNroFilial As Short, _
                ByVal pCodLotacao As String, _
                ByVal pTipoPessoa As String, _
                ByVal pCodcargo As String, _
                ByVal pCompet As Integer, _
                ByRef pTotVaga As Integer) _
                As Boolean

        'DATA :              07/02/2017
        'OBJETIVO :          Verifica o total de vagas criadas para
        '                    uma determinada lotação, tipo de pessoa e cargo.

        On Error GoTo TrataErro

        Dim lokSql As String
        Dim rsConsult As ADODB.Recordset

        lokSql = "SELECT Count (NroVaga) as Tot FROM CES_QL_VAGA, EMPRESA_DESCRITOR"
        CR_f77VagaQuadroVagasTotal = True
        pTotVaga = 0

        lokSql = lokSql & " WHERE CodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
        lokSql = lokSql & " AND CodEmpresa = dcrCodEmpresa"
        lokSql = lokSql & " AND NroFilial=" & pNroFilial
        lokSql = lokSql & " AND CodEmpLotacao= dcrCodEmpLotac"
        lokSql = lokSql & " AND CodLotacao='" & Replace(pCodLotacao, "'", "''") & "'"
        lokSql = lokSql & " AND TipoPessoa='" & Replace(pTipoPessoa, "'", "''") & "'"
        lokSql = lokSql & " AND CodEmpLotacao= dcrCodEmpCargo"
        lokSql = lokSql & " AND CodCargo='" & Replace(pCodcargo, "'", "''") & "'"
        ' A vaga counts when it was created in or before pCompet (YYYYMM) and was not disabled by
        ' then. With pCompet 201703, a vaga created 201701 and disabled 201705 counts, but one
        ' disabled 201702 does not.
        lokSql = lokSql & " AND CompetenciaCriacao <= " & pCompet
        lokSql = lokSql & " AND (Desabilitada = 0"
        lokSql = lokSql & " OR CompetDesabilitacao > " & pCompet & ")"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)

        If rsConsult.EOF Then
            CR_f77VagaQuadroVagasTotal = False
        Else
            pTotVaga = CInt(rsConsult.Fields("Tot").Value)
        End If

TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "BuscaTotalVagas")
        CR_f77VagaQuadroVagasTotal = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VagaQuadroVagasVerifVaga( _
                        ByVal pCodEmpresa As String, _
                        ByVal pNroFilial As Short, _
                        ByVal pCodLotacao As String, _
                        ByVal pTipoPessoa As String, _
                        ByVal pCodcargo As String, _
                        ByRef pNroVaga As Integer, _
                        ByRef pNroVagasLivres As Integer) _
                        As Boolean

        'DATA :              07/02/2017
        'OBJETIVO :          Verifica se há vaga livre para a lotação,
        '                    tipo de pessoa e cargo
        Dim lokSql As String
        Dim rsConsult As ADODB.Recordset
        Dim lokTotVagas As Short

        On Error GoTo TrataErro

        lokSql = "SELECT * FROM CES_QL_VAGA, EMPRESA_DESCRITOR"
        CR_f77VagaQuadroVagasVerifVaga = True

        lokSql = lokSql & " WHERE CodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
        lokSql = lokSql & " AND CodEmpresa = dcrCodEmpresa"
        lokSql = lokSql & " AND NroFilial=" & pNroFilial
        lokSql = lokSql & " AND CodEmpLotacao= dcrCodEmpLotac"
        lokSql = lokSql & " AND CodLotacao='" & Replace(pCodLotacao, "'", "''") & "'"
        lokSql = lokSql & " AND TipoPessoa='" & Replace(pTipoPessoa, "'", "''") & "'"
        lokSql = lokSql & " AND CodEmpLotacao= dcrCodEmpCargo"
        lokSql = lokSql & " AND CodCargo='" & Replace(pCodcargo, "'", "''") & "'"
        lokSql = lokSql & " AND Desabilitada = 0"
        lokSql = lokSql & " AND Ocupada = 0"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)

        ' When no free vaga exists, the ByRef pNroVaga and pNroVagasLivres keep whatever values
        ' the caller passed in.
        If rsConsult.EOF Then
            CR_f77VagaQuadroVagasVerifVaga = False
        Else
            lokTotVagas = 0
            Do Until rsConsult.EOF
                lokTotVagas = lokTotVagas + 1
                ' With no ORDER BY, pNroVaga ends up holding the NroVaga of whichever matching row
                ' comes last.
                pNroVaga = CInt(rsConsult.Fields("NroVaga").Value)
                rsConsult.MoveNext()
            Loop
            pNroVagasLivres = lokTotVagas
        End If

TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "VerificaVagaLivre")
        CR_f77VagaQuadroVagasVerifVaga = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VagaQuadroVagasVerifVagaEspecifica( _
                        ByVal pCodEmpresa As String, _
                        ByVal pNroFilial As Short, _
                        ByVal pCodLotacao As String, _
                        ByVal pTipoPessoa As String, _
                        ByVal pCodcargo As String, _
                        ByVal pNroVaga As Integer) _
                        As Boolean

        'DATA :              29/09/2017
        'OBJETIVO :          Verifica se a vaga informada existe para a
        '                    lotação, tipo de pessoa e cargo

        On Error GoTo TrataErro

        Dim lokSql As String
        Dim rsConsult As ADODB.Recordset

        ' Unlike the free-vaga check, disabled or occupied vagas are not filtered out here. Any
        ' vaga with this number for the lotação, tipo de pessoa and cargo makes the result True.
        lokSql = "SELECT * FROM CES_QL_VAGA, EMPRESA_DESCRITOR"
        CR_f77VagaQuadroVagasVerifVagaEspecifica = True

        lokSql = lokSql & " WHERE CodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
        lokSql = lokSql & " AND CodEmpresa = dcrCodEmpresa"
        lokSql = lokSql & " AND NroVaga=" & pNroVaga
        lokSql = lokSql & " AND NroFilial=" & pNroFilial
        lokSql = lokSql & " AND CodEmpLotacao= dcrCodEmpLotac"
        lokSql = lokSql & " AND CodLotacao='" & Replace(pCodLotacao, "'", "''") & "'"
        lokSql = lokSql & " AND TipoPessoa='" & Replace(pTipoPessoa, "'", "''") & "'"
        lokSql = lokSql & " AND CodEmpCargo= dcrCodEmpCargo"
        lokSql = lokSql & " AND CodCargo='" & Replace(pCodcargo, "'", "''") & "'"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)

        If rsConsult.EOF Then
            CR_f77VagaQuadroVagasVerifVagaEspecifica = False
        End If

TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "VerificaVagaEspecífica")
        CR_f77VagaQuadroVagasVerifVagaEspecifica = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VerifAtestados( _
            ByVal pCodPessoa As Integer, _
            ByVal pCodTipoAfast As String, _
            ByRef pDtIniAfastAtual As Object, _
            ByVal pDtFimAfastAtual As Object, _
            ByVal pCodCID As String, _
            ByRef pTipoRetorno As Short, _
            ByRef pDenMensRetorno As String) _
            As Boolean

        'DATA :              24/04/2006
        'OBJETIVO :          Verifica quantidade de atestados e o total de dias
        '                    de afastamento de um empregado e o seu código de
        '                    retorno contendo: Afastamento atual superior a 15 dias
        '                    Afastamento atual superior a 30 dias, Atestado de CID
        '                    reservado, mais de um atestado de CID reservado num
        '                    intervalo de 60 dias, Total de dias de afastamento
        '                    num intervalo de 60 dias superior a 15 dias, Atestado
        '                    sem indicação de CID superior a 15 dias, Mais de um
        '                    atestado sem indicação de CID num intervalo de 60 dias,
        '                    Total de dias de afastamento sem indicação de CID num
        '                    intervalo de 60 dias superior a 15 dias
        '
        'PARÂMETROS :        pCodPessoa - Código do empregado.
        '                    pCodTipoAfast - Tipo do afastamento.
        '                    pDtIniAfastAtual - Data Início do Afastamento.
        '                    pDtFimAfastAtual - Data Fim do Afastamento.
        '                    pCodCID - Código do CID
        '                    pTipoRetorno - Código de Retorno.
        '                    pDenMensRetorno - Descrição do Código de Retorno.
        '
        'OBSERVAÇÕES :       Códigos de Retorno
        '                                - 0: Não existe atestado anterior que exceda
        '                                     os limites nos últimos 60 dias
        '                                - 1: Afastamento atual sem data de término
        '                                - 2: Afastamento atual superior a 15 dias
        '                                     (30 dias a partir de 01/03/2015)
        '                                - 3: Atestado anterior de CID reservado com
        '                                     data de retorno não informada
        '                                - 4: Atestado anterior sem indicação de CID
        '                                     com data de retorno não informada
        '                                - 5: Atestado anterior de CID reservado
        '                                     superior a 15 dias
        '                                - 6: Atestado anterior sem indicação de CID
        '                                     superior a 15 dias
        '                                - 7: Total de dias de afastamento de CID
        '                                     reservado num intervalo de 60 dias
        '                                     superior a 15 dias
        '                                - 8: Total de dias de afastamento sem
        '                                     indicação de CID num intervalo de
        '                                     60 dias superior a 15 dias
        '                                - 9: Total de dias de afastamento, incluindo
        '                                     o atual, num intervalo de 60 dias
        '                                     superior a 15 dias

        Dim rsConsult As ADODB.Recordset
        Dim lokSql As String
        Dim lokMaiorPeriodoAfast As Short
        Dim lokDtIniAfastAnterior As Object
        Dim lokDiasAfast As Short
        Dim lokReserva As String

        On Error GoTo TrataErro

        ' The window starts 60 days before the current leave. A leave starting 10/05/2020 gives
        ' 11/03/2020, and the query takes only earlier leaves that start after that day.
        lokDtIniAfastAnterior = VB6VariantMethods.DateAdd6("d", -60, pDtIniAfastAtual)
        CR_f77VerifAtestados = False
        pDenMensRetorno = ""

        ' A current leave without an end date stops the check at once with code 1, True and an
        ' empty message.
        If Not VB6Methods.IsDate6(pDtFimAfastAtual) Then 'se o afast. atual ainda não terminou
            pTipoRetorno = 1
            CR_f77VerifAtestados = True
            Exit Function
        End If

        ' The day count is inclusive: 01/06 to 15/06 is 15 days.
        lokDiasAfast = VB6VariantMethods.DateDiff6("d", pDtIniAfastAtual, pDtFimAfastAtual) + 1

        ' DateDiff > 0 means the current leave started before 01/03/2015, so the limit is 15 days.
        ' From that date on the limit is 30. Both cases return code 2.
        If VB6VariantMethods.DateDiff6("d", pDtIniAfastAtual, VB6Methods.Format6("01/03/2015", "dd/mm/yyyy")) > 0 Then
            If lokDiasAfast > 15 Then
                pTipoRetorno = 2
                pDenMensRetorno = "Afastamento atual superior a 15 dias."
                CR_f77VerifAtestados = True
                Exit Function
            End If
        Else
            If lokDiasAfast > 30 Then
                pTipoRetorno = 2
                pDenMensRetorno = "Afastamento atual superior a 30 dias."
                CR_f77VerifAtestados = True
                Exit Function
            End If
        End If

        ' Seeding the total with the current leave's days makes the 60-day total include it. For
        ' example, a current 5 days plus earlier leaves of 4 and 8 days gives 17, which is over
        ' 15.
        lokMaiorPeriodoAfast = lokDiasAfast

        'retorno 0 -> não há atestado de cid reservado nos últimos 60 dias
        pTipoRetorno = 0

        lokSql = "SELECT * FROM HIST_AFASTAMENTO"
        lokSql = lokSql & " WHERE hafCodPessoa=" & pCodPessoa
        ' Only leave types '07' and '08' are weighed. They are listed oldest first.
        lokSql = lokSql & " AND (hafTipoAfastamento = '07' OR hafTipoAfastamento = '08')"
        lokSql = lokSql & " AND hafDataInicioAfast > " & oLib.CR_FormatData(lokDtIniAfastAnterior, HSIS.BDClasse)
        ' Any record starting on the same day as the current leave is left out, so a leave with
        ' that start date is not added a second time.
        lokSql = lokSql & " AND hafDataInicioAfast <> " & oLib.CR_FormatData(pDtIniAfastAtual, HSIS.BDClasse)
        lokSql = lokSql & " ORDER BY hafDataInicioAfast ASC"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)
        ' With no earlier leave in the window the result is False with code 0.
        If rsConsult.EOF Then
            CR_f77VerifAtestados = False
            GoTo TrataSaida
        End If

        Do Until rsConsult.EOF
            ' The "" & turns a Null hafReserva into "". In the test below, And binds tighter than
            ' Or. A record is weighed when pCodCID is blank, or when its first three characters
            ' equal the first three of hafReserva.
            lokReserva = "" & rsConsult.Fields("hafReserva").Value

            'SE CID ANTERIOR É IGUAL AO ATUAL OU SE NBENCM NAO FOI INFORMADO
            If Trim(pCodCID) <> "" And Left(pCodCID, 3) = Left(lokReserva, 3) Or Trim(pCodCID) = "" Then
                'SE NBENCM ANTERIOR NÃO FOI INFORMADO
                If Not VB6Methods.IsDate6(rsConsult.Fields("hafDataRetorno").Value) Then
                    If Trim(pCodCID) <> "" Then
                        'afastamento anterior reservado com dt retorno não informado
                        pTipoRetorno = 3
                    Else
                        'afastamento comum com dt retorno não informada
                        pTipoRetorno = 4
                    End If

                    ' 999 forces the total check after the loop past 15, so the function returns
                    ' True while keeping code 3 or 4 instead of 7 or 8.
                    lokMaiorPeriodoAfast = 999
                    Exit Do
                Else

                    lokDiasAfast = VB6VariantMethods.DateDiff6("d", rsConsult.Fields("hafDataInicioAfast").Value, rsConsult.Fields("hafDataRetorno").Value) + 1
                    If lokDiasAfast > 15 Then
                        If Trim(pCodCID) <> "" Then
                            'atestado reservado maior que 15 dias
                            pTipoRetorno = 5
                        Else
                            'atestado comum com dt retorno informada, mas maior que 15 dias
                            pTipoRetorno = 6
                        End If

                        ' Same as above: 999 keeps code 5 or 6 and makes the function return True.
                        lokMaiorPeriodoAfast = 999
                        Exit Do
                    End If

                    'SE MAIOR_PERIODO_AFASTAMENTO (TOTAL DE DIAS DE AFASTAMENTO) <=15
                    lokMaiorPeriodoAfast = lokMaiorPeriodoAfast + lokDiasAfast
                End If
            End If
            rsConsult.MoveNext()
        Loop

        ' Codes 3 to 6 set in the loop are kept. Otherwise a total over 15 gives 7 when a CID was
        ' given, or 8 when it was not.
        If lokMaiorPeriodoAfast > 15 Then
            CR_f77VerifAtestados = True
            If pTipoRetorno = 0 Then
                If Trim(pCodCID) <> "" Then
                    'mais de um atestado reservado por 60 dias
                    pTipoRetorno = 7
                Else
                    'total dias de afastamento num intervalo de 60 dias superior a 15 dias
                    pTipoRetorno = 8
                End If
            End If
        Else
            ' With a blank pCodCID and a total of 15 or less, the function ends with False and
            ' code 0.
            If Trim(pCodCID) <> "" Then
                'VERIFICA SE O AFAST ATUAL é RESERVADO E SE O NUM TOTAL DE DIAS AFAST = 15
                lokDiasAfast = VB6VariantMethods.DateDiff6("d", pDtIniAfastAtual, pDtFimAfastAtual) + 1
                lokMaiorPeriodoAfast = lokDiasAfast
                pTipoRetorno = 0

                ' This runs the same query again, but this loop adds every earlier record that has
                ' a return date, with no CID-prefix match, unlike the first loop, so
                ' records skipped there are counted here.
                rsConsult.Close()
                rsConsult = Nothing
                rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)
                If rsConsult.EOF Then
                    CR_f77VerifAtestados = False
                    GoTo TrataSaida
                End If

                Do Until rsConsult.EOF
                    lokReserva = "" & rsConsult.Fields("hafReserva").Value
                    If VB6Methods.IsDate6(rsConsult.Fields("hafDataRetorno").Value) Then
                        lokDiasAfast = VB6VariantMethods.DateDiff6("d", rsConsult.Fields("hafDataInicioAfast").Value, rsConsult.Fields("hafDataRetorno").Value) + 1
                        lokMaiorPeriodoAfast = lokMaiorPeriodoAfast + lokDiasAfast
                    End If
                    rsConsult.MoveNext()
                Loop

                If lokMaiorPeriodoAfast > 15 Then
                    CR_f77VerifAtestados = True
                    'total de dias de afastamento, incluindo o atual, superior a 15 dias
                    If pTipoRetorno = 0 Then
                        ' pTipoRetorno was reset to 0 at the start of this branch, so this always
                        ' sets 9.
                        pTipoRetorno = 9
                    End If
                Else
                    CR_f77VerifAtestados = False
                End If
            End If
        End If

TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function

TrataErro:
        ' This handler does not set the return value, so the function returns whatever was last
        ' assigned before the error.
        Call oErr.CR_ExibeErros(Err.Number, _
                                Err.Description, _
                                vbCritical, _
                                "Verifica Atestados", _
                                1)
        Resume TrataSaida
    End Function

    Public Function CR_f77VerifEntradaEstacao( _
                ByVal pUserID As String, _
                ByVal pNomeEstacao As String) As Boolean

        'DATA:              27/06/2005
        'OBJETIVO:          Verifica se já foi excedido o número máximo de estações
        '                   de acesso do usuário. Obs: Este número é parametrizado
        '                   na aba "Segurança"->"SIS Segurança".
        '
        'PARÂMETROS:        -pUserId         -usuário logado
        '                   -pNomeEstacao    -nome da estação

        Dim Tabela As ADODB.Recordset
        Dim lokSql As String
        Dim lokNumMaxEstacao As Short
        Dim lokStrNumMaxEstacao As String
        Dim lokNumEstacaoAberta As Short
        On Error GoTo TrataErro

        ' Access is allowed by default. Only the station-count check below can refuse it.
        CR_f77VerifEntradaEstacao = True

        'MODULO 9 - SEGURANÇA, OPCAO 5 - ACESSO DO USUARIO A ESTACAO
        Call oFAD.CR_fGetOpcaoModulo(9, 5, lokStrNumMaxEstacao)
        lokNumMaxEstacao = 0
        If Trim(lokStrNumMaxEstacao) <> "" Then
            If VB6Methods.IsNumeric6(Trim(lokStrNumMaxEstacao)) Then
                lokNumMaxEstacao = Val(lokStrNumMaxEstacao)
            End If
        End If

        ' A blank, non-numeric or zero parameter means there is no limit, so access is allowed.
        If lokNumMaxEstacao = 0 Then Exit Function 'PARAMETRO NAO PREENCHIDO

        'VERIFICA SE JA EXISTE LOG PARA A ESTACAO
        lokSql = "SELECT * FROM SIS_USUARIO_ESTACAO "
        ' The query is written with $[...] values and is run only after oSQL.CR_Traduz translates
        ' it. The user code is upper-cased, but the station name is used as given.
        lokSql = lokSql & " WHERE Codigo=$[" & UCase(pUserID)
        lokSql = lokSql & "] AND Estacao=$[" & pNomeEstacao
        lokSql = lokSql & "]"

        With oSQL
            If .CR_Traduz(lokSql, False) Then
                Tabela = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                ' If translation fails, error 1019 is shown and the function still returns the
                ' True set at the start.
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "VerificaEntradaEstação", 0)
                GoTo TrataSaida
            End If
        End With

        ' A station already logged for this user is always accepted. Only a new station is checked
        ' against the limit.
        If Tabela.EOF Then
            'NUMERO MAXIMO DE ESTACOES PARAMETRIZADO, VERIFICAR SE EXCEDEU
            lokSql = "SELECT DISTINCT Estacao FROM SIS_USUARIO_ESTACAO "
            lokSql = lokSql & " WHERE Codigo=$[" & UCase(pUserID)
            lokSql = lokSql & "]"

            With oSQL
                If .CR_Traduz(lokSql, False) Then
                    Tabela.Close()
                    Tabela = Nothing
                    Tabela = HSIS.BDConexao.Execute(.CR_SQLGerado, , 0)
                Else
                    Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, vbCritical, "VerificaEntradaEstação", 0)
                    GoTo TrataSaida
                End If
            End With

            lokNumEstacaoAberta = 0
            Do While Not Tabela.EOF
                lokNumEstacaoAberta = lokNumEstacaoAberta + 1
                Tabela.MoveNext()
            Loop

            ' The new station is refused when the user already has as many distinct stations as
            ' the limit. With a limit of 3 and 3 logged, a fourth is refused.
            If lokNumEstacaoAberta >= lokNumMaxEstacao Then
                Call oErr.CR_Msg(848, vbCritical, "Inicialização")
                CR_f77VerifEntradaEstacao = False
            End If

        End If

TrataSaida:
        If Not Tabela Is Nothing Then
            Tabela.Close()
        End If
        Tabela = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "VerificaEntradaEstação", 0)
        CR_f77VerifEntradaEstacao = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VerifExameGHECargos( _
                    ByVal pEmpExMed As String, _
                    ByVal pCodExMed As String, _
                    ByVal pEmpCargo As String, _
                    ByVal pCodcargo As String) _
                            As Boolean

        'DATA:              01/08/2007
        'OBJETIVO:          Verifica se o exame deve ser prescrito
        '                   para o cargo
        'PARÂMETROS:        pEmpExMed : Empresa do exame
        '                   pCodExMed : Código do exame
        '                   pEmpCargo : Empresa do cargo
        '                   pCodcargo : Código do cargo
        Dim rsConsult As ADODB.Recordset

        Dim lokSql As String

        On Error GoTo TrataErro

        lokSql = "SELECT GSE_CARGO_VINC.CodCargo FROM " & _
                 " SAU_EXM_GHE_CARGOS, GSE_CARGO_VINC "

        ' The exam applies when its GHE is linked to the cargo through GSE_CARGO_VINC within the
        ' cargo's company.
        CR_f77VerifExameGHECargos = False

        lokSql = lokSql & " WHERE SAU_EXM_GHE_CARGOS.sgcCodEmpresa = '" & Replace(pEmpExMed, "'", "''") & "'"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodExameMedico = '" & Replace(pCodExMed, "'", "''") & "'"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodEmpresaCargo = '" & Replace(pEmpCargo, "'", "''") & "'"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodEmpresaCargo = GSE_CARGO_VINC.CodEmpresa"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodGHE = GSE_CARGO_VINC.CodGSE"
        lokSql = lokSql & " AND GSE_CARGO_VINC.CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)

        If Not rsConsult.EOF Then
            CR_f77VerifExameGHECargos = True
        End If

TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function
TrataErro:
        ' Errors are not shown here. Any failure simply returns False.
        CR_f77VerifExameGHECargos = False
        Resume TrataSaida
    End Function

    Public Function CR_f77VerifExameGHECargosLot( _
                  ByVal pEmpExMed As String, _
                  ByVal pCodExMed As String, _
                  ByVal pEmpCargo As String, _
                  ByVal pCodcargo As String) _
                  As Boolean

        'DATA:              01/08/2007
        'OBJETIVO:          Verifica se o exame deve ser prescrito
        '                   para o cargo
        'PARÂMETROS:        pEmpExMed : Empresa do exame
        '                   pCodExMed : Código do exame
        '                   pEmpCargo : Empresa do cargo
        '                   pCodcargo : Código do cargo
        Dim lokSql As String
        Dim rsConsult As ADODB.Recordset

        On Error GoTo TrataErro

        lokSql = "SELECT GHE_LOTACAO_CARGO.CodCargo FROM " & _
                 " SAU_EXM_GHE_CARGOS, GHE_LOTACAO_CARGO "

        ' Same check as CR_f77VerifExameGHECargos, but the GHE-to-cargo link comes from
        ' GHE_LOTACAO_CARGO.
        CR_f77VerifExameGHECargosLot = False

        lokSql = lokSql & " WHERE SAU_EXM_GHE_CARGOS.sgcCodEmpresa = '" & Replace(pEmpExMed, "'", "''") & "'"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodExameMedico = '" & Replace(pCodExMed, "'", "''") & "'"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodEmpresaCargo = '" & Replace(pEmpCargo, "'", "''") & "'"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodEmpresaCargo = GHE_LOTACAO_CARGO.CodEmpCargo"
        lokSql = lokSql & " AND SAU_EXM_GHE_CARGOS.sgcCodGHE = GHE_LOTACAO_CARGO.CodGHE"
        lokSql = lokSql & " AND GHE_LOTACAO_CARGO.CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"

        rsConsult = HSIS.BDConexao.Execute(lokSql, , 0)
        If Not rsConsult.EOF Then
            CR_f77VerifExameGHECargosLot = True
        End If

TrataSaida:
        If Not rsConsult Is Nothing Then
            rsConsult.Close()
        End If
        rsConsult = Nothing
        Exit Function
TrataErro:
        ' Errors are not shown here. Any failure returns False.
        CR_f77VerifExameGHECargosLot = False
        Resume TrataSaida
    End Function

End Class
