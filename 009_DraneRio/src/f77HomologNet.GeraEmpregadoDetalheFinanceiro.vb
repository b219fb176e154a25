' Writes tagged detail records of payroll rubrics, month by month, for the person in the current
' dsetgro row, through GravaRegDetalhe, taking tag texts from TbHmlg entries 71 to 100. The
' BuscaRubricas block reads one competence month from the recordset lR and folds its rows into
' TbRub, and the writing part then emits that month's tags. Control moves between the two by
' labels, with a Stack of return points standing in for a subroutine call and return. lR, the
' start competence and the group flags persist across those jumps, so each pass relies on
' BuscaRubricas leaving lR on the first row of the next month. Codes met for two rubric kinds are
' also added to the shared Tb_Codigo table.
Imports VBLibrary

Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form
    '
    '---------------------------------------------------------------------
    Private Function fGeraEmpregadoDetalheFinanceiro() As Boolean
        '     
        Dim lR As ADODB.Recordset
        'A796128-135718
        Dim TbRub() As TD_HmlgRubSalarias

        ' Holds the label number to jump back to when BuscaRubricas finishes; 1 and 2 are the only
        ' values pushed.
        Dim stk As New Stack(Of Integer)
        Dim iFl As Short
        Dim i As Short

        Dim lCompIni As String = ""
        Dim lCompFin As String = ""
        Dim lCompetencia As Long
        Dim sSQL As String = ""
        Dim dRef As Double
        Dim dValor As Double
        Dim iCompAtualAux As Integer
        Dim iCont As Short
        Dim iPont As Short
        Dim idx As Short
        Dim lValorNum As String = ""
        Dim sTipoSal As String = ""

        ' 
        On Error GoTo Erro_GeraEmprDetalheFinanceiro

        ' The extended form of llCompetencia is the base date from which the search window is
        ' stepped back.
        lCompIni = oLib.CR_fExtendCompetencia(CStr(llCompetencia))

        If chkUlt24Meses.Value = 1 Then
            ' Only the checkbox value 1 selects the 24-month window; any other value steps back 84
            ' months.
            lCompFin = VB6VariantMethods.DateAdd6("m", -24, lCompIni)
        Else
            lCompFin = VB6VariantMethods.DateAdd6("m", -84, lCompIni)
        End If

        ' Builds a YYYYMM number from the earlier date: the four-digit year is followed by the
        ' month padded to two digits, so month 7 gives a number ending in 07.
        lCompetencia = CInt(Year(CDate(lCompFin)) & VB6Methods.Format6(Month(CDate(lCompFin)), "0#", 0, 0))

        'If the variable llCompetenciaInicial has a number, put this number in the lCompetencia
        If llCompetenciaInicial <> 0 Then

            ' A nonzero llCompetenciaInicial overrides the computed window start, whichever window
            ' the checkbox chose.
            lCompetencia = llCompetenciaInicial

        End If

        ' Execution waits here until the user dismisses the box showing the starting competence.
        VB6Methods.MsgBox6("Competência de partida para busca de rubricas salariais ou data de admissão: " & lCompetencia, MsgBoxStyle.Critical, "Crítica")

        ' liTfFG marks that the opening tags 71 and 72 were written in this call. liTfPP and
        ' liTfPI mark, per month, that the provento group (77) and indemnity group (88) were
        ' opened; BuscaRubricas resets these two for each month.
        Dim liTfFG As Short = 0
        Dim liTfPP As Short = 0
        Dim liTfPI As Short = 0
        ' Zero means the query has not run yet; BuscaRubricas then replaces it with the competence
        ' of the month being read, so the query runs only once per call.
        iCompAtualAux = 0

        ' ---01 - Inicializando
Inicio:
        ' Pushing 1 makes BuscaRubricas return to label 1 after loading the next month.
        stk.Push(1)
        GoTo BuscaRubricas

1:
        ' An empty TbRub here means every row left was skipped and lR is at EOF: with no month
        ' written nothing is written, else only the closing tags follow.
        If VB6ArrayMethods.UBound6(TbRub, 1) = 0 Then
            ' BuscaRubricas already retries while rows remain and every row was skipped, so an
            ' empty TbRub at this point means lR is exhausted.
            If lR.EOF Then
                ' Returning True with no tag written means the window held no usable rubric.
                If liTfFG = 0 Then Return True
                GoTo FechaTags
            End If
            ' This branch fetches again and returns to label 2; BuscaRubricas reached EOF if TbRub
            ' is still empty afterwards.
            stk.Push(2)
            GoTo BuscaRubricas
        End If

2:
        '---02 - Grava detalhe financeiro

        '   
        With oHmlgDet
            ' The key fields are set on every pass, although only the rubric tags change between
            ' months.
            .CodEmpresa = sCodEmp
            .DataGeracao = DataChave
            .HoraGeracao = HoraChave
            .NroFilial = dsetgro.Fields("grtNroFilial").Value
            .CodPessoa = dsetgro.Fields("grtCodPessoa").Value
            .Competencia = llCompetencia
            .TipoRescisao = iTipoRescisao
        End With

        ' Tags 71 and 72 open the whole financial group and are written once per call, before the
        ' first month.
        If liTfFG = 0 Then

            oHmlgDet.TagInicio = TbHmlg(71).TagInicio
            oHmlgDet.TagFim = TbHmlg(71).TagFim
            oHmlgDet.Informacao = ""
            If Not GravaRegDetalhe() Then
                Return False
            End If

            oHmlgDet.TagInicio = TbHmlg(72).TagInicio
            oHmlgDet.TagFim = TbHmlg(72).TagFim
            oHmlgDet.Informacao = ""
            If Not GravaRegDetalhe() Then
                Return False
            End If

            liTfFG = 1

        End If

        ' Tags 73 to 76 open one month and carry the competence, formation type and salary type,
        ' read from TbRub(1) since the fields hold the same values for every entry of a month.
        oHmlgDet.TagInicio = TbHmlg(73).TagInicio
        oHmlgDet.TagFim = TbHmlg(73).TagFim
        oHmlgDet.Informacao = ""
        If Not GravaRegDetalhe() Then
            Return False
        End If

        oHmlgDet.TagInicio = TbHmlg(74).TagInicio
        oHmlgDet.TagFim = TbHmlg(74).TagFim
        oHmlgDet.Informacao = TbRub(1).DataCompet
        If Not GravaRegDetalhe() Then
            Return False
        End If

        oHmlgDet.TagInicio = TbHmlg(75).TagInicio
        oHmlgDet.TagFim = TbHmlg(75).TagFim
        oHmlgDet.Informacao = TbRub(1).TPFormacao
        If Not GravaRegDetalhe() Then
            Return False
        End If

        oHmlgDet.TagInicio = TbHmlg(76).TagInicio
        oHmlgDet.TagFim = TbHmlg(76).TagFim
        oHmlgDet.Informacao = TbRub(1).TPSalario
        If Not GravaRegDetalhe() Then
            Return False
        End If

        ' First pass: writes only entries classed as provento (TipoRubrica 2), each wrapped
        ' between tags 78 and 86.
        For iCont = 1 To VB6ArrayMethods.UBound6(TbRub, 1)

            '---04 - Grava Detalhe da Rubrica Provento de Trabalho
            If TbRub(iCont).TipoRubrica = 2 Then

                ' The provento group tag 77 is written only before the month's first provento, and
                ' tag 87 closes it after the loop.
                If liTfPP = 0 Then

                    oHmlgDet.TagInicio = TbHmlg(77).TagInicio
                    oHmlgDet.TagFim = TbHmlg(77).TagFim
                    oHmlgDet.Informacao = ""
                    If Not GravaRegDetalhe() Then
                        Return False
                    End If

                    liTfPP = 1

                End If

                oHmlgDet.TagInicio = TbHmlg(78).TagInicio
                oHmlgDet.TagFim = TbHmlg(78).TagFim
                oHmlgDet.Informacao = ""
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                oHmlgDet.TagInicio = TbHmlg(79).TagInicio
                oHmlgDet.TagFim = TbHmlg(79).TagFim
                ' Pads the three-character code to three digits.
                oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).CDTipoRubrica, "000", 0, 0)
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                'Tag 80 - Valor
                'A796128-135718
                Select Case TbRub(iCont).CodAgrupRubr
                    ' These grouping codes carry only a summed value. Format then Replace gives a
                    ' dot decimal separator whatever the locale: 1234.5 formats as "1234,50" under
                    ' a comma locale and is written as "1234.50".
                    Case "001", "002", "006", "007", "008", "009", "010", "011", "017", "020", "021", "022", "023", "024", "025", "026", "027", "028", "029", "030", "031", "032", "033", "034", "035"

                        oHmlgDet.TagInicio = TbHmlg(80).TagInicio
                        oHmlgDet.TagFim = TbHmlg(80).TagFim
                        oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).VLRubrica, "0.00", 0, 0)
                        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If

                End Select

                'Tag 81 - Código da Periculosidade
                If TbRub(iCont).CodAgrupRubr = "003" Then

                    oHmlgDet.TagInicio = TbHmlg(81).TagInicio
                    oHmlgDet.TagFim = TbHmlg(81).TagFim
                    ' For code 003 the product number, the summed base value and the summed
                    ' quantity come from the QT and BS rows merged into this one entry by
                    ' BuscaRubricas.
                    oHmlgDet.Informacao = TbRub(iCont).NrSequencialProduto
                    If Not GravaRegDetalhe() Then
                        Return False
                    End If

                    'Tag 83 - Base de Cálculo
                    oHmlgDet.TagInicio = TbHmlg(82).TagInicio
                    oHmlgDet.TagFim = TbHmlg(82).TagFim
                    oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).VLBaseCalculo, "0.00", 0, 0)
                    oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                    If Not GravaRegDetalhe() Then
                        Return False
                    End If

                    'Tag 84 - Sub-rogação
                    oHmlgDet.TagInicio = TbHmlg(83).TagInicio
                    oHmlgDet.TagFim = TbHmlg(83).TagFim
                    oHmlgDet.Informacao = TbRub(iCont).NRQuantidadeProdutos
                    If Not GravaRegDetalhe() Then
                        Return False
                    End If

                    ' Inseri o Cógido de Periculosidade na tabela Tb_Codigo
                    CodExiste = False
                    ' Looks for the same trimmed code among Tipo 1 entries only, so the same code
                    ' may also exist as Tipo 2. Index 0 of Tb_Codigo is not searched.
                    For i = 1 To VB6ArrayMethods.UBound6(Tb_Codigo, 1)
                        If Tb_Codigo(i).Tipo = 1 Then
                            If Trim(Tb_Codigo(i).Codigo) = Trim(TbRub(iCont).NrSequencialProduto) Then
                                CodExiste = True
                                Exit For
                            End If
                        End If
                    Next

                    ' A new code is appended at the next index after ReDim Preserve grows the
                    ' array by one, with Sit set to 0.
                    If Not CodExiste Then
                        'Codigo Nao Existe
                        ReDim Preserve Tb_Codigo(VB6ArrayMethods.UBound6(Tb_Codigo, 1) + 1)
                        idx = VB6ArrayMethods.UBound6(Tb_Codigo, 1)
                        Tb_Codigo(idx).Tipo = 1
                        Tb_Codigo(idx).Codigo = Trim(TbRub(iCont).NrSequencialProduto)
                        Tb_Codigo(idx).Descricao = TbRub(iCont).DenominacaoCodigo
                        Tb_Codigo(idx).Sit = 0
                    End If

                End If

                ' Agrupadores  004 - 012 - 015 e 016
                'A796128-135718
                Select Case TbRub(iCont).CodAgrupRubr
                    ' For these codes the percentage is the factor taken from grrFatorMultipl and
                    ' the hours are the summed, truncated references.
                    Case "004", "012", "015", "016"

                        'Tag 85 - Percentual 
                        oHmlgDet.TagInicio = TbHmlg(84).TagInicio
                        oHmlgDet.TagFim = TbHmlg(84).TagFim
                        oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).PCPercentualRubrica, "0.00", 0, 0)
                        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If


                        'Tag 86 - Horas Normais
                        oHmlgDet.TagInicio = TbHmlg(85).TagInicio
                        oHmlgDet.TagFim = TbHmlg(85).TagFim
                        oHmlgDet.Informacao = TbRub(iCont).NRHoras
                        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If

                End Select

                ' Agrupadores  005 - 036
                'A796128-135718
                Select Case TbRub(iCont).CodAgrupRubr
                    ' These codes carry hours only, with no percentage tag.
                    Case "005", "036"

                        'Tag 86 - Horas Normais
                        oHmlgDet.TagInicio = TbHmlg(85).TagInicio
                        oHmlgDet.TagFim = TbHmlg(85).TagFim
                        oHmlgDet.Informacao = TbRub(iCont).NRHoras
                        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If

                End Select

                ' Agrupadores  013 - 014 - 018 e 019
                'A796128-135718
                Select Case TbRub(iCont).CodAgrupRubr
                    ' For these codes the base is summed from BS-species rows and the percentage
                    ' is summed from the reference values of PR-species rows.
                    Case "013", "014", "018", "019"

                        'Tag 83 - Base de Cálculo
                        oHmlgDet.TagInicio = TbHmlg(82).TagInicio
                        oHmlgDet.TagFim = TbHmlg(82).TagFim
                        oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).VLBaseCalculo, "0.00", 0, 0)
                        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If

                        'Tag 86 - Percentual
                        oHmlgDet.TagInicio = TbHmlg(84).TagInicio
                        oHmlgDet.TagFim = TbHmlg(84).TagFim
                        oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).PCPercentualRubrica, "0.00", 0, 0)
                        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If

                End Select

                ' Tag 86 closes each provento item whatever extra tags the code chose above.
                oHmlgDet.TagInicio = TbHmlg(86).TagInicio
                oHmlgDet.TagFim = TbHmlg(86).TagFim
                oHmlgDet.Informacao = ""
                If Not GravaRegDetalhe() Then
                    Return False
                End If

            End If

        Next iCont

        ' Closes the provento group only if it was opened this month.
        If liTfPP = 1 Then

            oHmlgDet.TagInicio = TbHmlg(87).TagInicio
            oHmlgDet.TagFim = TbHmlg(87).TagFim
            oHmlgDet.Informacao = ""
            If Not GravaRegDetalhe() Then
                Return False
            End If

        End If

        'Verifica se existe alguma Parcela Indenizatoria- ITEM 6
        For iCont = 1 To VB6ArrayMethods.UBound6(TbRub, 1)

            ' Second pass: entries classed as indemnity (TipoRubrica 3) are written after all
            ' proventos, inside one group opened by tag 88 and closed by tag 95.
            If TbRub(iCont).TipoRubrica = 3 Then

                If liTfPI = 0 Then

                    'Tag 92 - Início do Detalhe de Parcela Indenizatória 
                    oHmlgDet.TagInicio = TbHmlg(88).TagInicio
                    oHmlgDet.TagFim = TbHmlg(88).TagFim
                    oHmlgDet.Informacao = ""
                    If Not GravaRegDetalhe() Then
                        Return False
                    End If

                    liTfPI = 1

                End If

                'Tag 93 - Início do Detalhe do Item da Parcela Indenizatória
                oHmlgDet.TagInicio = TbHmlg(89).TagInicio
                oHmlgDet.TagFim = TbHmlg(89).TagFim
                oHmlgDet.Informacao = ""
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                'Tag 94 - Código da Parcela Indenizatória
                oHmlgDet.TagInicio = TbHmlg(90).TagInicio
                oHmlgDet.TagFim = TbHmlg(90).TagFim
                ' The external code is the first three characters of the grouping code, set when
                ' the entry was classified.
                oHmlgDet.Informacao = TbRub(iCont).CDRubricaExterna
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                'Tag 95 - Valor do Item da Parcela Indenizatória
                oHmlgDet.TagInicio = TbHmlg(91).TagInicio
                oHmlgDet.TagFim = TbHmlg(91).TagFim
                oHmlgDet.Informacao = VB6Methods.Format6(TbRub(iCont).VLVerbaRescisoria, "0.00", 0, 0)
                oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                'Tag 96 - Incidência de Tributação do Item da Parcela Indenizatória
                oHmlgDet.TagInicio = TbHmlg(92).TagInicio
                oHmlgDet.TagFim = TbHmlg(92).TagFim
                ' The incidence and FGTS indicator values were cut from the first and last three
                ' characters of gsgReserva.
                oHmlgDet.Informacao = CStr(TbRub(iCont).CDIncidenteTributacao)
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                'Tag 97 - Indicador de Integração ao FGTS
                oHmlgDet.TagInicio = TbHmlg(93).TagInicio
                oHmlgDet.TagFim = TbHmlg(93).TagFim
                oHmlgDet.Informacao = CStr(TbRub(iCont).CDIndicadorIntegracaoBaseCalculo)
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                'Tag 98 - Exclusividade do item de Parcela Indenizatória
                oHmlgDet.TagInicio = TbHmlg(94).TagInicio
                oHmlgDet.TagFim = TbHmlg(94).TagFim
                oHmlgDet.Informacao = ""
                If Not GravaRegDetalhe() Then
                    Return False
                End If

                ' Inseri o Cógido no Parcela Indenizatória na tabela Tb_Codigo
                CodExiste = False
                ' Same check as for the Tipo 1 codes, but against Tipo 2 entries and the external
                ' code.
                For i = 1 To VB6ArrayMethods.UBound6(Tb_Codigo, 1)
                    If Tb_Codigo(i).Tipo = 2 Then
                        If Trim(Tb_Codigo(i).Codigo) = Trim(CStr(TbRub(iCont).CDRubricaExterna)) Then
                            CodExiste = True
                            Exit For
                        End If
                    End If
                Next

                If Not CodExiste Then
                    'Codigo Nao Existe
                    ReDim Preserve Tb_Codigo(VB6ArrayMethods.UBound6(Tb_Codigo, 1) + 1)
                    idx = VB6ArrayMethods.UBound6(Tb_Codigo, 1)
                    Tb_Codigo(idx).Tipo = 2
                    Tb_Codigo(idx).Codigo = Trim(CStr(TbRub(iCont).CDRubricaExterna))
                    Tb_Codigo(idx).Descricao = TbRub(iCont).DenominacaoCodigo
                    Tb_Codigo(idx).Sit = 0
                End If

            End If

        Next iCont

        ' Closes the indemnity group only if at least one indemnity item was written this month.
        If liTfPI = 1 Then

            oHmlgDet.TagInicio = TbHmlg(95).TagInicio
            oHmlgDet.TagFim = TbHmlg(95).TagFim
            oHmlgDet.Informacao = ""
            If Not GravaRegDetalhe() Then
                Return False
            End If

        End If

        'Tag 4.0 Rubricas Salariais Dias uteis do mes anterior
        oHmlgDet.TagInicio = TbHmlg(96).TagInicio
        ' Tag 96 closes the month opened by tag 73.
        oHmlgDet.TagFim = TbHmlg(96).TagFim
        oHmlgDet.Informacao = ""
        If Not GravaRegDetalhe() Then
            Return False
        End If

        ' BuscaRubricas stopped at a change of competence if rows remain, so lR is already on the
        ' next month's first row.
        If Not lR.EOF Then

            GoTo Inicio

        End If

' Closing tags 97 to 100 are written once after the last month, also when reached from label 1
' with an empty final month.
FechaTags:
        'Tag 3.2.1 - Quantidade de DSR do mês menos última semana
        oHmlgDet.TagInicio = TbHmlg(97).TagInicio
        oHmlgDet.TagFim = TbHmlg(97).TagFim
        oHmlgDet.Informacao = ""
        If Not GravaRegDetalhe() Then
            Return False
        End If

        'Tag 3.2.2 - Quantidade de DSR do mês menos última semana
        oHmlgDet.TagInicio = TbHmlg(98).TagInicio
        oHmlgDet.TagFim = TbHmlg(98).TagFim
        ' CShort turns any fractional quantity into a whole number before it is written.
        oHmlgDet.Informacao = CShort(QtdeDsrMesMenosUltSemana)
        If Not GravaRegDetalhe() Then
            Return False
        End If

        'Tag 3.2.3 - Salário-líquido mês anterior - se não pago
        oHmlgDet.TagInicio = TbHmlg(99).TagInicio
        oHmlgDet.TagFim = TbHmlg(99).TagFim
        ' Same dot-decimal formatting as the rubric values.
        oHmlgDet.Informacao = VB6Methods.Format6(SalLigMesAntCasoNaoPago, "0.00", 0, 0)
        oHmlgDet.Informacao = Replace(oHmlgDet.Informacao, ",", ".")
        If Not GravaRegDetalhe() Then
            Return False
        End If

        oHmlgDet.TagInicio = TbHmlg(100).TagInicio
        oHmlgDet.TagFim = TbHmlg(100).TagFim
        oHmlgDet.Informacao = ""
        If Not GravaRegDetalhe() Then
            Return False
        End If

        fGeraEmpregadoDetalheFinanceiro = True
        Exit Function

Sai_GeraEmprDetalheFinanceiro:
        Exit Function

Erro_GeraEmprDetalheFinanceiro:
        ' The matrícula from dsetgro is added to the error context. A retry choice re-executes the
        ' failing statement, ignore continues with the next one, and anything else ends the
        ' function with False.
        iFl = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheFinanceiro - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
        Select Case iFl
            Case vbRetry
                Resume
            Case vbIgnore
                Resume Next
        End Select

        fGeraEmpregadoDetalheFinanceiro = False
        Resume Sai_GeraEmprDetalheFinanceiro
        Resume

' Reached only through a GoTo after a push on stk; it leaves the last month's entries in TbRub and
' ends by popping the return label.
BuscaRubricas:
        'Get the Remunerated Rubrics
        'A796128-135718
        ReDim Preserve TbRub(0)

        '---04.01.01 - Verifica fim de arquivo
        If iCompAtualAux = 0 Then

            ' Reads every financial row of the person from lCompetencia onward, joined to its
            ' grouping for group wgCodGrupo. Grouping codes between '500' and '900' are excluded
            ' by string comparison, while 906 and 907 remain.
            sSQL = "SELECT fihDataCompet, grrCodSubGrupo, gsgCodGrupamento, gsgDenomGrupamento, grrFatorMultipl,"
            sSQL = sSQL & "finValorMonetario AS VLR, finValorReferencia AS REF, "
            sSQL = sSQL & "fihTipoSalario, gsgReserva "
            sSQL = sSQL & " FROM FICHAFINANC_HEADER, FICHAFINANC_DETALHE,GRUPAMENTO, GRUPAMENTO_RUBRICA"

            sSQL = sSQL & " WHERE fihCodPessoa=" & dsetgro.Fields("grtCodPessoa").Value
            sSQL = sSQL & " AND fihDataCompet >=" & lCompetencia
            sSQL = sSQL & " AND fihCodPessoa=finCodPessoa"
            sSQL = sSQL & " AND fihDataCompet=finDataCompet"
            sSQL = sSQL & " AND fihTipoFolha=finTipoFolha"
            sSQL = sSQL & " AND fihTipoFolhaSecund=finTipoFolhaSecund"
            sSQL = sSQL & " AND fihDtInicVigencia=finDtInicVigencia"
            sSQL = sSQL & " AND fihCaracFolha=finCaracFolha"
            'YVA-524
            sSQL = sSQL & " AND grrCodGrupo = " & wgCodGrupo
            sSQL = sSQL & " AND grrCodigoRubrica = finCodigoRubrica"
            sSQL = sSQL & " AND (gsgCodGrupamento < '500' or gsgCodGrupamento > '900')"
            sSQL = sSQL & " AND grrCodEmpresa = gsgCodEmpresa"
            sSQL = sSQL & " AND grrCodGrupo = gsgCodGrupo"
            sSQL = sSQL & " AND grrCodSubGrupo = gsgCodSubGrupo"
            ' Ordering by competence keeps each month's rows contiguous, which the
            ' change-of-competence exit below relies on.
            sSQL = sSQL & " ORDER BY fihDataCompet,  gsgCodGrupamento ASC"

            lR = HSIS.BDConexao.Execute(sSQL, , 0)

            ' With no rows at all the function ends True without writing any tag.
            If lR.EOF Then

                fGeraEmpregadoDetalheFinanceiro = True
                Exit Function

            End If

        End If

        ' The competence of the current row defines the month being loaded.
        iCompAtualAux = lR.Fields("fihDataCompet").Value
        ' Shrinking TbRub to index 0 and resetting these flags and formation values makes every
        ' month start from scratch. Index 0 is never used, so UBound 0 means the month has no
        ' entries.
        liTfPP = 0
        liTfPI = 0
        FormacaoSalFixo = 0
        FormacaoSalVariavel = 0

        '---04.01 - Processa arquivo
        Do While Not lR.EOF

            '---04.01.01 - Verifica mudanca de cabecalho
            If lR.Fields("fihDataCompet").Value <> iCompAtualAux Then

                ' lR stays on the first row of the next month so the next call picks it up.
                Exit Do

            End If

            ' Null values count as 0; others go through CR_fFormataValor before conversion to
            ' Double.
            dValor = CDbl(If(Not VB6VariantMethods.IsNull6(lR.Fields("Vlr").Value), oLib.CR_fFormataValor(CStr(lR.Fields("Vlr").Value)), 0))
            dRef = CDbl(If(Not VB6VariantMethods.IsNull6(lR.Fields("Ref").Value), oLib.CR_fFormataValor(CStr(lR.Fields("Ref").Value)), 0))

            '---04.01.02 - Adquire a espécie da rubrica: Espécie de tipo Fixo ou Variável
            If InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "EFBS") Then

                ' The species marker found in the grouping code decides sTipoSal, and lValorNum is
                ' the text before it minus one separator character: for "003-QT", "QT" starts at
                ' position 5, so Left takes 3 characters and lValorNum is "003". Longer markers
                ' are tested first because "EF", "IN" and "BS" also occur inside "EFBS", "INBS"
                ' and "EFPR".
                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "EFBS") - 2)
                sTipoSal = "EFBS"

            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "EFPR") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "EFPR") - 2)
                sTipoSal = "EFPR"

            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "INBS") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "INBS") - 2)
                sTipoSal = "INBS"

            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "INPR") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "INPR") - 2)
                sTipoSal = "INPR"

            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "EF") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "EF") - 2)
                sTipoSal = "EF"

            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "IN") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "IN") - 2)
                sTipoSal = "IN"

                '---04.01.02.02 - Quantidades
            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "BS") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "BS") - 2)
                sTipoSal = "BS"

            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "QT") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "QT") - 2)
                sTipoSal = "QT"

                '---04.01.02.04 - Horas
            ElseIf InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "H") Then

                lValorNum = Strings.Left(lR.Fields("gsgCodGrupamento").Value, InStr(UCase(lR.Fields("gsgCodGrupamento").Value), "H") - 2)
                sTipoSal = "H"

                '---04.01.02.05 - Não encontrado
            Else

                ' Without a known marker the whole grouping code is used and the species is empty.
                lValorNum = lR.Fields("gsgCodGrupamento").Value
                sTipoSal = ""

            End If


            ' Months before llCompetencia keep only EF-species rows and drop IN-species rows; rows
            ' after llCompetencia keep both kinds.
            If lR.Fields("fihDataCompet").Value < llCompetencia Then
                Select Case sTipoSal
                    Case "INBS", "INPR", "IN"
                        GoTo pula
                End Select
            End If


            ' The month equal to llCompetencia drops EF-species rows, so IN-species rows are kept
            ' there.
            If (lR.Fields("fihDataCompet").Value = llCompetencia) Then
                Select Case sTipoSal
                    Case "EFBS", "EFPR", "EF"
                        GoTo pula
                End Select
            End If

            ' Only these species merge with an existing entry of the same code in the month, so
            ' "003-QT" and "003-BS" accumulate into one "003" entry; EF, IN, H and unmarked rows
            ' always get a new entry.
            iPont = 0

            '---04.01.02.06 - Procura rubrica no tipo
            Select Case sTipoSal
                Case "INPR", "INBS", "EFPR", "EFBS", "QT", "BS"

                    For i = 1 To VB6ArrayMethods.UBound6(TbRub, 1)

                        If lValorNum = TbRub(i).CodAgrupRubr Then

                            iPont = i

                            Exit For

                        End If

                    Next i

            End Select

            '---04.01.04 - Se ultrapassou verifica se deve redimensionar o vetor
            If iPont = 0 Then

                ' Grows TbRub by one; ReDim Preserve keeps the entries already loaded.
                iPont = VB6ArrayMethods.UBound6(TbRub, 1) + 1
                ReDim Preserve TbRub(iPont)

            End If

            TbRub(iPont).DataCompet = lR.Fields("fihDataCompet").Value
            ' The salary type is converted by CR_fGetTipoSalHmlg from the header's fihTipoSalario.
            TbRub(iPont).TPSalario = oModObj.CR_fGetTipoSalHmlg(CStr(lR.Fields("fihTipoSalario").Value))
            ' String comparison on the first three characters: "045" is below "300" and becomes a
            ' provento, "350" becomes an indemnity, and 906 or 907 fall through both tests, so no
            ' type is set here.
            If (Strings.Left(lValorNum, 3) < "300") Then
                TbRub(iPont).TipoRubrica = 2
                TbRub(iPont).CDTipoRubrica = Strings.Left(lValorNum, 3)
            ElseIf (Strings.Left(lValorNum, 3) < "500") Then
                TbRub(iPont).TipoRubrica = 3
                TbRub(iPont).CDRubricaExterna = Strings.Left(lValorNum, 3)
            End If
            TbRub(iPont).CodEspRubr = sTipoSal
            TbRub(iPont).CodAgrupRubr = lValorNum
            'A796128-135718
            Select Case TbRub(iPont).CodAgrupRubr
                Case "001", "002", "006", "007", "008", "009", "010", "011", "017", "020", "021", "022", "023", "024", "025", "026", "027", "028", "029", "030", "031", "032", "033", "034", "035"

                    ' Value groups sum every matching row of the month into VLRubrica.
                    TbRub(iPont).VLRubrica = TbRub(iPont).VLRubrica + dValor

            End Select
            If TbRub(iPont).CodAgrupRubr = "003" Then

                ' Right of "003" is "003" again, so the product number is that code itself.
                TbRub(iPont).NrSequencialProduto = Strings.Right(TbRub(iPont).CodAgrupRubr, 3)
                If TbRub(iPont).CodEspRubr = "QT" Then

                    TbRub(iPont).NRQuantidadeProdutos = TbRub(iPont).NRQuantidadeProdutos + dRef
                    TbRub(iPont).DenominacaoCodigo = lR.Fields("gsgDenomGrupamento").Value

                End If

                If TbRub(iPont).CodEspRubr = "BS" Then

                    TbRub(iPont).VLBaseCalculo = TbRub(iPont).VLBaseCalculo + dValor

                End If

            End If

            'Total das Horas do Mês
            'A796128-135718
            Select Case TbRub(iPont).CodAgrupRubr
                Case "004", "012", "015", "016"
                    ' The percentage is overwritten on each row with the factor, while the hours
                    ' are summed.
                    TbRub(iPont).PCPercentualRubrica = oLib.CR_fFormataValor(CStr(lR.Fields("grrFatorMultipl").Value))
                    ' Rounds the reference to four decimals and then truncates to two: 7.33338
                    ' becomes 7.3334 and then 7.33.
                    dRef = VB6Methods.Format6(dRef, "##0.0000", 0, 0)
                    dRef = oLib.CR_fTrunca(dRef, 2)
                    TbRub(iPont).NRHoras = TbRub(iPont).NRHoras + dRef
            End Select

            'A796128-135718
            Select Case TbRub(iPont).CodAgrupRubr
                Case "005", "036"
                    dRef = VB6Methods.Format6(dRef, "##0.0000", 0, 0)
                    dRef = oLib.CR_fTrunca(dRef, 2)
                    TbRub(iPont).NRHoras = TbRub(iPont).NRHoras + dRef
            End Select

            'A796128-135718
            Select Case TbRub(iPont).CodAgrupRubr
                Case "013", "014", "018", "019"

                    ' Whether a row adds to the percentage or to the base depends on the species
                    ' merged into this entry.
                    If TbRub(iPont).CodEspRubr = "EFPR" Or TbRub(iPont).CodEspRubr = "INPR" Then
                        TbRub(iPont).PCPercentualRubrica = TbRub(iPont).PCPercentualRubrica + dRef
                    End If
                    If TbRub(iPont).CodEspRubr = "EFBS" Or TbRub(iPont).CodEspRubr = "INBS" Then
                        TbRub(iPont).VLBaseCalculo = TbRub(iPont).VLBaseCalculo + dValor
                    End If

            End Select

            ' Inclusive string range, so both "300" and "500" match. The value is assigned rather
            ' than summed, so a merged entry keeps the last row's value.
            If TbRub(iPont).CodAgrupRubr >= "300" And TbRub(iPont).CodAgrupRubr <= "500" Then

                TbRub(iPont).VLVerbaRescisoria = dValor
                ' gsgReserva supplies the tax incidence in its first three characters and the FGTS
                ' integration indicator in its last three.
                TbRub(iPont).CDIncidenteTributacao = Strings.Left(lR.Fields("gsgReserva").Value, 3)
                TbRub(iPont).CDIndicadorIntegracaoBaseCalculo = Strings.Right(lR.Fields("gsgReserva").Value, 3)
                TbRub(iPont).DenominacaoCodigo = lR.Fields("gsgDenomGrupamento").Value

            End If

            ' Rows with codes 906 and 907 record the fixed and variable formation amounts for the
            ' month.
            Select Case TbRub(iPont).CodAgrupRubr
                Case "906"
                    FormacaoSalFixo = dValor
                Case "907"
                    FormacaoSalVariavel = dValor
            End Select

            ' TPFormacao is 2 only when the variable amount is nonzero and the fixed amount is
            ' zero; every other case gives 3. It is recomputed on TbRub(1) after each processed
            ' row.
            If FormacaoSalVariavel = 0 Then
                TbRub(1).TPFormacao = 3
            ElseIf FormacaoSalFixo = 0 Then
                TbRub(1).TPFormacao = 2
            Else
                TbRub(1).TPFormacao = 3
            End If

            '---04.01.06 - Lê próximo registro
pula:
            ' DoEvents keeps the form responsive while a long recordset is read.
            lR.MoveNext()
            VB6Methods.DoEvents6()

        Loop

        ' A month whose rows were all skipped leaves TbRub empty; the block then loads the next
        ' month directly instead of returning.
        If VB6ArrayMethods.UBound6(TbRub, 1) = 0 And lR.EOF = False Then

            GoTo BuscaRubricas

        End If

        ' An empty stack means the block was entered without a return point; error 3 is raised,
        ' which the handler above then processes.
        If stk.Count = 0 Then
            Err.Raise(3)
        End If
        ' Returns to the label that was pushed before the jump, emulating the return of a
        ' subroutine call.
        Select Case stk.Pop()
            Case 1
                GoTo 1
            Case 2
                GoTo 2
        End Select

    End Function

End Class
