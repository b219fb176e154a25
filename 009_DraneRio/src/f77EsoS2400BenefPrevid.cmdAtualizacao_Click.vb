' Generates eSocial S-2400 records (social security beneficiary data) for the competence month
' typed in the filter. It builds their data from benefit rows whose start, change or end date
' falls in that month. The click handler first checks the user's privilege and earlier events, and
' opens a summary log. It reads four list-box filters into arrays, then loads company, filial and
' parameter data into form-level fields. It walks the filial set twice: once to count it for the
' progress bar, and once to query and process benefit rows per filial. Each kept row fills the
' shared oEsoS2400BnPrv object, which then deletes the earlier record and saves. The shared `fim`
' block re-enables the button and writes the summary, on normal runs, on early company failure and
' after errors.
Imports ADODB
Imports VBLibrary
Imports VBLibrary.FuncoesBD
Imports VBLibrary.VB6

Partial Class f77EsoS2400BenefPrevid
    Inherits VB6Form

#Region "eventos"
    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        Dim rRs As Recordset
        Dim sCmdSQL As String
        Dim iNro As Short
        Dim sHora As String
        Dim i As Short
        Dim iIdent As Integer
        Dim dtGeracao As Date
        Dim iCont As Short
        Dim dPercent As Double
        Dim dTime As Double
        Dim iTotal As Integer
        Dim iProc As Integer
        Dim iArray() As Short
        Dim sEstab() As String
        Dim sTpPess() As String
        Dim iCodPess() As Integer
        Dim iRepet As Short
        Dim iMult As Integer
        Dim iFim As Short
        Dim sDtaInicioIni As Object
        Dim sDtaInicioFim As Object
        Dim iValdIni As Short
        Dim iValdAlt As Short
        Dim iValdFim As Short
        Dim sRecibo As String
        Dim sPeriodicidade As String
        Dim PeriodicidadeInt As Integer
        Dim iAnoCmp As Short
        Dim iMesCmp As Short
        Dim lRetProgresso As Short
        Dim lRetErro As Short

        On Error GoTo TrataErro

        ' Stops silently unless the user holds the include privilege for this screen.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivIncluir, 0) Then Exit Sub

        ' Nothing is generated when this check on earlier S-2400 events returns True; the check is
        ' expected to give the user its own feedback.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2400") Then Exit Sub

        i = 0
        If iNro <> 0 Then FileClose6(iNro)

        'INICIA RESUMO
        oResumo = Nothing
        ' Each click builds a fresh summary manager, so lines from an earlier run never mix in.
        ' The log file name pairs the fixed prefix with the station number padded to four digits.
        oResumo = New CRResMgr80.CRGerenciadorResumos
        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2400_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.crResNomeArqSemTime
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2400"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & Today)
            .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
            ' Left-padding then taking the rightmost four characters turns station 7 into "0007".
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2400_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")

        End With


        ' Only a full six-character competence such as "202403" is validated. A True result from
        ' the validator means the value is rejected, so the field gets focus again and the run
        ' ends.
        If Len6(txeCompetFiltro.ClipText) = 6 Then
            sPeriodicidade = Strings.Left(txeCompetFiltro.ClipText, 4) & Strings.Right(txeCompetFiltro.ClipText, 2)
            If oLib.CR_fValidaCompetencia(sPeriodicidade) Then
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        End If

        ' Slot 0 of each filter array is left unused, and the selected values start at index 1.
        ' The loops that build the SQL later therefore run from 1 to the upper bound.
        ReDim iArray(0)
        If lstDados(0).SelCount > 0 Then
            iRepet = 0
            For iFim = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iFim) Then
                    iRepet = iRepet + 1
                    ReDim Preserve iArray(iRepet)
                    ' Takes the text before the first "-" of the item as the filial number, for
                    ' example "12 - Centro" gives 12. Each item is expected to contain a hyphen.
                    iArray(iRepet) = Val(Trim(Strings.Left(lstDados(0).List(iFim), InStr(lstDados(0).List(iFim), "-") - 1)))
                End If
            Next
        End If

        ReDim sEstab(0)
        If lstDados(1).SelCount > 0 Then
            iRepet = 0
            For iFim = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iFim) Then
                    iRepet = iRepet + 1
                    ReDim Preserve sEstab(iRepet)
                    ' Establishment codes are kept as trimmed text, because they are later quoted
                    ' in the SQL as strings.
                    sEstab(iRepet) = Trim(Strings.Left(lstDados(1).List(iFim), InStr(lstDados(1).List(iFim), "-") - 1))
                End If
            Next
        End If

        ReDim sTpPess(0)
        If lstDados(2).SelCount > 0 Then
            iRepet = 0
            For iFim = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iFim) Then
                    iRepet = iRepet + 1
                    ReDim Preserve sTpPess(iRepet)
                    sTpPess(iRepet) = Trim(Strings.Left(lstDados(2).List(iFim), InStr(lstDados(2).List(iFim), "-") - 1))
                End If
            Next
        Else
            iRepet = 0
            For iFim = 0 To lstDados(2).ListCount - 1
                iRepet = iRepet + 1
                ReDim Preserve sTpPess(iRepet)
                sTpPess(iRepet) = Trim(Strings.Left(lstDados(2).List(iFim), InStr(lstDados(2).List(iFim), "-") - 1))
            Next
        End If

        ReDim iCodPess(0)
        If lstDados(3).SelCount > 0 Then
            iRepet = 0
            For iFim = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iFim) Then
                    iRepet = iRepet + 1
                    ReDim Preserve iCodPess(iRepet)
                    ' The person code is read from the last ten characters of the item, so an item
                    ' ending in "0000001234" yields 1234.
                    iCodPess(iRepet) = Val(Strings.Right(lstDados(3).List(iFim), 10))
                End If
            Next
        End If

        ' Example: "202403" gives competence 202403, year 2024 and month 3. The month runs from
        ' "01/03/2024" to "31/03/2024", because the last-day helper returns 31 for March.
        sPeriodicidade = txeCompetFiltro.ClipText
        PeriodicidadeInt = CInt(sPeriodicidade)
        iAnoCmp = Strings.Left(txeCompetFiltro.ClipText, 4)
        iMesCmp = Strings.Right(txeCompetFiltro.ClipText, 2)
        sDtaInicioIni = Format6("01/" & Format6(iMesCmp, "0#", 0, 0) & "/" & CStr(iAnoCmp), "dd/mm/yyyy", 0, 0)

        i = oLib.CR_fUltimoDiaMes(iMesCmp, iAnoCmp)

        sDtaInicioFim = Format6(i & "/" & Format6(iMesCmp, "0#", 0, 0) & "/" & CStr(iAnoCmp), "dd/mm/yyyy", 0, 0)

        ' Busy-waits until at least one second has passed by Timer6. The second condition ends the
        ' wait when the timer value goes back, as happens when it resets at midnight.
        dTime = Timer6()
        Do Until Timer6() > dTime + 1 OrElse Timer6() < dTime
            System.Threading.Thread.Sleep(50)
        Loop

        ' Every record saved in this run shares this date and time, which also appear in the
        ' summary's generation line.
        dtGeracao = Format6(Today, "dd/mm/yyyy", 0, 0)
        sHora = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        iTotal = 0

        ' The progress window cannot be interrupted. It starts at zero and is advanced once per
        ' filial processed.
        With oProgresso
            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Cad. Benefícios Previdenciários (S-2400)"
            .CR_iTituloProcesso = "Processando..."
            lRetProgresso = .CR_SetProgresso("", 0)
        End With

        ' The company type decides later between CNPJ and CPF and sets tpInscricao. If the company
        ' cannot be loaded, the run jumps to the cleanup block.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            .CR_BuscaEmpresas()
            If .CR_Retorno = 0 Then
                sTipoEmpresa = .CR_TipoEmpresa
            Else
                GoTo fim
            End If
        End With

        'eSocial - Obtendo a filial do responsável (onde está o eSocial)
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
        ' A zero means filial parameter 1 is not set, and without it no registration number or
        ' parameters can be resolved.
        If iFilialResp = 0 Then
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                ' A company type of 1 takes the full CNPJ of the responsible filial; any other
                ' type takes its CPF.
                If Val(sTipoEmpresa) = 1 Then
                    'CNPJ
                    sNrInEmpresa = oFilial.CGCCompleto
                Else
                    'CPF
                    sNrInEmpresa = oFilial.CPFNumero
                End If
            End If
        End With

        'Busca data início da validade do eSocial
        With oParFil
            .FilCodEmpresa = oFilial.CodEmpresa
            .FilNroFilial = oFilial.NroFilial
            .FilNroSequencial = 1 'Data inicio da validade
            .MontaSet()
            If .Retorno = 0 Then
                dtIniValidade = .FilConteudoParam
                ' The stored parameter is read with the year at positions 1-4 and the month at
                ' positions 6-7. Then it is reduced to MMYYYY, so a value beginning "2018-01"
                ' becomes "01/01/2018" and then "012018".
                dtIniValidade = Format6("01/" & Mid$(dtIniValidade, 6, 2) & "/" & Mid$(dtIniValidade, 1, 4), "dd/mm/yyyy", 0, 0)
                dtIniValidade = Mid$(dtIniValidade, 4, 2) & Mid$(dtIniValidade, 7, 4)
                'O formato MMYYYY é para geração do arquivo XML com o Helper 2.4
            End If
        End With

        'Busca natureza jurídica da empresa
        With oParFil
            ' The legal nature code read here decides later whether the full CNPJ or only its
            ' first eight digits is sent.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With

        'Busca Identificação do Ambiente
        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Parameter 630 holds the environment code copied into tpAmb of each record.
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            End If
        End With

        ' Global parameter 1 chooses how the matricula field is built for each person.
        With oParGlo
            .GloNroSequencial = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iTipoMatricula = Val(.GloConteudoParam)
            End If
        End With

        ' The hourglass cursor and the disabled button stay until the cleanup block restores them.
        MousePointer = VBRUN.MousePointerConstants.vbHourglass
        cmdAtualizacao.Enabled = False

        ' The first pass only counts the filial set so that each filial can add an equal share of
        ' the progress bar.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            Do While .Retorno = 0
                iTotal = iTotal + 1
                .LeProximo()
            Loop
        End With

        ' With, say, 4 filiais each one advances the bar by 25. With none, dPercent stays 0 and
        ' the main loop does not run.
        If iTotal Then
            dPercent = 100 / iTotal
            iProc = 0
        End If

        iIdent = 0

        ' Second pass over the same filial set, restarted with the same filter. iFim is reset here
        ' and from now on only flags whether any record was generated.
        With oFilial
            .CodEmpresa = HSIS.CodEmpresa
            .NroFilial = iFilialResp
            .Habilitado = 9
            .TotalSet = False
            .MontaSet()
            iFim = 0
            Do While .Retorno = 0
                ' Joins the external registration, functional, personal, person type and benefit
                ' tables by person code. Candidates are excluded.
                sCmdSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*, CAD_BENEF_PREVIDENCIA.*"
                sCmdSQL = sCmdSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA,"
                sCmdSQL = sCmdSQL & " CAD_BENEF_PREVIDENCIA"
                sCmdSQL = sCmdSQL & " WHERE mteCodEmpresa = '" & Replace(.CodEmpresa, "'", "''") & "'"
                sCmdSQL = sCmdSQL & " AND mteNroFilial = " & .NroFilial
                sCmdSQL = sCmdSQL & " AND mteCodPessoa =  pesCodPessoa"
                sCmdSQL = sCmdSQL & " AND mteCodPessoa =  pfuCodPessoa"
                sCmdSQL = sCmdSQL & " AND mteCodPessoa =  cbpCodPessoa"
                sCmdSQL = sCmdSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                sCmdSQL = sCmdSQL & " AND mteCandidato = 0"
                ' Keeps benefits that overlap the month. A benefit started 10/01/2024 with no end
                ' date passes for March 2024, but the date checks below may still skip it.
                sCmdSQL = sCmdSQL & " AND cbpDataInicio <= " & oLib.CR_FormatData(sDtaInicioFim, HSIS.BDClasse)
                sCmdSQL = sCmdSQL & " AND (cbpDataFim Is Null OR cbpDataFim >= " & oLib.CR_FormatData(CStr(sDtaInicioIni), HSIS.BDClasse) & ")"

                ' The IN lists are rebuilt on every pass because sCmdSQL starts over for each
                ' filial. The filial IN list narrows the query further when filiais were selected.
                If lstDados(0).SelCount Then
                    For iCont = 1 To UBound6(iArray, 1)
                        If iCont = 1 Then
                            sCmdSQL = sCmdSQL & " AND mteNroFilial In (" & iArray(iCont)
                        Else
                            sCmdSQL = sCmdSQL & "," & iArray(iCont)
                        End If
                    Next
                    sCmdSQL = sCmdSQL & ")"
                End If

                If lstDados(1).SelCount > 0 Then
                    For iCont = 1 To UBound6(sEstab, 1)
                        If iCont = 1 Then
                            ' Single quotes inside codes are doubled so each value stays one SQL
                            ' string literal.
                            sCmdSQL = sCmdSQL & " AND pfuCodLotacao In ('" & Replace(sEstab(iCont), "'", "''") & "'"
                        Else
                            sCmdSQL = sCmdSQL & ",'" & Replace(sEstab(iCont), "'", "''") & "'"
                        End If
                    Next
                    sCmdSQL = sCmdSQL & ")"
                End If

                ' No SelCount test here, since sTpPess already holds either the selected types or
                ' all of them.
                For iCont = 1 To UBound6(sTpPess, 1)
                    If iCont = 1 Then
                        sCmdSQL = sCmdSQL & " AND pesTipoPessoa In ('" & Replace(sTpPess(iCont), "'", "''") & "'"
                    Else
                        sCmdSQL = sCmdSQL & ",'" & Replace(sTpPess(iCont), "'", "''") & "'"
                    End If
                Next
                sCmdSQL = sCmdSQL & ")"

                If lstDados(3).SelCount > 0 Then
                    For iCont = 1 To UBound6(iCodPess, 1)
                        If iCont = 1 Then
                            sCmdSQL = sCmdSQL & " AND mteCodPessoa In (" & iCodPess(iCont)
                        Else
                            sCmdSQL = sCmdSQL & "," & iCodPess(iCont)
                        End If
                    Next
                    sCmdSQL = sCmdSQL & ")"
                End If
                ' Ordering by person code gives a stable processing order inside each filial.
                sCmdSQL = sCmdSQL & " ORDER BY mteCodPessoa ASC"

                rRs = HSIS.BDConexao.Execute(sCmdSQL)
                Do Until rRs.EOF()

                    ' Counts every row read in all filiais, including rows skipped below. The
                    ' early-exit test after the filial loop compares it with the number of
                    ' selected persons.
                    iMult = iMult + 1

                    ' Loads the personal and functional data used for CPF, NIS, name, birth and
                    ' address fields. A nonzero return shows a message and skips only this row.
                    With oCadPes
                        .CR_iPessoaFisica = True
                        .CR_EEMCodEmpresa = oFilial.CodEmpresa
                        .CR_EEMCodPessoa = rRs.Fields("mteCodPessoa").Value
                        .CR_BuscaDadosPessoais()
                        .CR_BuscaDadosFuncionais()
                        If .CR_oRetorno <> 0 Then
                            MsgBox6("Colaborador inexistente no cadastro! " & rRs.Fields("mteNroMatrExterno").Value & "-" & _
                                   rRs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rRs.Fields("mteCodPessoa").Value & ")", _
                                   MsgBoxStyle.Critical, "Crítica")
                            GoTo ProximoPessoa
                        End If
                    End With

                    ' Flags reset per row; each marks whether the start, change or end date falls
                    ' inside the competence month.
                    iValdIni = 0
                    iValdAlt = 0
                    iValdFim = 0

                    If IsDate6(rRs.Fields("cbpDataInicio").Value) Then
                        ' The dates are compared as yyyy/mm/dd strings, whose text order matches
                        ' calendar order. So a start on 15/03/2024 sets the start flag for March
                        ' 2024.
                        If Format6(rRs.Fields("cbpDataInicio").Value, "yyyy/mm/dd", 0, 0) >= Format6(sDtaInicioIni, "yyyy/mm/dd", 0, 0) And _
                           Format6(rRs.Fields("cbpDataInicio").Value, "yyyy/mm/dd", 0, 0) <= Format6(sDtaInicioFim, "yyyy/mm/dd", 0, 0) Then
                            iValdIni = 1
                        End If
                    End If

                    If IsDate6(rRs.Fields("cbpDataAlteracao").Value) Then
                        If Format6(rRs.Fields("cbpDataAlteracao").Value, "yyyy/mm/dd", 0, 0) >= Format6(sDtaInicioIni, "yyyy/mm/dd", 0, 0) And _
                           Format6(rRs.Fields("cbpDataAlteracao").Value, "yyyy/mm/dd", 0, 0) <= Format6(sDtaInicioFim, "yyyy/mm/dd", 0, 0) Then
                            iValdAlt = 1
                        End If
                    End If

                    If IsDate6(rRs.Fields("cbpDataFim").Value) Then
                        If Format6(rRs.Fields("cbpDataFim").Value, "yyyy/mm/dd", 0, 0) >= Format6(sDtaInicioIni, "yyyy/mm/dd", 0, 0) And _
                           Format6(rRs.Fields("cbpDataFim").Value, "yyyy/mm/dd", 0, 0) <= Format6(sDtaInicioFim, "yyyy/mm/dd", 0, 0) Then
                            iValdFim = 1
                        End If
                    End If

                    ' A row that passed the SQL overlap test but has no start, change or end
                    ' inside the month produces no event.
                    If iValdIni = 0 And iValdAlt = 0 And iValdFim = 0 Then
                        GoTo ProximoPessoa
                    End If

                    iFim = 1
                    'seta variáveis
                    With oEsoS2400BnPrv
                        .DataGeracao = dtGeracao
                        .HoraGeracao = sHora
                        .CodEmpresa = oFilial.CodEmpresa
                        .Competencia = PeriodicidadeInt
                        .NroFilial = oFilial.NroFilial
                        .cpfTrab = oCadPes.CR_PFICPFNumeroDigito
                        .nisTrab = oCadPes.CR_PFIPISNumeroDigito
                        .CodPessoa = rRs.Fields("mteNroMatrExterno").Value
                        .chvIdentificacao = rRs.Fields("mteCodPessoa").Value

                        ' 1 uses the external registration number, 2 uses the registration number
                        ' from the functional data, and 3 joins the company code to the person
                        ' code padded to twelve digits. Any other value asks the module object for
                        ' the matricula.
                        If iTipoMatricula = 1 Then
                            ' Código de Pessoa
                            .matricula = rRs.Fields("mteNroMatrExterno").Value
                        ElseIf iTipoMatricula = 2 Then
                            ' CHAPA
                            .matricula = oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            ' Empresa + Código de Pessoa
                            .matricula = oFilial.CodEmpresa & Format6(rRs.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                        Else
                            .matricula = oModObj.CR_f77GetMatrESocial(rRs.Fields("mteCodPessoa"))
                        End If

                        ' Prefixing 0 turns the category into text, so a category of 1 becomes
                        ' "01".
                        .ESTipoCategoria = 0 & rRs.Fields("tppESTipoCategoria").Value
                        .ESTipoVinculo = rRs.Fields("tppESTipoVinculo").Value
                        .IndExportacao = "S"
                        .Exportado = ""
                        .Evento = "S-2400"
                        .tpAmb = iIdentifAmbiente
                        .procEmi = 1
                        .verProc = "Mitadex_" & HSIS.VERSAO
                        .tpInscricao = Val(sTipoEmpresa)
                        ' For a CNPJ company, legal nature codes 1015, 1040, 1074 and 1163 keep
                        ' the full number. Any other code sends only the first eight digits, the
                        ' CNPJ root.
                        If .tpInscricao = 1 Then
                            Select Case sNatJuridica
                                Case 1015, 1040, 1074, 1163
                                    .nrInscricao = sNrInEmpresa
                                Case Else
                                    .nrInscricao = Strings.Left(sNrInEmpresa, 8)
                            End Select
                        Else
                            .nrInscricao = sNrInEmpresa
                        End If

                        .nomeTrab = oCadPes.CR_EEMNomeExtenso

                        'Início Tabela 09 - Tipos de Benefícios da Previdência Social
                        If opRet(1).Value Then
                            .VerifExistenciaRecAnterior(sRecibo)
                            If sRecibo <> "" Then
                                ' Existe registro anterior enviado (Recibo da Remessa anterior)
                                '------------------------------------------------------------------
                                ' RETIFICAÇÃO E ENVIO
                                ' Buscar o nrRecibo da Remessa anterior
                                '------------------------------------------------------------------
                                .indRetificacao = 2
                                .nrRecibo = sRecibo
                            Else
                                ' Não encontrou registro anterior (RETIFICAÇÃO + 1o ENVIO)
                                ' Apesar disso, mantém a Retificação, pois a correção terá que
                                ' ser feita manualmente no portal do eSocial
                                '------------------------------------------------------------------
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If
                        Else
                            ' OPÇÃO ORIGINAL (SEM RETIFICAÇÃO)
                            .indRetificacao = 1
                            .nrRecibo = ""
                        End If

                        ' Text fields are passed through ESO_Valida_Texto with the length limit
                        ' shown for each, such as 2 for the state and 60 for parent names.
                        .cpfBenef = oCadPes.CR_PFICPFNumeroDigito
                        .nmBenefic = oCadPes.CR_EEMNomeExtenso
                        .dtNascto = oCadPes.CR_PFIDataNascimento
                        .codMunicipioNascto = oCadPes.CR_PFIESNascCodMunicipio
                        .ufNascto = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIEstadoNascimento), 2)
                        .paisNascto = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFIESNascCodPaisNascto), 3)
                        .paisNacionalidade = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("NACIONAL", ByVal6(oCadPes.CR_PFINacionalidade), 0), 3)
                        .NomeMae = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFINomeMae), 60)
                        .nomePai = ESO_Valida_Texto(ByVal6(oCadPes.CR_PFINomePai), 60)

                        ' Only one address group is filled. The other is blanked because the
                        ' object is reused for every person and would otherwise keep the previous
                        ' person's values.
                        If oCadPes.CR_PESESResidExterior = 1 Then
                            ' Preenche endereço do exterior
                            .tpLogradouroEndBR = ""
                            .descLogradouroEndBR = ""
                            .nrLogradouroEndBR = ""
                            .complementoEndBR = ""
                            .bairroEndBR = ""
                            .cepEndBR = ""
                            .codMunicipioEndBR = ""
                            .ufEndBR = ""
                            .paisResidenciaEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtPaisResidencia), 3)
                            .descLogradouroEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtDescLogradouro), 80)
                            .nrLogradouroEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtNrLogradouro), 10)
                            .complementoEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtComplemento), 30)
                            .bairroEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtBairro), 60)
                            .nomeCidadeEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtNomeCidade), 50)
                            .codPostalEndExt = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESESExtCodPostal), 10)
                        Else
                            ' Preenche endereço do Brasil
                            .tpLogradouroEndBR = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(oCadPes.CR_PESESEndTpLogradouro), 0), 4)
                            .descLogradouroEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndRua), 80)
                            .nrLogradouroEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndNumero), 10)
                            .complementoEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndComplem), 30)
                            .bairroEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndBairro), 60)
                            .cepEndBR = oCadPes.CR_PESEndCEP
                            .codMunicipioEndBR = oCadPes.CR_PESESEndCodMunicipio
                            .ufEndBR = ESO_Valida_Texto(ByVal6(oCadPes.CR_PESEndEstado), 2)
                            .paisResidenciaEndExt = ""
                            .descLogradouroEndExt = ""
                            .nrLogradouroEndExt = ""
                            .complementoEndExt = ""
                            .bairroEndExt = ""
                            .nomeCidadeEndExt = ""
                            .codPostalEndExt = ""
                        End If

                        .tpPlanRP = oCadPes.CR_pffESTTpPlanRP  '*** Trecho desnecessário ***

                        ' The main benefit type and number are always set, whichever of the start,
                        ' change or end groups apply.
                        .tpBenef = rRs.Fields("cbpTipoBenef").Value
                        .nrBenef = rRs.Fields("CBPNROBENEF").Value

                        ' All three groups are cleared first for the same reuse reason. A row can
                        ' then fill more than one group, for example when both its start and end
                        ' fall in the month.
                        .tpBenefIni = ""
                        .nrBenefIni = ""
                        .dtBenefIni = ""
                        .vrBenefIni = 0
                        .idQuotaIni = ""
                        .cpfInstIni = ""

                        .tpBenefAlt = ""
                        .nrBenefAlt = ""
                        .dtIniBenefAlt = ""
                        .vrBenefAlt = 0
                        .idQuotaAlt = ""
                        .cpfInstAlt = ""

                        .tpBenefFim = ""
                        .nrBenefFim = ""
                        .dtBenefFim = ""
                        .mtvFim = ""

                        If iValdIni = 1 Then
                            .tpBenefIni = rRs.Fields("cbpTipoBenef").Value
                            .nrBenefIni = rRs.Fields("CBPNROBENEF").Value
                            ' The group dates take the Field object itself rather than its Value;
                            ' the start date also serves as the start of the change group.
                            .dtBenefIni = rRs.Fields("cbpDataInicio")
                            .vrBenefIni = oLib.CR_fFormataValor(rRs.Fields("cbpVlrBenef").Value)
                            .idQuotaIni = rRs.Fields("cbpPenMorteIdQuota").Value
                            .cpfInstIni = rRs.Fields("cbpPenMorteCpfInst").Value
                        End If

                        If iValdAlt = 1 Then
                            .tpBenefAlt = rRs.Fields("cbpTipoBenef").Value
                            .nrBenefAlt = rRs.Fields("CBPNROBENEF").Value
                            .dtIniBenefAlt = rRs.Fields("cbpDataInicio")
                            .vrBenefAlt = oLib.CR_fFormataValor(rRs.Fields("cbpVlrBenef").Value)
                            .idQuotaAlt = rRs.Fields("cbpPenMorteIdQuota").Value
                            .cpfInstAlt = rRs.Fields("cbpPenMorteCpfInst").Value
                        End If

                        ' The end group carries the end date and reason but no value, quota or CPF
                        ' fields.
                        If iValdFim = 1 Then
                            .tpBenefFim = rRs.Fields("cbpTipoBenef").Value
                            .nrBenefFim = rRs.Fields("CBPNROBENEF").Value
                            .dtBenefFim = rRs.Fields("cbpDataFim")
                            .mtvFim = rRs.Fields("cbpMotivoFim").Value
                        End If

                        'Exclui registro anterior.
                        .ExcluiVinc()

                        '*** O comando BuscaChave já acumula as tabelas do Layout no Vetor de Vínculo.
                        .BuscaChave()

                        'Eventos Não Periódicos
                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                        .nrReciboRetorno = ""

                        ' iIdent counts saved records; the summary reports it, and a nonzero count
                        ' adds the generation line there.
                        iIdent = iIdent + 1
                        .Salva(1)
                    End With

' Rows that fail the person lookup or fall outside the month jump here, so the recordset still
' advances.
ProximoPessoa:
                    rRs.MoveNext()
                Loop

                iProc = iProc + 1
                oProgresso.CR_iTituloProcesso = "Processando ..." & "Filial: " & .NroFilial
                ' Example: with dPercent 25, the third filial moves the bar to 75.
                lRetProgresso = oProgresso.CR_SetProgresso("Cad. Benefícios Previdenciários (S-2400)...", iProc * dPercent)

                'Interromper o Loop, pois não haverá mais dados... (quando filtrou por pessoas ou estabelecimentos)
                If iMult <> 0 And iMult = UBound6(iCodPess, 1) Then
                    lRetProgresso = oProgresso.CR_SetProgresso("Cad. Benefícios Previdenciários (S-2400)...", 100)
                    Exit Do
                End If

                .LeProximo()
                ' Lets the form process pending window messages between filiais during the long
                ' loop.
                DoEvents6()
            Loop
        End With

        ' Copies the processed competence into the display field, clearing it first.
        txeCompet.Text = ""
        txeCompet.Text = txeCompetFiltro.Text

        ' Set only when a row reached record filling, so zero means no benefit started, changed or
        ' ended in the month.
        If iFim = 0 Then MsgBox6("Não houve movimentação cadastral de benefícios previdenciários para esta competência!", MsgBoxStyle.Critical, "Crítica")
' Reached after a normal run, from the company lookup failure and through Resume after an error.
' It restores the button, progress window and cursor, then writes and shows the summary.
fim:
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        If iIdent Then 'houve geração de dados
            oResumo.CR_GravaTexto("Geração " & dtGeracao & " - " & sHora)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total Registros Processados...........: " & iIdent)

        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        oResumo.CR_ExibeResumo(True)

        If iNro <> 0 Then FileClose6(iNro)
        oResumo = Nothing

        Exit Sub

' Any runtime error in the handler lands here and is shown with the screen title. Resume fim then
' sends it through the same cleanup, so the form is never left disabled.
TrataErro:
        lRetErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, _
        "Cad. Benefícios Previdenciários (S-2400)", 0)
        Resume fim
        Resume
    End Sub
#End Region

End Class
