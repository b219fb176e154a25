' Generates S-2260 event records for intermittent-work convocations when the update button is
' clicked. It checks privileges and the date range, then copies the selections in five lists into
' arrays whose slot 0 is left unused. Next it loads the company's eSocial parameters into
' variables declared outside this method. It then walks every branch of the company twice, once to
' size the progress bar and once to query the convocation history that matches the selections. For
' each row returned it fills oESOS2260CvTrInt from the person record, the convocation history and
' those parameters, then saves it. A summary log is written at the end, and every path ends in the
' shared cleanup at SaidaExecucao.
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

#Region " CMDATUALIZACAO_CLICK "

    Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click

        On Error GoTo TrataErro

        ' Without special privilege the handler returns with no message here; any feedback is left
        ' to CR_f76ChecaUsrPriv.
        If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.porPrv_Especial, 0) Then
            Exit Sub
        End If

        ' When this check returns True for S-2260, nothing is generated and only the cleanup at
        ' SaidaExecucao runs, with rs still unassigned.
        If oModObj.CR_f77CtrGerEventoPrevio("S-2260") = True Then
            GoTo SaidaExecucao
        End If

        Dim iEmpresas() As Short
        Dim sCodLotacao() As String
        Dim sTipoPessoa() As String
        Dim iCodPessoa() As Integer
        Dim sCodConv() As String

        Dim iContRegistro As Integer
        Dim lngArquivoSaida As Short
        Dim iContador As Integer
        Dim iUltimoDiaMes As Short
        Dim iMesAE As Short
        Dim iAnoAE As Short
        Dim sNroRecib As String = ""

        Dim iSelEmp As Short
        Dim iCodEmp As Short

        ' ---------------------------------------
        ' Seleção das Filiais
        ' ---------------------------------------
        ' Seleção dos Lotações
        ' ---------------------------------------
        ' Seleção dos Tipos de Pessoa
        ' ---------------------------------------
        ' Seleção das Pessoas
        ' ---------------------------------------
        ' Seleção do Convênio/Acordo
        ' ---------------------------------------
        ' Inicialização
        ' -------------------
        ' Validações

        Dim iSel As Short
        ' -------------------
        ' Parâmetros das empresas
        ' ---------------------------------
        ' Parâmetros globais
        ' -------------------
        ' Barras de progresso
        Dim iQtdeTotalRegistros As Integer
        Dim iQtdeRegistros As Integer
        Dim iSeqHist As Integer
        Dim iUltPessoa As Integer
        Dim nFator As Double
        Dim iFechamento As Short
        Dim dtTimer As Double

        Dim dtDataGer As Date
        Dim sHoraGer As String = ""

        Dim rs As ADODB.Recordset
        Dim msSQL As String = ""

        ' The summary header is written before any validation. The station number is left-padded
        ' to four digits for the file name shown, so station 7 gives "Log_S2260_0007.txt".
        oResumo = New CRResMgr80.CRGerenciadorResumos

        With oResumo
            .CR_DirTemp = HSIS.DiretorioTemp
            .CR_NomeArquivo = "Log_S2260_"
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.porNomeEEstacao
            .CR_NroEstacao = HSIS.NroEstacao
            .CR_Titulo = "Resumo de Geração do Evento S-2260"
            .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
            .CR_GravaTexto("Data Corrente: " & CStr(Today))
            .CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
            .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2260_" & Strings.Right("0000" & HSIS.NroEstacao, 4) & ".txt")
            .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
            .CR_GravaTexto(" ")
        End With

        ' Each selection array keeps slot 0 empty and fills from 1, so UBound6 of the array equals
        ' the number of items chosen and is 0 when nothing is selected.
        ReDim Preserve iEmpresas(0)

        If lstDados(0).SelCount > 0 Then
            iSelEmp = 0
            For iCodEmp = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iCodEmp) = True Then
                    iSelEmp = iSelEmp + 1
                    ReDim Preserve iEmpresas(iSelEmp)
                    ' The branch number is the text before the first "-". For "12 - Branch" Left
                    ' takes "12 ", Trim gives "12" and Val gives 12.
                    iEmpresas(iSelEmp) = Val(Trim(Strings.Left(lstDados(0).List(iCodEmp), InStr(lstDados(0).List(iCodEmp), "-") - 1)))
                End If
            Next
        End If

        ReDim Preserve sCodLotacao(0)

        ' Cost-centre codes are kept as text, because they go into the SQL as quoted literals.
        If lstDados(1).SelCount > 0 Then
            iSelEmp = 0
            For iCodEmp = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCodEmp) = True Then
                    iSelEmp = iSelEmp + 1
                    ReDim Preserve sCodLotacao(iSelEmp)
                    sCodLotacao(iSelEmp) = Trim(Strings.Left(lstDados(1).List(iCodEmp), InStr(lstDados(1).List(iCodEmp), "-") - 1))
                End If
            Next
        End If

        ReDim Preserve sTipoPessoa(0)

        If lstDados(2).SelCount > 0 Then
            iSelEmp = 0
            For iCodEmp = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCodEmp) = True Then
                    iSelEmp = iSelEmp + 1
                    ReDim Preserve sTipoPessoa(iSelEmp)
                    sTipoPessoa(iSelEmp) = Trim(Strings.Left(lstDados(2).List(iCodEmp), InStr(lstDados(2).List(iCodEmp), "-") - 1))
                End If
            Next
        Else
            iSelEmp = 0
            For iCodEmp = 0 To lstDados(2).ListCount - 1
                iSelEmp = iSelEmp + 1
                ReDim Preserve sTipoPessoa(iSelEmp)
                sTipoPessoa(iSelEmp) = Trim(Strings.Left(lstDados(2).List(iCodEmp), InStr(lstDados(2).List(iCodEmp), "-") - 1))
            Next
        End If

        ReDim Preserve iCodPessoa(0)

        If lstDados(3).SelCount > 0 Then
            iSelEmp = 0
            For iCodEmp = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCodEmp) = True Then
                    iSelEmp = iSelEmp + 1
                    ReDim Preserve iCodPessoa(iSelEmp)
                    ' The person code is read from the last 10 characters of the list item, so the
                    ' list text must end in the code, for example "...0000001234" gives 1234.
                    iCodPessoa(iSelEmp) = Val(Strings.Right(lstDados(3).List(iCodEmp), 10))
                End If
            Next
        End If

        ReDim Preserve sCodConv(0)

        ' Convention codes are gathered only when persons are also selected; the query applies the
        ' same condition.
        If lstDados(4).SelCount > 0 And lstDados(3).SelCount > 0 Then
            iSelEmp = 0
            For iCodEmp = 0 To lstDados(4).ListCount - 1
                If lstDados(4).Selected(iCodEmp) = True Then
                    iSelEmp = iSelEmp + 1
                    ReDim Preserve sCodConv(iSelEmp)
                    sCodConv(iSelEmp) = lstDados(4).List(iCodEmp)
                End If
            Next
        End If

        If Not IsDate6(txeDataInicial.FormattedText) Then
            oErr.CR_Msg(22, vbCritical, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        If Not IsDate6(txeDataFinal.FormattedText) Then
            oErr.CR_Msg(22, vbCritical, "Crítica")
            txeDataFinal.SetFocus()
            Exit Sub
        End If

        ' A negative day difference means the final date is earlier than the initial date.
        If DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText) < 0 Then
            oErr.CR_Msg(238, 16, "Crítica")
            txeDataInicial.SetFocus()
            Exit Sub
        End If

        ' Both dates must fall in the same month and year. Start and end dates inside month 3 of
        ' one year pass, while a start in month 3 and an end in month 4 is rejected.
        If (Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText))) Or (Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText))) Then
            MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
            Exit Sub
        End If

        ' 11 is the VB6 hourglass pointer; it is reset to 0 in the cleanup.
        Me.MousePointer = 11
        dtTimer = Timer6

        ' Waits about one second while still pumping messages. The second test ends the wait if
        ' the timer wraps at midnight and drops below its start value.
        Do
            DoEvents6()

            If Timer6 > dtTimer + 1 OrElse Timer6 < dtTimer Then Exit Do

        Loop

        ' Date and time are captured once, so every record saved in this run carries the same
        ' generation stamp.
        dtDataGer = Today
        sHoraGer = Format6(TimeOfDay, "hh:mm:ss")

        iContRegistro = 0

        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()

        ' Year and month come from the final date; the validation above has already forced them to
        ' match the initial date.
        iAnoAE = Year(txeDataFinal.FormattedText)
        iMesAE = Month(txeDataFinal.FormattedText)

        iUltimoDiaMes = oLib.CR_fUltimoDiaMes(iMesAE, iAnoAE)

        Format6(iUltimoDiaMes & "/" & iMesAE & "/" & iAnoAE, "dd/mm/yyyy")

        oEmp.CR_CodEmpresa = HSIS.CodEmpresa
        oEmp.CR_TotalSet = False
        oEmp.CR_BuscaEmpresas()

        ' If the company lookup fails, none of the parameters below are reloaded, and generation
        ' continues with whatever those outside variables already hold.
        If oEmp.CR_Retorno = 0 Then

            sTipoEmpresa = oEmp.CR_TipoEmpresa
            oEmp = Nothing

            ' eSocial company parameter 1 gives the employer branch. Every branch parameter read
            ' below is taken from that branch, not from the branch being processed.
            iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

            If iFilialResp = 0 Then
                MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
                Me.Close()
                Exit Sub
            End If

            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.NroFilial = iFilialResp
            oFilial.Habilitado = 9
            oFilial.TotalSet = False
            oFilial.MontaSet()

            If oFilial.Retorno = 0 Then
                ' Company type 1 takes the full CGC number as the inscription; any other type
                ' takes the CPF number.
                If Val(sTipoEmpresa) = 1 Then
                    sNrInEmpresa = oFilial.CGCCompleto
                Else
                    sNrInEmpresa = oFilial.CPFNumero
                End If
            End If

            oParFil.FilCodEmpresa = oFilial.CodEmpresa
            oParFil.FilNroFilial = oFilial.NroFilial
            ' Sequence 1 holds a date-like text; the slicing expects the year in positions 1–4 and
            ' the month in 6–7.
            oParFil.FilNroSequencial = 1
            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then
                dtIniValidade = oParFil.FilConteudoParam
                Format6("01" & "/" & Mid(dtIniValidade, 6, 2) & "/" & Mid(dtIniValidade, 1, 4), "dd/mm/yyyy")
            End If

            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            oParFil.FilNroSequencial = 20
            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then
                sNatJuridica = oParFil.FilConteudoParam
            End If

            oParFil.FilCodEmpresa = HSIS.CodEmpresa
            oParFil.FilNroFilial = iFilialResp
            ' Sequence 630 sets iIdentifAmbiente, which later becomes tpAmb on every record.
            oParFil.FilNroSequencial = 630
            oParFil.MontaSet()

            If oParFil.Retorno = 0 Then
                iIdentifAmbiente = oParFil.FilConteudoParam
            End If

            ' Global parameter 1 sets iTipoMatricula, which picks how the matricula field is built
            ' for each record.
            oParGlo.GloNroSequencial = 1
            oParGlo.TotalSet = False
            oParGlo.MontaSet()

            If oParGlo.Retorno = 0 Then
                iTipoMatricula = Val(oParGlo.GloConteudoParam)
            End If

        End If

        ' The button stays disabled until the Continua or TrataErro block enables it again, so a
        ' second run cannot start while this one is working.
        cmdAtualizacao.Enabled = False

        ' -------------------
        ' Convocações de cada Filial
        With oProgresso

            .CR_iAtivaGlobal = False
            .CR_iPermiteInterromper = False
            .CR_iTituloJanela = "Convoc. Trab. Intermitente "
            .CR_iTituloProcesso = "Processando..."
            iFechamento = .CR_SetProgresso("", 0)
            iFechamento = .CR_SetProgresso("Convoc. Trab. Intermitente (S-2260)...", 2)

            ' First pass only counts enabled branches, to work out the percentage per branch. With
            ' 4 branches nFator is 25.
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.Habilitado = 9
            oFilial.TotalSet = True
            oFilial.MontaSet()

            iQtdeTotalRegistros = 0

            Do While oFilial.Retorno = 0
                iQtdeTotalRegistros = iQtdeTotalRegistros + 1
                oFilial.LeProximo()
            Loop

            ' A non-zero count is treated as True. This guards the division; with no branches
            ' nFator stays 0.
            If iQtdeTotalRegistros Then
                nFator = 100 / iQtdeTotalRegistros
                iQtdeRegistros = 0
            End If

            iSeqHist = 0
            ' Starting at -1 makes the first person read count as new in the distinct-person
            ' tally.
            iUltPessoa = -1

            ' The branch set is rebuilt because the counting pass has already read it to the end.
            oFilial.CodEmpresa = HSIS.CodEmpresa
            oFilial.Habilitado = 9
            oFilial.TotalSet = True
            oFilial.MontaSet()

            Do While oFilial.Retorno = 0

                ' One row is returned per person and convocation history entry. Each row becomes
                ' one saved event.
                msSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*, hciCodConv"
                msSQL = msSQL & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, RGL_HIST_CONV_INTERM"
                msSQL = msSQL & " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
                msSQL = msSQL & " AND mteNroFilial = " & oFilial.NroFilial
                msSQL = msSQL & " AND mteCodPessoa =  pesCodPessoa"
                msSQL = msSQL & " AND mteCodPessoa =  pfuCodPessoa"
                msSQL = msSQL & " AND mteCodPessoa =  hciCodPessoa"
                msSQL = msSQL & " AND pesTipoPessoa =  tppCodTipoPessoa"
                msSQL = msSQL & " AND mteCandidato = 0"
                ' Only convocations whose start date falls inside the chosen interval, both ends
                ' included, are read. CR_FormatData renders the dates for the database class in
                ' use.
                msSQL = msSQL & " AND hciDataInicio >= " & oLib.CR_FormatData(Me.txeDataInicial.FormattedText, HSIS.BDClasse)
                msSQL = msSQL & " AND hciDataInicio <= " & oLib.CR_FormatData(Me.txeDataFinal.FormattedText, HSIS.BDClasse)
                ' The branch filter is added to every branch's query. A branch outside the
                ' selection just returns no rows but still advances the progress bar.
                If lstDados(0).SelCount > 0 Then
                    For iSel = 1 To UBound6(iEmpresas)
                        If iSel = 1 Then
                            msSQL = msSQL & " AND mteNroFilial In (" & iEmpresas(iSel)
                        Else
                            msSQL = msSQL & "," & iEmpresas(iSel)
                        End If
                    Next iSel
                    msSQL = msSQL & ")"
                End If
                ' Single quotes inside each code are doubled so the value stays within its SQL
                ' literal.
                If lstDados(1).SelCount > 0 Then
                    For iSel = 1 To UBound6(sCodLotacao)
                        If iSel = 1 Then
                            msSQL = msSQL & " AND pfuCodLotacao In ('" & Replace(sCodLotacao(iSel), "'", "''") & "'"
                        Else
                            msSQL = msSQL & ",'" & Replace(sCodLotacao(iSel), "'", "''") & "'"
                        End If
                    Next iSel
                    msSQL = msSQL & ")"
                End If
                For iSel = 1 To UBound6(sTipoPessoa)
                    If iSel = 1 Then
                        msSQL = msSQL & " AND pesTipoPessoa In ('" & Replace(sTipoPessoa(iSel), "'", "''") & "'"
                    Else
                        msSQL = msSQL & ",'" & Replace(sTipoPessoa(iSel), "'", "''") & "'"
                    End If
                Next iSel
                msSQL = msSQL & ")"
                If lstDados(3).SelCount > 0 Then
                    For iSel = 1 To UBound6(iCodPessoa)
                        If iSel = 1 Then
                            msSQL = msSQL & " AND mteCodPessoa In (" & iCodPessoa(iSel)
                        Else
                            msSQL = msSQL & "," & iCodPessoa(iSel)
                        End If
                    Next iSel
                    msSQL = msSQL & ")"
                End If
                ' Same condition as when the convention array was filled, so the array is never
                ' read unless it was built.
                If lstDados(4).SelCount > 0 And lstDados(3).SelCount > 0 Then
                    For iSel = 1 To UBound6(sCodConv)
                        If iSel = 1 Then
                            msSQL = msSQL & " AND hciCodConv In ('" & Replace(sCodConv(iSel), "'", "''") & "'"
                        Else
                            msSQL = msSQL & ",'" & Replace(sCodConv(iSel), "'", "''") & "'"
                        End If
                    Next iSel
                    msSQL = msSQL & ")"
                End If
                ' Ordering by person keeps each person's rows together, which the distinct-person
                ' count above relies on.
                msSQL = msSQL & " ORDER BY mteCodPessoa ASC"

                'Abre o recordset com o select acima
                rs = HSIS.BDConexao.Execute(msSQL)

                If Not rs.EOF Then

                    Do While Not rs.EOF

                        ' Counts every distinct person read across all branches, including rows
                        ' skipped below; the early stop after the branch loop compares against it.
                        If CInt(rs.Fields("mteCodPessoa").Value) <> iUltPessoa Then
                            iSeqHist = iSeqHist + 1
                            iUltPessoa = CInt(rs.Fields("mteCodPessoa").Value)
                        End If

                        ' Loads the person's personal and functional data into the shared
                        ' F_LEGAIS.oCadPes object. Its CPF, NIS, registration and name are copied
                        ' into the event below.
                        With F_LEGAIS.oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = oFilial.CodEmpresa
                            .CR_EEMCodPessoa = CInt(rs.Fields("mteCodPessoa").Value)
                            .CR_BuscaDadosPessoais()
                            .CR_BuscaDadosFuncionais()
                        End With

                        If F_LEGAIS.oCadPes.CR_oRetorno <> 0 Then
                            MsgBox6("Colaborador inexistente no cadastro! " & rs.Fields("mteNroMatrExterno").Value & "-" & rs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                            ' Moving to the next row before Continue Do is what stops the loop
                            ' from testing the same row forever.
                            rs.MoveNext()
                            DoEvents6()
                            Continue Do
                        End If

                        ' The history lookup is keyed by person and convention code, and its
                        ' fields supply the dates, workday texts and workplace address of the
                        ' event.
                        With oHistConvInterm
                            .CodPessoa = CInt(rs.Fields("mteCodPessoa").Value)
                            .CodConv = rs.Fields("hciCodConv").Value
                            .IdExCampoDtPrevPgto = True
                            .TotalSet = False
                            .MontaSet()
                        End With

                        If oHistConvInterm.Retorno <> 0 Then
                            MsgBox6("Colaborador sem histórico de convocações de trabalho intermitente cadastradas! " & rs.Fields("mteNroMatrExterno").Value & "-" & rs.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rs.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                            rs.MoveNext()
                            DoEvents6()
                            Continue Do
                        End If

                        With oESOS2260CvTrInt
                            .DataGeracao = dtDataGer
                            .HoraGeracao = sHoraGer
                            .CodEmpresa = oFilial.CodEmpresa
                            .NroFilial = oFilial.NroFilial
                            .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                            .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                            ' CodPessoa receives the external registration number, while
                            ' chvIdentificacao receives the internal person code.
                            .CodPessoa = rs.Fields("mteNroMatrExterno").Value
                            .chvIdentificacao = rs.Fields("mteCodPessoa").Value
                            If iTipoMatricula = 1 Then
                                .matricula = rs.Fields("mteNroMatrExterno").Value
                            ElseIf iTipoMatricula = 2 Then
                                .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                            ElseIf iTipoMatricula = 3 Then
                                ' Company code followed by the person code padded to 12 digits.
                                ' Company "01" and person 345 give "01000000000345".
                                .matricula = oFilial.CodEmpresa & Format6(rs.Fields("mteCodPessoa").Value, "000000000000")
                            Else
                                .matricula = oModObj.CR_f77GetMatrESocial(rs.Fields("mteCodPessoa"))
                            End If
                            ' Prefixing "0" lets an empty category field convert to 0 instead of
                            ' failing; "7" becomes "07" and then 7.
                            .ESTipoCategoria = CShort("0" & rs.Fields("tppESTipoCategoria").Value)
                            .ESTipoVinculo = rs.Fields("tppESTipoVinculo").Value
                            .DtInicioIntervGeracao = txeDataInicial.FormattedText
                            .DtFinalIntervGeracao = txeDataFinal.FormattedText
                            ' The generation date stored on the record is the final date of the
                            ' interval, not the day of the run.
                            .DtGeracao = txeDataFinal.FormattedText
                            .IndExportacao = "S"
                            .Exportado = ""
                            .Evento = "S-2260"
                            .tpAmb = iIdentifAmbiente
                            .procEmi = 1
                            .verProc = "Mitadex_" & HSIS.VERSAO
                            .tpInscricao = Val(sTipoEmpresa)
                            If .tpInscricao = 1 Then
                                ' For company-type inscriptions, only these legal-nature codes
                                ' keep the full number; all others keep the first 8 characters.
                                ' "12345678000190" would become "12345678".
                                If sNatJuridica = "1015" Or sNatJuridica = "1040" Or sNatJuridica = "1074" Or sNatJuridica = "1163" Then
                                    .nrInscricao = sNrInEmpresa
                                Else
                                    .nrInscricao = Strings.Left(sNrInEmpresa, 8)
                                End If
                            Else
                                .nrInscricao = sNrInEmpresa
                            End If
                            .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso
                            .CodConv = oHistConvInterm.CodConv
                            .DtInicio = oHistConvInterm.DataInicio
                            .dtFim = oHistConvInterm.DataFinal
                            .DtPrevPgto = oHistConvInterm.DtPrevPgto
                            .CodHorContrat = oHistConvInterm.CodHorContrat
                            .DscJornada1 = oHistConvInterm.DscJornada1
                            .DscJornada2 = oHistConvInterm.DscJornada2
                            .DscJornada3 = oHistConvInterm.DscJornada3
                            .DscJornada4 = oHistConvInterm.DscJornada4
                            .LocalTrabindLocal = oHistConvInterm.LocTrabIndLocal
                            ' The address type is translated through the TPLOGRAD table and then
                            ' passed through ESO_Valida_Texto with a limit of 4.
                            .LocalTrabtpLograd = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", oHistConvInterm.LocTrabTpLogradouro, 0), 4)
                            .LocalTrabdscLograd = oHistConvInterm.LocTrabDescLogradouro
                            .LocalTrabnrLograd = oHistConvInterm.LocTrabNrLogradouro
                            .LocalTrabcomplem = oHistConvInterm.LocTrabComplemento
                            .LocalTrabbairro = oHistConvInterm.LocTrabBairro
                            .LocalTrabcep = oHistConvInterm.LocTrabCep
                            .LocalTrabcodMunic = oHistConvInterm.LocTrabCodMunicipio
                            .LocalTrabuf = oHistConvInterm.LocTrabUF
                            'Válido somente para retificação.
                            '1-Sim; 2-Não
                            If opRet(1).Value = True Then
                                ' A non-empty receipt back in sNroRecib marks the event as a
                                ' rectification (2) of that receipt. Otherwise it is sent as an
                                ' original (1).
                                .VerifExistenciaRecAnterior(sNroRecib)
                                If sNroRecib <> "" Then
                                    .indRetificacao = 2
                                    .nrRecibo = sNroRecib
                                Else
                                    .indRetificacao = 1
                                    .nrRecibo = ""
                                End If
                            Else
                                .indRetificacao = 1
                                .nrRecibo = ""
                            End If
                            ' Order matters: idEvento is computed only after nrInscricao has been
                            ' set above, and before Salva writes the record.
                            .ExcluiVinc()
                            .BuscaChave()
                            .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                            .nrReciboRetorno = ""
                            ' The counter is raised just before Salva, so it counts save attempts;
                            ' the summary reports it as records processed.
                            iContador = iContador + 1
                            .Salva(1)
                        End With

                        rs.MoveNext()
                        DoEvents6()

                    Loop

                End If

                ' Each branch opens its own recordset, so it is closed before the next branch's
                ' query.
                rs.Close()

                iQtdeRegistros = iQtdeRegistros + 1
                oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & oFilial.NroFilial
                oProgresso.CR_iTituloJanela = "Convoc. Trab. Intermitente (S-2260)"
                ' Progress is branches done times nFator; with 4 branches the third finished
                ' branch shows 75.
                iFechamento = oProgresso.CR_SetProgresso("Convoc. Trab. Intermitente (S-2260)...", iQtdeRegistros * nFator)
                ' Ends the branch loop early once the persons read equal the number of selected
                ' persons. With no persons selected UBound6 is 0, which a non-zero iSeqHist
                ' never equals, so every branch is processed.
                If iSeqHist And iSeqHist = UBound6(iCodPessoa) Then
                    oProgresso.CR_iTituloJanela = "Convoc. Trab. Intermitente (S-2260)"
                    iFechamento = oProgresso.CR_SetProgresso("Convoc. Trab. Intermitente (S-2260)...", 100)
                    Exit Do
                End If
                oFilial.LeProximo()
                DoEvents6()

            Loop

            txeCompet.Text = ""

            ' Competência = ano e mês abrangidos pelo intervalo de datas informado
            txeCompet.Text = CStr(Year(txeDataInicial.FormattedText)) & Format6(CStr(Month(txeDataInicial.FormattedText)), "0#")

        End With

        ' Jumps over the error block so the normal path reaches the summary.
        GoTo Continua

        ' -------------------
        ' Mensagens de Erro
TrataErro:

        ' Any runtime error in the handler lands here. It is shown, the button and progress window
        ' are reset, and the summary is skipped.
        iFechamento = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, Me.Text, 0)

        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()

        GoTo SaidaExecucao

' Normal completion re-enables the button and closes the progress window before writing the
' summary.
Continua:

        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()

        ' ----------------------------------------
        ' Exibe Relatório de Processamento
        If iContador Then
            oResumo.CR_GravaTexto("Geração" & " " & dtDataGer & " - " & sHoraGer)
            oResumo.CR_GravaTexto(" ")
        End If

        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iContador)
        oResumo.CR_GravaTexto(" ")

        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & CStr(Today) & " - " & CStr(TimeOfDay))

        oResumo.CR_ExibeResumo(True)

SaidaExecucao:

        ' Errors during cleanup are ignored, so closing an already closed or unassigned recordset
        ' cannot raise a second error.
        On Error Resume Next

        If lngArquivoSaida Then
            FileClose6(lngArquivoSaida)
        End If

        FechaRecordset(rs)

        ' Releasing the summary manager here means each click creates a new one at the start.
        oResumo = Nothing

        Me.MousePointer = 0

    End Sub

#End Region

End Class
