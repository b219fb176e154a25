' Builds eSocial worker registration records for the event chosen by mTipoEvento: S-2200 for types
' 1 and 2, S-2300 for types 3 and 8, and S-2190 for type 4. It takes the user's choices of
' branches, departments, person types and persons, checks the date range, and reads company and
' branch parameters. It then walks every branch, runs one parameterized query per branch, and
' fills and saves one oEsoS2100 record per qualifying person, plus one oEsoS2100Dep record for
' each qualifying dependent. A text summary is opened before the run and shown at the end.
' Form-level state such as DataChave, HoraChave, sNrInEmpresa and iIdentifAmbiente is set once and
' then read by every record written in the run.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6SpecialMethods

Partial Friend Class f77ESOS2100CadInicialVinc
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Click handler that runs a whole generation pass. Every early stop after the screen is
	''' prepared goes through Saida, which closes the progress bar, re-enables the button and resets
	''' the cursor. Validation failures before that point use Exit Sub directly, because nothing has
	''' been changed on screen yet.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
        ' The selection arrays below are used from index 1 up; index 0 is left as a placeholder.
        ' UBound6 = 0 therefore means nothing was taken from that list.
        Dim sFiliaisSelec() As Short
        Dim lCtrReg As Integer
        Dim lCodPessoaSelec() As Integer
        Dim iExibeMatricula As Integer
        Dim dPercentual As Double
        Dim sCodDepto() As String
        Dim sTpPessoa() As String
        Dim hDArquivo As Short
        Dim iNroPossVinculos As Integer
        Dim iTpRegTrab As Short
        Dim iTpRegPrev As Short
        ' Recreated for each branch by a fresh command execution and walked forward once with
        ' MoveNext.
        Dim rsCadTrabEsoc As ADODB.Recordset
        Dim cmdSQL As ADODB.Command
        Dim iCont As Short
        Dim iPtoCtrl As Short
        Dim iIdadeLimite As Short
        Dim iUltDiaMes As Short
        Dim iMesCompet As Short
        Dim iAnoCompet As Short
        Dim lTotReg As Integer
        Dim iCodMediHist As Integer
        Dim lTot As Integer
        Dim fQtdHora As Double
        ' Inscription type and number of the place of work, chosen per person from the
        ' recolhimento type of the person's GPS record.
        Dim sTPSNumero As String = ""
        Dim sTpInsc As String = ""
        Dim sNumInsc As String = ""
        Dim sCodGrupoHor As String = ""
        Dim sSQL As String = ""
        Dim sNrRecibo As String = ""
        Dim sCodMotAfast As String = ""
        Dim sCotaPNE As String = ""
        Dim bAchou As Boolean
        ' Date values are held in Object variables so that they can carry either a date or a
        ' formatted text; the code passes them to IsDate6, Format6 and DateAdd6.
        Dim vTransfEmpresa As Object = Nothing
        Dim dtNascDep As Object = Nothing
        Dim dtFinalComp As Object = Nothing
        Dim dtPosicao As Object = Nothing
        Dim dtFechamento As Object = Nothing
        Dim dtAfast As Object = Nothing
        Dim lRegistro As Integer
        Dim sDescErro As String = ""
        Dim sCpoObserv As String = ""

        ' Any runtime error jumps to err_tratador, which shows the error and then resumes at Saida
        ' so the screen is restored.
        On Error GoTo err_tratador
		' Without the write privilege the handler leaves before anything is opened or disabled.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, crPriGravar, 0) = False Then
			Exit Sub
		End If
        ' Counts the oEsoS2100 records saved in this run; the summary prints it, and the "Geração"
        ' line is written only when it is non-zero.
        lRegistro = 0

        'Abertura do Resumo de Geração de Arquivo
        If mTipoEvento = 1 Then
            ' Each event type first asks CR_f77CtrGerEventoPrevio about a prerequisite event; a
            ' True result stops the run at Saida before any summary is created. Type 1 passes
            ' "S-2100", type 2 "S-2200", types 3 and 8 "S-2300", and type 4 "S-2190".
            If oModObj.CR_f77CtrGerEventoPrevio("S-2100") Then
                GoTo Saida
            Else
                ' hDArquivo is a local Short that starts at 0, so this close runs only if a handle
                ' was assigned earlier in the same call.
                If hDArquivo <> 0 Then
                    FileClose6(hDArquivo)
                End If
                oResumo = Nothing
                ' A new summary manager replaces any previous one, so each run writes its own log,
                ' whose header holds the company, the current date and time, and the file path.
                oResumo = New CRResMgr80.CRGerenciadorResumos
                With oResumo
                    .CR_DirTemp = HSIS.DiretorioTemp
                    .CR_NomeArquivo = "Log_S2200_"
                    .CR_Formato = 0
                    .CR_NroEstacao = HSIS.NroEstacao
                    .CR_Titulo = "Resumo de Geração do Evento S-2200"
                    .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
                    .CR_GravaTexto("Data Corrente: " & Today)
                    .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
                    ' The file name is the prefix plus the station number padded to four digits;
                    ' for example, station 7 gives Log_S2200_0007.txt in the temp folder.
                    .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2200_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
                    .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                    .CR_GravaTexto(" ")
                End With
            End If
        ElseIf mTipoEvento = 2 Then
            ' Same summary header as type 1, written under the S-2200 log name.
            If oModObj.CR_f77CtrGerEventoPrevio("S-2200") Then
                GoTo Saida
            Else
                If hDArquivo <> 0 Then
                    FileClose6(hDArquivo)
                End If
                oResumo = Nothing
                oResumo = New CRResMgr80.CRGerenciadorResumos
                With oResumo
                    .CR_DirTemp = HSIS.DiretorioTemp
                    .CR_NomeArquivo = "Log_S2200_"
                    .CR_Formato = 0
                    .CR_NroEstacao = HSIS.NroEstacao
                    .CR_Titulo = "Resumo de Geração do Evento S-2200"
                    .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
                    .CR_GravaTexto("Data Corrente: " & Today)
                    .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
                    .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2200_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
                    .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                    .CR_GravaTexto(" ")
                End With
            End If
        ElseIf mTipoEvento = 3 Or mTipoEvento = 8 Then
            ' Types 3 and 8 share the S-2300 log name and title.
            If oModObj.CR_f77CtrGerEventoPrevio("S-2300") Then
                GoTo Saida
            Else
                If hDArquivo <> 0 Then
                    FileClose6(hDArquivo)
                End If
                oResumo = Nothing
                oResumo = New CRResMgr80.CRGerenciadorResumos
                With oResumo
                    .CR_DirTemp = HSIS.DiretorioTemp
                    .CR_NomeArquivo = "Log_S2300_"
                    .CR_Formato = 0
                    .CR_NroEstacao = HSIS.NroEstacao
                    .CR_Titulo = "Resumo de Geração do Evento S-2300"
                    .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
                    .CR_GravaTexto("Data Corrente: " & Today)
                    .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
                    .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2300_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
                    .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                    .CR_GravaTexto(" ")
                End With
            End If
        ElseIf mTipoEvento = 4 Then
            ' Type 4 writes to its own S-2190 log.
            If oModObj.CR_f77CtrGerEventoPrevio("S-2190") Then
                GoTo Saida
            Else
                If hDArquivo <> 0 Then
                    FileClose6(hDArquivo)
                End If
                oResumo = Nothing
                oResumo = New CRResMgr80.CRGerenciadorResumos
                With oResumo
                    .CR_DirTemp = HSIS.DiretorioTemp
                    .CR_NomeArquivo = "Log_S2190_"
                    .CR_Formato = 0
                    .CR_NroEstacao = HSIS.NroEstacao
                    .CR_Titulo = "Resumo de Geração do Evento S-2190"
                    .CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
                    .CR_GravaTexto("Data Corrente: " & Today)
                    .CR_GravaTexto("Hora Corrente: " & TimeOfDay)
                    .CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2190_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
                    .CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
                    .CR_GravaTexto(" ")
                End With
            End If
        End If

        ' Branch codes come from list 0. Only selected items are kept, numbered from 1 upward, and
        ' when nothing is selected the array stays at size 0.
        ReDim Preserve sFiliaisSelec(0)
        If lstDados(0).SelCount > 0 Then
            iPtoCtrl = 0
            For iCont = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(iCont) Then
                    iPtoCtrl = iPtoCtrl + 1
                    ReDim Preserve sFiliaisSelec(iPtoCtrl)
                    ' The code is the text before the first hyphen. An item such as "12 - Centro"
                    ' gives "12 " and then 12 after Trim and Val. An item without a hyphen makes
                    ' the length passed to Left equal -1, which raises an error that err_tratador
                    ' handles.
                    sFiliaisSelec(iPtoCtrl) = Val(Trim(VB.Left(lstDados(0).List(iCont), InStr(lstDados(0).List(iCont), "-") - 1)))
                End If
            Next
        End If

        ReDim Preserve sCodDepto(0)
        If lstDados(1).SelCount > 0 Then
            iPtoCtrl = 0
            For iCont = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(iCont) Then
                    iPtoCtrl = iPtoCtrl + 1
                    ReDim Preserve sCodDepto(iPtoCtrl)
                    ' Department codes are kept as trimmed text because they are later bound as
                    ' adVarChar parameters.
                    sCodDepto(iPtoCtrl) = Trim(VB.Left(lstDados(1).List(iCont), InStr(lstDados(1).List(iCont), "-") - 1))
                End If
            Next
        End If

        ReDim Preserve sTpPessoa(0)
        If lstDados(2).SelCount > 0 Then
            iPtoCtrl = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(iCont) Then
                    iPtoCtrl = iPtoCtrl + 1
                    ReDim Preserve sTpPessoa(iPtoCtrl)
                    ' Person types work differently from the other lists: selected items are used
                    ' when there are any, otherwise the Else branch takes every item, so the query
                    ' always gets a person-type filter.
                    sTpPessoa(iPtoCtrl) = Trim(VB.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
                End If
            Next
        Else
            ' With no selection, every entry of list 2 is copied in list order.
            iPtoCtrl = 0
            For iCont = 0 To lstDados(2).ListCount - 1
                iPtoCtrl = iPtoCtrl + 1
                ReDim Preserve sTpPessoa(iPtoCtrl)
                sTpPessoa(iPtoCtrl) = Trim(VB.Left(lstDados(2).List(iCont), InStr(lstDados(2).List(iCont), "-") - 1))
            Next
        End If

        ReDim Preserve lCodPessoaSelec(0)
        If lstDados(3).SelCount > 0 Then
            iPtoCtrl = 0
            For iCont = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(iCont) Then
                    iPtoCtrl = iPtoCtrl + 1
                    ReDim Preserve lCodPessoaSelec(iPtoCtrl)
                    ' The person code is read from the last 10 characters of the item. Val ignores
                    ' leading spaces, so an item ending in "      1234" yields 1234.
                    lCodPessoaSelec(iPtoCtrl) = Val(VB.Right(lstDados(3).List(iCont), 10))
                End If
            Next
        End If
        ' Types 1 and 8 use a single reference date; the other types need a valid start and end
        ' date.
        If mTipoEvento = 1 Or mTipoEvento = 8 Then
            If Not IsDate6(txeDataReferencia.FormattedText) Then
                Call oErr.CR_Msg(22, vbInformation, "Crítica")
                txeDataReferencia.SetFocus()
                Exit Sub
            End If
        Else
            If Not IsDate6(txeDataInicial.FormattedText) Then
                Call oErr.CR_Msg(22, vbInformation, "Crítica")
                txeDataInicial.SetFocus()
                Exit Sub
            ElseIf Not IsDate6(txeDataFinal.FormattedText) Then
                Call oErr.CR_Msg(22, vbInformation, "Crítica")
                txeDataFinal.SetFocus()
                Exit Sub
            ElseIf DateDiff6("d", txeDataInicial.FormattedText, txeDataFinal.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
                Call oErr.CR_Msg(238, vbCritical, "Crítica")
                txeDataInicial.SetFocus()
                Exit Sub
            ElseIf (Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText)) Or Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText))) Then
                MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
        End If

        ' Hourglass cursor stays until Saida restores the default.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' Waits one second before the date/time key is taken. The key has one-second
        ' resolution, so a run started right after another one always gets a later HoraChave.
        System.Threading.Thread.Sleep(1000)

        'Obtém a data do sistema para montar o ID do Evento
        DataChave = Format6(Today, "dd/mm/yyyy", 0, 0)
        ' DataChave and HoraChave are fixed once per run and stamped on every main and dependent
        ' record and on the summary, so all records of one run share the same key.
        HoraChave = Format6(TimeOfDay, "hh:mm:ss", 0, 0)

        ' dtPosicao keeps the chosen day (reference date or end date), while dtFinalComp is moved
        ' to the last day of that month. For example, 15/03/Y stays as the position date and
        ' becomes 31/03/Y as the competence end.
        If mTipoEvento = 1 Or mTipoEvento = 8 Then
            dtFinalComp = txeDataReferencia.FormattedText
        Else
            dtFinalComp = txeDataFinal.FormattedText
        End If
        dtPosicao = dtFinalComp
        iAnoCompet = Year(CDate(dtFinalComp))
        iMesCompet = Month(CDate(dtFinalComp))
        iUltDiaMes = oLib.CR_fUltimoDiaMes(iMesCompet, iAnoCompet)
        ' The day and month are padded to two digits with "0#" before formatting as dd/mm/yyyy, so
        ' a month of 3 becomes "03".
        dtFinalComp = Format6(Format6(iUltDiaMes, "0#", 0, 0) & "/" & Format6(iMesCompet, "0#", 0, 0) & "/" & iAnoCompet, "dd/mm/yyyy", 0, 0)

        ' The progress window is local to this run and cannot be interrupted by the user; its
        ' title depends on the event type.
        CR77Lib.oProgresso.CR_iAtivaGlobal = False
        CR77Lib.oProgresso.CR_iPermiteInterromper = False
        If mTipoEvento = 1 Then
            CR77Lib.oProgresso.CR_iTituloJanela = "Cadastramento Inicial de Trabalhador com Vínculo (S-2200)"
        ElseIf mTipoEvento = 2 Then
            CR77Lib.oProgresso.CR_iTituloJanela = "Admissões (S-2200)"
        ElseIf mTipoEvento = 3 Then
            CR77Lib.oProgresso.CR_iTituloJanela = "Trabalhador Sem Vínculo (S-2300)"
        ElseIf mTipoEvento = 4 Then
            CR77Lib.oProgresso.CR_iTituloJanela = "Admissão de Trabalhador - Registro Preliminar (S-2190)"
        ElseIf mTipoEvento = 8 Then
            CR77Lib.oProgresso.CR_iTituloJanela = "Cadastramento Inicial de Trabalhador sem Vínculo (S-2300)"
        End If
        CR77Lib.oProgresso.CR_iTituloProcesso = "Processando..."
        ' Starts the bar at 0. It advances once per branch in the Prox_Filial block.
        CR77Lib.oProgresso.CR_SetProgresso("", 0)

        ' When module option 7 returns "2", the form-level sDescrFuncao is set to "2"; otherwise
        ' it keeps its previous value.
        Call CR77Lib.oFAD.CR_fGetOpcaoModulo(7, 0, sParam)
        If sParam = "2" Then
            sDescrFuncao = "2"
        End If

        ' Company lookup; a non-zero CR_Retorno stops the run. sTipoEmpresa later decides both the
        ' inscription type and whether the CNPJ or the CPF is used.
        With oEmp
            .CR_CodEmpresa = HSIS.CodEmpresa
            .CR_TotalSet = False
            Call .CR_BuscaEmpresas()

            If .CR_Retorno <> 0 Then
                GoTo Saida
            End If
            sTipoEmpresa = .CR_TipoEmpresa
        End With

        ' Parameter 1 of the company eSocial parameters holds the responsible branch number; Val
        ' gives 0 when it is empty or not numeric.
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))

        'Testando se o usuário não informou um código de filial responsável no Parâmetro Nro.1 do Parametros
        'de Empresa do eSocial
        If iFilialResp = 0 Then
            ' All later branch parameters are read from this branch, so the run cannot continue
            ' without it.
            MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
            GoTo Saida
        End If

        ' The button is disabled from here on; every later exit passes through Saida, which
        ' enables it again.
        CType(cmdAtualizacao, Control).Enabled = False

        'Filial CGC
        oFilial.CodEmpresa = HSIS.CodEmpresa
        ' Reads the responsible branch once to get the employer inscription number. When the
        ' lookup fails, sNrInEmpresa keeps whatever value it already had.
        oFilial.NroFilial = iFilialResp
        oFilial.Habilitado = 9
        oFilial.TotalSet = False
        oFilial.MontaSet()
        If oFilial.Retorno = 0 Then
            If Val(sTipoEmpresa) = 1 Then
                ' Company type 1 uses the complete CGC/CNPJ; any other type uses the CPF.
                sNrInEmpresa = oFilial.CGCCompleto
            Else
                sNrInEmpresa = oFilial.CPFNumero
            End If
        End If

        'Verificar Matricula
        oParGlo.GloNroSequencial = 1
        ' Global parameter 1 selects how the matricula field is filled further down (values 1, 2,
        ' 3 or the default lookup).
        oParGlo.TotalSet = False
        oParGlo.MontaSet()
        If oParGlo.Retorno = 0 Then
            iExibeMatricula = Val(oParGlo.GloConteudoParam)
        End If

        'Obtendo o parâmetro Nº 20 da filial para gerar as informações específicas de cada filial
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' oParFil is shared by three lookups, so the company, branch and sequence number are all
        ' set again before each MontaSet.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 20
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            sNatJuridica = oParFil.FilConteudoParam
        End If

        ' Obtendo o Identificador de Ambiente da filial responsável
        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        ' Parameter 630 supplies iIdentifAmbiente, which is written as tpAmb and turns on the
        ' restricted-environment limit checks when its value is 2. The run stops if the parameter
        ' is missing.
        oParFil.FilNroFilial = iFilialResp
        oParFil.FilNroSequencial = 630
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            iIdentifAmbiente = oParFil.FilConteudoParam
        Else
            MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information, Nothing)
            GoTo Saida
        End If

        oParFil.FilCodEmpresa = HSIS.CodEmpresa
        oParFil.FilNroFilial = iFilialResp
        ' Parameter 1 holds the closing period. It is turned into the first day of that month and
        ' used as the earliest allowed start date.
        oParFil.FilNroSequencial = 1
        oParFil.MontaSet()
        If oParFil.Retorno = 0 Then
            dtFechamento = oParFil.FilConteudoParam

            ' The first four characters are read as the year and the last two as the month; a
            ' value of AAAA07 gives 01/07/AAAA.
            iAnoCompet = VB.Left(dtFechamento, 4)
            iMesCompet = VB.Right(dtFechamento, 2)

            iUltDiaMes = "01"
            dtFechamento = Format6(Format6(iUltDiaMes, "0#", 0, 0) & "/" & Format6(iMesCompet, "0#", 0, 0) & "/" & iAnoCompet, "dd/mm/yyyy", 0, 0)
        End If

        'Verifica o periodo informado
        If mTipoEvento = 1 Or mTipoEvento = 8 Then
        ElseIf IsDate6(txeDataInicial.FormattedText) Then

            'Verifica se a data inicial é inferior à data de fechamento
            If Format6(txeDataInicial.FormattedText, "yyyy/mm/dd", 0, 0) < Format6(dtFechamento, "yyyy/mm/dd", 0, 0) Then
                ' Reached only when the start date is earlier than the closing date. Both are
                ' formatted yyyy/mm/dd, so comparing them as text follows calendar order.
                Select Case mTipoEvento
                    '-- Admissões
                    Case 2
                        MsgBox6("ATENÇÃO - O Evento S-2200 não pode ser gerado com data inferior a " & dtFechamento & "!", MsgBoxStyle.Critical, "Crítica")
                        GoTo Saida

                        '-- Trabalhador sem Vínculo
                    Case 3
                        MsgBox6("ATENÇÃO - O Evento S-2300 não pode ser gerado com data inferior a " & dtFechamento & "!", MsgBoxStyle.Critical, "Crítica")
                        GoTo Saida

                        '-- Admissões Preliminares / Registro Preliminar
                    Case 4
                        MsgBox6("ATENÇÃO - O Evento S-2190 não pode ser gerado com data inferior a " & dtFechamento & "!", MsgBoxStyle.Critical, "Crítica")
                        GoTo Saida

                    ' Any other type that reaches this point also stops, but without a message.
                    Case Else
                        GoTo Saida
                End Select
            End If
        End If

        'Caso exista um ambiente de trabalho, irá verificar as regras de restrição de vínculos existentes
        If Val(iIdentifAmbiente) = 2 Then
            ' Only in environment 2 is the current count of bonds read into iNroPossVinculos. That
            ' count is then increased for each record read, further down.
            bAchou = oModObj.CR_f77GetNroVinculos(HSIS.CodEmpresa, iNroPossVinculos)

            If mTipoEvento = 1 Then
                'Teste para ativar a carga inicial de vinculos
                If iNroPossVinculos > 900 And iNroPossVinculos < 1000 Then
                    sDescErro = "Já constam na base de testes do ambiente restrito mais de 800 vínculos, caso a carga inicial"
                    sDescErro = sDescErro + " ocupe todos os 1000 vínculos admitidos pelo ambiente de teste restrito, mais nenhuma"
                    sDescErro = sDescErro + " admissão poderá ser realizada, a menos que vínculos sejam desligados."
                    sDescErro = sDescErro + "Cancela o processo?"
                    ' For type 1 with a count of 901 to 999, the user may cancel. No is the
                    ' default button, so pressing Enter continues.
                    If MsgBox6(sDescErro, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Carga Inicial") = MsgBoxResult.Yes Then
                        GoTo Saida
                    End If
                ElseIf iNroPossVinculos >= 1000 Then
                    ' For type 1, a count of 1000 or more always stops the run.
                    sDescErro = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível carregar mais "
                    sDescErro = sDescErro + " nenhum, a menos que vínculos sejam desligados."
                    MsgBox6(sDescErro, MsgBoxStyle.Information, "Carga Inicial")
                    GoTo Saida
                End If
            Else
                'Teste para ativar as Admissões
                If iNroPossVinculos >= 1000 Then
                    ' For types other than 1, only the 1000 ceiling is checked before the run.
                    sDescErro = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível admitir mais "
                    sDescErro = sDescErro + " nenhum, a menos que vínculos sejam desligados."
                    MsgBox6(sDescErro, MsgBoxStyle.Information, "Admissão")
                    GoTo Saida
                End If
            End If
        End If

        'Pegando o total de filiais para calculo de porcentagem da barra de processamento
        oFilial.CodEmpresa = HSIS.CodEmpresa
        ' This first pass over the branches only counts them, to size the progress steps. The
        ' second MontaSet below restarts the same set for the real work.
        oFilial.Habilitado = 9
        oFilial.TotalSet = True
        oFilial.MontaSet()
        lTotReg = 0

        Do While oFilial.Retorno = 0
            lTotReg = lTotReg + 1
            oFilial.LeProximo()
        Loop

        If lTotReg <> 0 Then
            ' Each finished branch adds 100 / lTotReg percent; with 4 branches each adds 25, so
            ' the bar reads 75 after the third. With no branches dPercentual stays 0.
            dPercentual = 100 / lTotReg
            lCtrReg = 0
        End If

        lTot = 0
        oFilial.CodEmpresa = HSIS.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet = True
        oFilial.MontaSet()

        ' Main loop: one query and one pass over its rows per branch, ending when the branch set
        ' is exhausted or an Exit Do fires.
        Do While oFilial.Retorno = 0

            ' A new command per branch, so the parameter list starts empty. Parameters are added
            ' in the same order as the ? placeholders: company first, then departments, then
            ' person types.
            cmdSQL = New ADODB.Command
            cmdSQL.ActiveConnection = HSIS.BDConexao

            sSQL = "SELECT mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, TIPO_PESSOA.*"
            sSQL = sSQL + " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA"
            sSQL = sSQL + " WHERE mteCodEmpresa = ?"
            ' The length is forced to at least 1 because an adVarChar parameter needs a positive
            ' size even when the value is empty.
            cmdSQL.Parameters.Append(cmdSQL.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(oFilial.CodEmpresa & "")), oFilial.CodEmpresa & ""))
            ' Branch numbers, and the person codes further down, come from numeric values and are
            ' written into the SQL text directly; only the text codes are bound as parameters.
            sSQL = sSQL + " AND mteNroFilial = " & CStr(oFilial.NroFilial)
            sSQL = sSQL + " AND mteCodPessoa =  pesCodPessoa"
            sSQL = sSQL + " AND mteCodPessoa =  pfuCodPessoa"
            sSQL = sSQL + " AND pesTipoPessoa =  tppCodTipoPessoa"
            sSQL = sSQL + " AND mteCandidato = 0"

            ' Rows with last situation '3' are left out, except for type 1 when specific persons
            ' were chosen.
            If mTipoEvento <> 1 Or UBound6(lCodPessoaSelec, 1) = 0 Then
                sSQL = sSQL + " AND mteUltSituacao <> '3'"
            End If

            'Buscando se foram selecionadas filiais
            If lstDados(0).SelCount > 0 Then
                ' The selected-branch list is combined with the current branch by AND, so for a
                ' branch that was not selected the query returns nothing and the loop jumps to
                ' Prox_Filial; that branch still counts toward progress.
                For iCont = 1 To UBound6(sFiliaisSelec, 1)
                    If iCont = 1 Then
                        sSQL = sSQL + " AND mteNroFilial In (" & CStr(sFiliaisSelec(iCont))
                    Else
                        sSQL = sSQL + "," & CStr(sFiliaisSelec(iCont))
                    End If
                Next

                sSQL = sSQL + ")"

            End If

            'Buscando os departamentos
            If lstDados(1).SelCount > 0 Then
                ' Each department adds a ? to the IN list and a matching parameter in the same
                ' loop iteration, which keeps placeholders and parameters in the same order.
                For iCont = 1 To UBound6(sCodDepto, 1)
                    If iCont = 1 Then
                        sSQL = sSQL + " AND pfuCodLotacao In (?"
                    Else
                        sSQL = sSQL + ",?"
                    End If
                    cmdSQL.Parameters.Append(cmdSQL.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sCodDepto(iCont))), sCodDepto(iCont)))
                Next

                sSQL = sSQL + ")"

            End If

            'Caso existam tipos de pessoas que foram selecionadas, irão buscar apenas o tipo selecionado,
            'caso não, irá carregar todos automaticamente
            For iCont = 1 To UBound6(sTpPessoa, 1)
                ' Person types are always applied, from either the selection or the whole list, as
                ' built earlier.
                If iCont = 1 Then
                    sSQL = sSQL + " AND pesTipoPessoa In (?"
                Else
                    sSQL = sSQL + ",?"
                End If
                cmdSQL.Parameters.Append(cmdSQL.CreateParameter("", ADODB.DataTypeEnum.adVarChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(sTpPessoa(iCont))), sTpPessoa(iCont)))
            Next

            ' Closes the person-type IN list that the loop opened.
            sSQL = sSQL + ")"

            'Carregando as pessoas selecionadas
            If lstDados(3).SelCount > 0 Then
                ' Only the persons selected in list 3 are kept. These codes are also what lTot is
                ' compared with to end the run early.
                For iCont = 1 To UBound6(lCodPessoaSelec, 1)
                    If iCont = 1 Then
                        sSQL = sSQL + " AND mteCodPessoa In (" & CStr(lCodPessoaSelec(iCont))
                    Else
                        sSQL = sSQL + "," & CStr(lCodPessoaSelec(iCont))
                    End If
                Next

                sSQL = sSQL + ")"

            End If

            ' Sorting by person code gives a stable processing order within each branch.
            sSQL = sSQL + " ORDER BY mteCodPessoa ASC"
            cmdSQL.CommandText = sSQL
            rsCadTrabEsoc = cmdSQL.Execute()

            ' An empty result skips straight to the progress update for this branch.
            If rsCadTrabEsoc.EOF Then
                GoTo Prox_Filial
            End If

            While Not rsCadTrabEsoc.EOF
                ' In environment 2 each row read adds one to the count. The count is raised before
                ' the person is checked, so skipped persons also count toward the 1000 limit.
                If Val(iIdentifAmbiente) = 2 Then
                    iNroPossVinculos = iNroPossVinculos + 1
                    If iNroPossVinculos > 1000 Then
                        sDescErro = "Já constam na base de testes do ambiente restrito 1000 vínculos, não sendo possível carregar mais "
                        sDescErro = sDescErro + " nenhum, a menos que vínculos sejam desligados."
                        MsgBox6(sDescErro, MsgBoxStyle.Information, "Inclusão de Vínculos")
                        ' Exit Do leaves the branch loop as well as this row loop, so the
                        ' remaining branches are not processed, and the summary is still written.
                        ' For example, a starting count of 998 lets two rows through and stops on
                        ' the third.
                        Exit Do
                    End If
                End If

                ' lTot counts every row read in all branches, including rows later skipped, and is
                ' compared with the number of selected persons after each branch.
                lTot = lTot + 1
                DoEvents6()

                'Buscando se o colaborador existe no cadastro
                With F_LEGAIS.oCadPes
                    ' Loads the personal and functional data into F_LEGAIS.oCadPes. Every field
                    ' filled below for this person is read from that shared object, so these calls
                    ' must come first.
                    .CR_iPessoaFisica = True
                    .CR_EEMCodEmpresa = oFilial.CodEmpresa
                    .CR_EEMCodPessoa = rsCadTrabEsoc.Fields("mteCodPessoa").Value
                    .CR_BuscaDadosPessoais()
                    .CR_BuscaDadosFuncionais()
                    If .CR_oRetorno <> 0 Then
                        ' When the application path ends with the folder tested here, the message
                        ' is suppressed, but the person is still skipped.
                        If VB.Right(VisualBasic6_Support.App6.Path, 4) <> "\PRJ" Then
                            MsgBox6("Colaborador inexistente no cadastro! " & rsCadTrabEsoc.Fields("mteNroMatrExterno").Value & "-" & rsCadTrabEsoc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsCadTrabEsoc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                        End If
                        GoTo Prox_Ocorren
                    End If
                End With

                ' Looks for a transfer into the company up to the position date. If no date comes
                ' back, the contract start date is used as the entry date.
                iCont = oModObj.CR_f77BuscaTransfEntradaEmpresa(oFilial.CodEmpresa, oFilial.NroFilial, rsCadTrabEsoc.Fields("mteCodPessoa").Value, dtPosicao, vTransfEmpresa)

                If Not IsDate6(vTransfEmpresa) Then
                    vTransfEmpresa = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
                End If

                ' Types 1 and 8 keep persons who entered on or before the reference date. The
                ' other types keep only entry dates inside the start-to-end range, compared as
                ' yyyy/mm/dd text.
                If mTipoEvento = 1 Or mTipoEvento = 8 Then
                    If Format6(vTransfEmpresa, "yyyy/mm/dd", 0, 0) > Format6(txeDataReferencia.FormattedText, "yyyy/mm/dd", 0, 0) Then
                        GoTo Prox_Ocorren
                    End If
                Else
                    If Format6(vTransfEmpresa, "yyyy/mm/dd", 0, 0) < Format6(txeDataInicial.FormattedText, "yyyy/mm/dd", 0, 0) Or Format6(vTransfEmpresa, "yyyy/mm/dd", 0, 0) > Format6(txeDataFinal.FormattedText, "yyyy/mm/dd", 0, 0) Then
                        GoTo Prox_Ocorren
                    End If
                End If

                'Teste para verificar se o colaborador possui categoria e matrícula do eSocial,
                'pois sem as mesmas o arquivo não deverá ser gerado.
                If VB.Right(VisualBasic6_Support.App6.Path, 4) <> "\PRJ" Then

                    ' The eSocial category is required for types 1, 2, 3 and 8, and the eSocial
                    ' matricula for types 1 and 2. Both checks are skipped entirely when the
                    ' application path ends with the tested folder.
                    If mTipoEvento = 1 Or mTipoEvento = 2 Or mTipoEvento = 3 Or mTipoEvento = 8 Then
                        If F_LEGAIS.oCadPes.CR_PFUESCodCateg = "" Then
                            MsgBox6("Colaborador sem categoria do eSocial preenchido no cadastro! " & rsCadTrabEsoc.Fields("mteNroMatrExterno").Value & "-" & rsCadTrabEsoc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsCadTrabEsoc.Fields("mteCodPessoa").Value & ")!  Execute o Saneamento de Informações Cadastrais.", MsgBoxStyle.Critical, "Crítica")
                            GoTo Prox_Ocorren
                        End If
                    End If

                    'Verificação caso o Colaborador tenha Matrícula.
                    If mTipoEvento = 1 Or mTipoEvento = 2 Then
                        ' A matricula of "0" or an empty matricula both count as missing.
                        If oModObj.CR_f77GetMatrESocial(rsCadTrabEsoc.Fields("mteCodPessoa")) = "0" Or oModObj.CR_f77GetMatrESocial(rsCadTrabEsoc.Fields("mteCodPessoa")) = "" Then
                            MsgBox6("Colaborador sem matrícula para o eSocial! " & rsCadTrabEsoc.Fields("mteNroMatrExterno").Value & "-" & rsCadTrabEsoc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsCadTrabEsoc.Fields("mteCodPessoa").Value & ")!", MsgBoxStyle.Critical, "Crítica")
                            GoTo Prox_Ocorren
                        End If
                    End If
                End If

                'Buscando o GPS do colaborador
                With Me.oGRPS
                    ' The GPS record gives the recolhimento type and, for some categories, the
                    ' address of the place of work; without it the person is skipped.
                    .CodEmpresa = HSIS.CodEmpresa
                    .CodGRPS = F_LEGAIS.oCadPes.CR_PFUCodGRPS
                    .TpAcesso = 1
                    .MontaSet()
                    If .Retorno <> 0 Then
                        ' The message is suppressed only for the specific application path tested
                        ' here; the person is skipped in every case.
                        If VB.Right(VisualBasic6_Support.App6.Path, 17) <> "\CRPSF - Dave\PRJ" Then
                            MsgBox6("GPS inexistente para o colaborador no cadastro! " & rsCadTrabEsoc.Fields("mteNroMatrExterno").Value & "-" & rsCadTrabEsoc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsCadTrabEsoc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                        End If
                        GoTo Prox_Ocorren
                    End If
                End With

                ' Appending "" turns a null value into text, and Val of an empty string gives 0,
                ' which falls into Case Else.
                sTPSNumero = Me.oGRPS.ESTipoRecolhimento & ""

                'Buscando o Tipo e o Número de inscrição do local de trabalho conforme o tipo de recolhimento
                Select Case Val(sTPSNumero)
                    ' The recolhimento type selects the inscription type of the place of work and
                    ' where its number comes from: the branch CNPJ (1), the CEI (4), the tomador
                    ' CPF (2) or the CAEPF (3). Any other value skips the person.
                    Case 1, 2, 4, 5, 6, 8, 9, 10, 90, 91
                        sTpInsc = "1"
                        sNumInsc = oFilial.CGCCompleto

                        'Verifica se o colaborador está no CEI
                    Case 3
                        sTpInsc = "4"
                        sNumInsc = Me.oGRPS.CodCEIRecolhCEI

                    Case 7, 11
                        sTpInsc = "2"
                        sNumInsc = Me.oGRPS.ESCPFTomador

                    Case 21, 22, 23, 24
                        sTpInsc = "3"
                        sNumInsc = Me.oGRPS.CodCAEPF

                    Case Else
                        'Os códigos que não estão contidos neste case, não serão gerados.
                        GoTo Prox_Ocorren

                End Select

                With oEsoS2100
                    ' pLimpaPropriedades is called before any field is set, so nothing left over
                    ' from the previous person is carried into this record.
                    Call pLimpaPropriedades()
                    .DataGeracao = DataChave
                    .HoraGeracao = HoraChave
                    .CodEmpresa = oFilial.CodEmpresa
                    .NroFilial = oFilial.NroFilial
                    .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                    ' Categories 901, 903 and 904 are written without a NIS; all others use the
                    ' PIS number with its check digit.
                    Select Case F_LEGAIS.oCadPes.CR_PFUESCodCateg
                        Case "901", "903", "904"
                            .nisTrab = ""
                        Case Else
                            .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                    End Select
                    .CodPessoa = rsCadTrabEsoc.Fields("mteNroMatrExterno").Value
                    ' The identification key is the person code followed by "_1". The dependent
                    ' records use the same key, which links them to this record.
                    .chvIdentificacao = rsCadTrabEsoc.Fields("mteCodPessoa").Value & "_1"
                    ' Global parameter 1 decides the matricula: 1 uses the external number, 2 the
                    ' registration number, and 3 the company code plus the person code padded to
                    ' 12 digits (company 01 and person 345 give 01000000000345). Any other value
                    ' uses the eSocial matricula lookup.
                    If iExibeMatricula = 1 Then
                        .matricula = rsCadTrabEsoc.Fields("mteNroMatrExterno").Value
                    ElseIf iExibeMatricula = 2 Then
                        .matricula = CStr(F_LEGAIS.oCadPes.CR_PFFNroRegistro)
                    ElseIf iExibeMatricula = 3 Then
                        .matricula = oFilial.CodEmpresa & Format6(rsCadTrabEsoc.Fields("mteCodPessoa").Value, "000000000000", 0, 0)
                    Else
                        .matricula = oModObj.CR_f77GetMatrESocial(rsCadTrabEsoc.Fields("mteCodPessoa"))
                    End If
                    ' Putting "0" in front makes a null or empty field convert to 0, while a value
                    ' such as "5" becomes "05", which is 5.
                    .ESTipoCategoria = CShort(0 & rsCadTrabEsoc.Fields("tppESTipoCategoria").Value)
                    .ESTipoVinculo = CShort(0 & rsCadTrabEsoc.Fields("tppESTipoVinculo").Value)
                    ' Types 1 and 8 record only the reference date; the others record the interval
                    ' and use its end date as the generation date.
                    If mTipoEvento = 1 Or mTipoEvento = 8 Then
                        .DtInicioIntervGeracao = ""
                        .DtFinalIntervGeracao = ""
                        .DtGeracao = txeDataReferencia.FormattedText
                    Else
                        .DtInicioIntervGeracao = txeDataInicial.FormattedText
                        .DtFinalIntervGeracao = txeDataFinal.FormattedText
                        .DtGeracao = txeDataFinal.FormattedText
                    End If
                    .IndExportacao = "S"
                    .Exportado = ""
                    ' Types 1 and 2 both write S-2200, and types 3 and 8 both write S-2300.
                    If mTipoEvento = 1 Then
                        .Evento = "S-2200"
                    ElseIf mTipoEvento = 2 Then
                        .Evento = "S-2200"
                    ElseIf mTipoEvento = 3 Then
                        .Evento = "S-2300"
                    ElseIf mTipoEvento = 4 Then
                        .Evento = "S-2190"
                    ElseIf mTipoEvento = 8 Then
                        .Evento = "S-2300"
                    End If
                    .versao = ""
                    ' Looks for an earlier record of this person and event. Option opRet(0) skips
                    ' persons that already have one, and opRet(1) skips those that do not. A found
                    ' record produces a rectification (indRetificacao 2) carrying its receipt
                    ' number; otherwise the record is an original (1) with no receipt.
                    bAchou = .BuscaRetificacao(sNrRecibo, "")
                    If bAchou Then
                        If opRet(0).Value Then
                            GoTo Prox_Ocorren
                        End If
                        .indRetificacao = 2
                        .nrRecibo = sNrRecibo
                    Else
                        If opRet(1).Value Then
                            GoTo Prox_Ocorren
                        End If
                        .indRetificacao = 1
                        .nrRecibo = ""
                    End If
                    ' iIdentifAmbiente is taken from branch parameter 630.
                    .tpAmb = CShort(iIdentifAmbiente)
                    .procEmi = 1
                    .verProc = "Mitadex_" & HSIS.VERSAO
                    .tpInscricao = CShort(Val(sTipoEmpresa))
                    ' For inscription type 1, legal-nature codes 1015, 1040, 1074 and 1163 keep
                    ' the full number; any other code keeps only its first 8 characters. Other
                    ' inscription types always use the full number.
                    If .tpInscricao = 1 Then
                        Select Case sNatJuridica
                            Case 1015, 1040, 1074, 1163
                                .nrInscricao = sNrInEmpresa
                            Case Else
                                .nrInscricao = VB.Left(sNrInEmpresa, 8)
                        End Select
                    Else
                        .nrInscricao = sNrInEmpresa
                    End If
                    ' Text fields go through ESO_Valida_Texto with the maximum length for each
                    ' field, such as 70 for names and 2 for a state code.
                    .nomeTrab = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_EEMNomeExtenso), 70)
                    ' Sex code "0" is written as F; every other value, including an empty one,
                    ' becomes M.
                    .Sexo = If(F_LEGAIS.oCadPes.CR_PFISexo = "0", "F", "M")
                    ' Race, marital status, education, nationality and street type are translated
                    ' through CR_fGetCodPteCarac with a table name; education passes 1 as the last
                    ' argument while the others pass 0.
                    .RacaCor = CShort(Val(oModObj.CR_fGetCodPteCarac("RACACOR", ByVal6(F_LEGAIS.oCadPes.CR_PFFRacaCor), 0)))
                    .EstadoCivil = CShort(Val(oModObj.CR_fGetCodPteCarac("ESTCIVIL", ByVal6(F_LEGAIS.oCadPes.CR_PFIEstadoCivil), 0)))
                    .grauInstrucao = CShort(Val(oModObj.CR_fGetCodPteCarac("GRAUINST", ByVal6(F_LEGAIS.oCadPes.CR_PFIGrauInstrucao), 1)))
                    .nmSoc = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_pfiNomeSocial), 70)
                    .dtNascto = F_LEGAIS.oCadPes.CR_PFIDataNascimento
                    .codMunicipioNascto = F_LEGAIS.oCadPes.CR_PFIESNascCodMunicipio
                    .ufNascto = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIEstadoNascimento), 2)
                    .paisNascto = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESNascCodPaisNascto), 3)
                    .paisNacionalidade = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("NACIONAL", ByVal6(F_LEGAIS.oCadPes.CR_PFINacionalidade), 0), 3)
                    .NomeMae = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINomeMae), 70)
                    .nomePai = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINomePai), 70)
                    .nrCtps = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICTPSNumero), 11)
                    .serieCtps = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICTPSSerie), 5)
                    .ufCtps = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICTPSEstado), 2)
                    .nrRIC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINroRegIdentCivil), 14)
                    .orgaoEmissorRIC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESRICOrgaoEmissor), 20)
                    .dtExpedicaoRIC = F_LEGAIS.oCadPes.CR_PFIESRICDtExpedicao
                    .nrRG = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIDINumero), 14)
                    .orgaoEmissorRG = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIDIOrgaoEmissor), 20)
                    .dtExpedicaoRG = F_LEGAIS.oCadPes.CR_PFIDIDataEmissao
                    .nrRNE = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIEstrangCartNro), 14)
                    .orgaoEmissorRNE = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESRNEOrgaoEmissor), 20)
                    .dtExpedicaoRNE = F_LEGAIS.oCadPes.CR_PFIESRNEDtExpedicao
                    .nrOC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFINroRegProfissional), 14)
                    .orgaoEmissorOC = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIProfSiglaConselho), 20)
                    .dtExpedicaoOC = F_LEGAIS.oCadPes.CR_PFIESOCDtExpedicao
                    .dtValidadeOC = F_LEGAIS.oCadPes.CR_PFIESOCDtValidade
                    .nrCNH = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICNHNumero), 12)
                    .dtExpedicaoCNH = F_LEGAIS.oCadPes.CR_PFIESCNHDtExpedicao
                    .ufCNH = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESCNHEstadoEmissor), 2)
                    .dtValidadeCNH = F_LEGAIS.oCadPes.CR_PFICNHDataVencimento
                    .dtPriHab = F_LEGAIS.oCadPes.CR_PFIESCNHDtPrimHabilitacao
                    .categoriaCNH = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFICNHCategoria), 2)
                    ' A person living in Brazil gets the Brazilian address and the foreign block
                    ' is blanked; anyone else gets the opposite. This way only one of the two
                    ' address blocks is ever filled.
                    If F_LEGAIS.oCadPes.CR_PESESResidExterior = 0 Then
                        .tpLogradouroEndBR = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(F_LEGAIS.oCadPes.CR_PESESEndTpLogradouro), 0), 4)
                        .descLogradouroEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndRua), 80)
                        .nrLogradouroEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndNumero), 10)
                        .complementoEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndComplem), 30)
                        .bairroEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndBairro), 60)
                        .cepEndBR = F_LEGAIS.oCadPes.CR_PESEndCEP
                        .codMunicipioEndBR = F_LEGAIS.oCadPes.CR_PESESEndCodMunicipio
                        .ufEndBR = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEndEstado), 2)
                        .paisResidenciaEndExt = ""
                        .descLogradouroEndExt = ""
                        .nrLogradouroEndExt = ""
                        .complementoEndExt = ""
                        .bairroEndExt = ""
                        .nomeCidadeEndExt = ""
                        .codPostalEndExt = ""
                    Else
                        .paisResidenciaEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtPaisResidencia), 3)
                        .descLogradouroEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtDescLogradouro), 80)
                        .nrLogradouroEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNrLogradouro), 10)
                        .complementoEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtComplemento), 30)
                        .bairroEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtBairro), 60)
                        .nomeCidadeEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtNomeCidade), 50)
                        .codPostalEndExt = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESESExtCodPostal), 10)
                        .tpLogradouroEndBR = ""
                        .descLogradouroEndBR = ""
                        .nrLogradouroEndBR = ""
                        .complementoEndBR = ""
                        .bairroEndBR = ""
                        .cepEndBR = ""
                        .codMunicipioEndBR = ""
                        .ufEndBR = ""
                    End If
                    .dtChegadaEstrang = F_LEGAIS.oCadPes.CR_PFIDataChegada
                    .classTrabEstrang = F_LEGAIS.oCadPes.CR_PFIESEstrClassifCond
                    ' The flags for marriage, children and disabilities become "S" only when the
                    ' stored value is exactly 1; any other value becomes "N".
                    .casadoBrEstrang = If(F_LEGAIS.oCadPes.CR_PFICasadoBrasil = 1, "S", "N")
                    .filhosBrEstrang = If(F_LEGAIS.oCadPes.CR_PFIESEstrFilhosBr = 1, "S", "N")
                    .defMotoraInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeMotora = 1, "S", "N")
                    .defVisualInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeVisual = 1, "S", "N")
                    .defAuditivaInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeAuditiva = 1, "S", "N")
                    .defMentalInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeMental = 1, "S", "N")
                    .defIntelectualInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficDeIntelectual = 1, "S", "N")
                    .reabilitacaoInfoDefic = If(F_LEGAIS.oCadPes.CR_PFIESDeficReabilitado = 1, "S", "N")
                    .ObservacaoInfoDefic = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFIESDeficObservacao), 255)
                    .trabAposentado = If(F_LEGAIS.oCadPes.CR_PFFEStrabAposentado = 1, "S", "N")
                    .fonePrincipalContato = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESTelefone), 13)
                    .foneAlternativoContato = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESTelCelular), 13)
                    .emaiPrincipalContato = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PESEmail), 60)
                    .emaiAlternativoContato = ""
                    ' The quota flag is "S" only when the lookup returns "1" in sCotaPNE.
                    bAchou = oModObj.CR_f77CotaPNEBusca(rsCadTrabEsoc.Fields("mteCodPessoa").Value, sCotaPNE)
                    .infoCota = If(sCotaPNE = "1", "S", "N")
                    ' The admission date is filled here for types 1, 2 and 4. Types 3 and 8 set it
                    ' in their own branch below, so every event type gets one.
                    If mTipoEvento = 1 Or mTipoEvento = 2 Or mTipoEvento = 4 Then
                        .DtAdmissao = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
                    End If
                    .codCateg = F_LEGAIS.oCadPes.CR_PFUESCodCateg
                    .vlrSalFixo = F_LEGAIS.oCadPes.CR_PFFValorSalario
                    .unidSalFixo = CShort(oModObj.CR_fGetTipoSalESocial(F_LEGAIS.oCadPes.CR_PFUTipoSalario))
                    .descSalVariavel = ESO_Valida_Texto(oModObj.CR_fGetDescrCarac("TIPOSAL", ByVal6(F_LEGAIS.oCadPes.CR_PFFESUnidSalVariavel)), 255)
                    .natAtividade = F_LEGAIS.oCadPes.CR_PFFESNatAtividade
                    .CodCargo = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFCodCargo), 30)
                    .CodFuncao = ""
                    .mesdataBase = oModObj.CR_f77GetMesDataBase(F_LEGAIS.oCadPes.CR_PFFCodSindicato)
                    .cnpjSindCategProf = ESO_Valida_Texto(oModObj.CR_fGetCNPJSind(ByVal6(F_LEGAIS.oCadPes.CR_PFFCodSindicato)), 14)
                    ' The FGTS option is marked only when the stored option date is a valid date;
                    ' otherwise the date field is left empty.
                    If IsDate6(F_LEGAIS.oCadPes.CR_PFFFGTSDataOpcao) Then
                        .optanteFGTS = 1
                        .dtOpcaoFGTS = F_LEGAIS.oCadPes.CR_PFFFGTSDataOpcao
                    Else
                        .optanteFGTS = 0
                        .dtOpcaoFGTS = ""
                    End If
                    ' cadIni is "S" for the initial-load types 1 and 8 and "N" for all others.
                    If mTipoEvento = 1 Or mTipoEvento = 8 Then
                        .cadIni = "S"
                    Else
                        .cadIni = "N"
                    End If
                    ' For the initial-load types, any leave in effect at the position date, and
                    ' the termination date, are written with the record.
                    If mTipoEvento = 1 Or mTipoEvento = 8 Then
                        pSePessTemAfast(rsCadTrabEsoc.Fields("mteCodPessoa").Value, dtPosicao, dtAfast, sCodMotAfast)
                        .CodMotAfast = sCodMotAfast
                        .dtIniAfast = dtAfast
                        .dtDeslig = F_LEGAIS.oCadPes.CR_PFFDtRescisao
                    End If
                    ' Types 1 and 2 fill the contract, workday and place-of-work blocks; types 3
                    ' and 8 fill the worker-without-bond blocks; type 4 fills neither.
                    If mTipoEvento = 1 Or mTipoEvento = 2 Then
                        .tpRegimeTrab = F_LEGAIS.oCadPes.CR_PFFESTpRegimeTrab
                        .tpRegimePrev = F_LEGAIS.oCadPes.CR_PFFESTpRegimePrev
                        .nrRecINfPrelim = BuscaReciboInfPrelim()
                        .tpAdmissao = F_LEGAIS.oCadPes.CR_PFFESTpAdmissao
                        .indAdmissao = F_LEGAIS.oCadPes.CR_PFFESIndAdmissao
                        .indPrimeiroEmprego = If(F_LEGAIS.oCadPes.CR_PFFESIndPrimeiroEmprego = 1, "S", "N")
                        .tpRegimeJor = F_LEGAIS.oCadPes.CR_PFFESTpRegimeJor
                        .hipLeg = F_LEGAIS.oCadPes.CR_PFFESmotivoContratacao
                        .justContr = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_pffESJustifContr), 999)
                        .tpInclContr = F_LEGAIS.oCadPes.CR_pffESTipoInclContrato
                        .tpInscrAlocTemp = F_LEGAIS.oCadPes.CR_pffESTpInscrEstabVinc
                        .nrInscrAlocTemp = F_LEGAIS.oCadPes.CR_pffESNrInscrEstabVinc
                        .tpInscrTomaServ = F_LEGAIS.oCadPes.CR_pffESTpInscrEstabVinc
                        .nrInscrTomaServ = F_LEGAIS.oCadPes.CR_pffESNrInscrEstabVinc
                        .cpfTrabSubstituidoTemp = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFEScpfSubstituido), 11)
                        .matricTrabSubstituidoTemp = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESmatricTrabSubstituido), 30)
                        .tpInscrAprend = F_LEGAIS.oCadPes.CR_pffESTAprdTpInscr
                        .nrInscrAprend = F_LEGAIS.oCadPes.CR_pffESTAprdNrInscr
                        .indProvimEstat = F_LEGAIS.oCadPes.CR_PFFESIndProvim
                        .tpProvEstat = F_LEGAIS.oCadPes.CR_PFFESTpProvim
                        .dtNomeacaoEstat = F_LEGAIS.oCadPes.CR_PFFESDtNomeacao
                        .dtPosseEstat = F_LEGAIS.oCadPes.CR_PFFESDtPosse
                        .dtExercicioEstat = F_LEGAIS.oCadPes.CR_PFFESDtExercicio
                        .tpPlanRP = F_LEGAIS.oCadPes.CR_pffESTTpPlanRP
                        .nrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJud
                        .codCarreira = ""
                        .dtIngrCarr = F_LEGAIS.oCadPes.CR_pffESDtIngrCarreira
                        .TpContrato = CShort(Val(oModObj.CR_fGetTipoContrESocial(F_LEGAIS.oCadPes.CR_PFUTipoContrato)))
                        ' Contract type 1 never has an end date. For other types, the contract end
                        ' date is kept while it is on or after the position date (DateDiff6 from
                        ' it to dtPosicao ≤ 0), then the extension date is tried; if neither is
                        ' still in force the contract is written as type 1 with no end date.
                        If .TpContrato = 1 Then
                            .dtTermino = ""
                        ElseIf IsDate6(F_LEGAIS.oCadPes.CR_PFUDtTerminoContrato) Then
                            ' For example, with a position date of 15/03 and an end date of 10/03
                            ' the difference is +5, so the end date has passed and the extension
                            ' date is tried next.
                            If DateDiff6("d", F_LEGAIS.oCadPes.CR_PFUDtTerminoContrato, dtPosicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                                .dtTermino = F_LEGAIS.oCadPes.CR_PFUDtTerminoContrato
                            ElseIf IsDate6(F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr) Then
                                If DateDiff6("d", F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr, dtPosicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                                    .dtTermino = F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr
                                Else
                                    .TpContrato = 1
                                    .dtTermino = ""
                                End If
                            Else
                                .TpContrato = 1
                                .dtTermino = ""
                            End If
                        ElseIf IsDate6(F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr) Then
                            If DateDiff6("d", F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr, dtPosicao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= 0 Then
                                .dtTermino = F_LEGAIS.oCadPes.CR_PFUDtTermProrrogContr
                            Else
                                .TpContrato = 1
                                .dtTermino = ""
                            End If
                        Else
                            .TpContrato = 1
                            .dtTermino = ""
                        End If
                        ' The assurance clause is looked up only when a fixed term remains after
                        ' the checks above.
                        If .TpContrato <> 1 Then
                            .clauAsseg = oModObj.CR_fGetTipoContrClauAsseg(F_LEGAIS.oCadPes.CR_PFUTipoContrato)
                        Else
                            .clauAsseg = ""
                        End If
                        ' Workday regime 1 needs an existing schedule, and a missing one skips the
                        ' person. For other regimes oHorar is queried with an empty code. Either
                        ' way oHorar is read further down for the workday fields.
                        If F_LEGAIS.oCadPes.CR_PFFESTpRegimeJor = 1 Then
                            With oHorar
                                .CodEmpresa = P_EmpHorar
                                .CodHorario = F_LEGAIS.oCadPes.CR_PFFCodHorario
                                .CodGrupo = ""
                                .TotalSet = False
                                .MontaSet()
                                If .Retorno <> 0 Then
                                    ' The message is suppressed only for the application path
                                    ' tested here; the skip happens in every case.
                                    If VB.Right(VisualBasic6_Support.App6.Path, 22) <> "\CRPSF_SP26 - Dave\PRJ" Then
                                        MsgBox6("Horário inexistente para o colaborador no cadastro! " & rsCadTrabEsoc.Fields("mteNroMatrExterno").Value & "-" & rsCadTrabEsoc.Fields("mteNomeExtenso").Value & " (Cód.Pessoa: " & rsCadTrabEsoc.Fields("mteCodPessoa").Value & ")", MsgBoxStyle.Critical, "Crítica")
                                    End If
                                    GoTo Prox_Ocorren
                                End If
                            End With
                        Else
                            With oHorar
                                .CodEmpresa = P_EmpHorar
                                .CodHorario = ""
                                .CodGrupo = ""
                                .TotalSet = False
                                .MontaSet()
                            End With
                        End If
                        ' Category 104 gets the domestic place-of-work address from the GPS record
                        ' and the previous-employer data; every other category gets the
                        ' inscription type and number chosen earlier from the recolhimento type.
                        If .codCateg <> "104" Then
                            .tpInscricaoLocTrab = CShort(sTpInsc)
                            .nrInscricaoLocTrab = ESO_Valida_Texto(sNumInsc, 15)
                        Else
                            .tpLogradLocTrabDom = ESO_Valida_Texto(oModObj.CR_fGetCodPteCarac("TPLOGRAD", ByVal6(Me.oGRPS.TipoLogradouro), 0), 4)
                            .dscLogradLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndRuaCEI), 80)
                            .nrLogradLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndNumeroCEI), 10)
                            .complementoLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndComplemCEI), 30)
                            .bairroLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndBairroCEI), 60)
                            .cepLocTrabDom = Me.oGRPS.EndCEPCEI
                            .codMunicLocTrabDom = Me.oGRPS.CodMunIBGE
                            .ufLocTrabDom = ESO_Valida_Texto(ByVal6(Me.oGRPS.EndEstadoCEI), 2)
                            .cpfSubstituidoDom = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior), 11)
                            .matricAntDom = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior), 30)
                            .dtTransfDom = F_LEGAIS.oCadPes.CR_PFFESInicioVinculo
                        End If
                        .qtdHorasTF = 0
                        ' The weekly hours come from the schedule's group. The value is rounded to
                        ' two decimals by formatting with "#0.00" and converting back, so 44.456
                        ' becomes 44.46.
                        sCodGrupoHor = oModObj.CR_f76GetCodGrupoHorario(P_EmpHorar, F_LEGAIS.oCadPes.CR_PFFCodHorario)
                        fQtdHora = oModObj.CR_f76GetInfGrupoHorario(P_EmpHorar, sCodGrupoHor, 1)
                        .qtdHorasTF = CDbl(Format6(fQtdHora, "#0.00", 0, 0))
                        .tpJornadaTF = oHorar.ESTipoJornada
                        ' A description of the workday type is written only for type 9, taken from
                        ' the rotation text of the schedule.
                        If oHorar.ESTipoJornada = 9 Then
                            .dscTpJornadaTF = ESO_Valida_Texto(ByVal6(oHorar.RegRevezamento), 100)
                        Else
                            .dscTpJornadaTF = ""
                        End If
                        .tmpParc = CStr(oHorar.TipoJornada)
                        ' All day codes are cleared first, because the loop below sets only the
                        ' days it finds.
                        .codJornadaSegTFix = ""
                        .codJornadaTerTFix = ""
                        .codJornadaQuaTFix = ""
                        .codJornadaQuiTFix = ""
                        .codJornadaSexTFix = ""
                        .codJornadaSabTFix = ""
                        .codJornadaDomTFix = ""
                        .codJornadaDiaVarTFix = ""
                        oHorarDia.CodEmpresa = P_EmpHorar
                        oHorarDia.CodHorario = oHorar.CodHorario
                        oHorarDia.TotalSet = True
                        ' Schedules with variable days are read with MontaSetDiaVariavel and
                        ' advanced with LeProximo; fixed schedules use BuscaJornadaseSocial both
                        ' to start and to advance. The loop's advance step must match the method
                        ' used to start it.
                        If oHorar.ESHorDiaVariavel = 1 Then
                            oHorarDia.MontaSetDiaVariavel()
                        Else
                            oHorarDia.CtrFaseGer = 0
                            oHorarDia.BuscaJornadaseSocial()
                        End If
                        Do While oHorarDia.Retorno = 0
                            If oHorar.ESHorDiaVariavel = 1 Then
                                ' For variable days, one entry is added per day row, separated by
                                ' ";". Schedule H1 with days 1 and 2 gives "H1-12_1;H1-12_2".
                                .codJornadaDiaVarTFix &= If(.codJornadaDiaVarTFix <> "", ";", "") & oHorar.CodHorario & "-12_" & CStr(oHorarDia.DiaSemana)
                            Else
                                ' For fixed days, each digit 1 to 7 found in the eSocial day code
                                ' fills the matching Monday-to-Sunday field with the schedule
                                ' code, "-12_", and the whole day code; a later row overwrites an
                                ' earlier one for the same day.
                                If InStr(oHorarDia.CodJorESocial, "1") <> 0 Then
                                    .codJornadaSegTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                                If InStr(oHorarDia.CodJorESocial, "2") <> 0 Then
                                    .codJornadaTerTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                                If InStr(oHorarDia.CodJorESocial, "3") <> 0 Then
                                    .codJornadaQuaTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                                If InStr(oHorarDia.CodJorESocial, "4") <> 0 Then
                                    .codJornadaQuiTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                                If InStr(oHorarDia.CodJorESocial, "5") <> 0 Then
                                    .codJornadaSexTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                                If InStr(oHorarDia.CodJorESocial, "6") <> 0 Then
                                    .codJornadaSabTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                                If InStr(oHorarDia.CodJorESocial, "7") <> 0 Then
                                    .codJornadaDomTFix = oHorar.CodHorario & "-12_" & oHorarDia.CodJorESocial
                                End If
                            End If
                            If oHorar.ESHorDiaVariavel = 0 Then
                                oHorarDia.BuscaJornadaseSocial()
                            Else
                                oHorarDia.LeProximo()
                            End If
                        Loop
                        .cnpjSindTrabalhador = ESO_Valida_Texto(oModObj.CR_fGetCNPJSind(ByVal6(F_LEGAIS.oCadPes.CR_PFFCodSindicato)), 14)
                        .nrProcJudAlvJud = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESProcJud), 20)
                        .cnpjEmpregadorAnterior = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESCNPJEmpregadorAnterior), 14)
                        .dtInicioVinculoEmprAnterior = F_LEGAIS.oCadPes.CR_PFFESInicioVinculo
                        .matriculaEmpregadorAnterior = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESMatriculaAnterior), 30)
                        .observacaoEmprAnterior = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESObsVincAnterior), 255)
                        .obsContrTrab0 = ""
                        .obsContrTrab1 = ""
                        .obsContrTrab2 = ""
                        .obsContrTrab3 = ""
                        .obsContrTrab4 = ""
                        .obsContrTrab5 = ""
                        .obsContrTrab6 = ""
                        .obsContrTrab7 = ""
                        .obsContrTrab8 = ""
                        .obsContrTrab9 = ""
                        .obsContrTrab10 = ""
                        .obsContrTrab11 = ""
                        .obsContrTrab12 = ""
                        .obsContrTrab13 = ""
                        .obsContrTrab14 = ""
                        .obsContrTrab15 = ""
                        .obsContrTrab16 = ""
                        .obsContrTrab17 = ""
                        .obsContrTrab18 = ""
                        .obsContrTrab19 = ""
                        .obsContrTrab20 = ""
                        ' The observation fields are filled only when company eSocial parameter 7
                        ' is "S". The text is the contract observation plus the toxicology
                        ' history, joined by two spaces and trimmed.
                        If oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 7) = "S" Then
                            sCpoObserv = ""
                            sCpoObserv &= F_LEGAIS.oCadPes.CR_PFUObservacao
                            sCpoObserv = sCpoObserv & Space(2) & oModObj.CR_f77GetHistExamToxic(rsCadTrabEsoc.Fields("mteCodPessoa").Value)
                            sCpoObserv = Trim(sCpoObserv)
                            ' The text is cut into 255-character pieces starting at positions 1,
                            ' 256, 511 and so on. For example, 600 characters fill pieces 0 to 2
                            ' and leave the rest empty; anything past the 21st piece (5355
                            ' characters) is not written.
                            .obsContrTrab0 = VB.Left(sCpoObserv, 255)
                            .obsContrTrab1 = Mid(sCpoObserv, 256, 255)
                            .obsContrTrab2 = Mid(sCpoObserv, 511, 255)
                            .obsContrTrab3 = Mid(sCpoObserv, 766, 255)
                            .obsContrTrab4 = Mid(sCpoObserv, 1021, 255)
                            .obsContrTrab5 = Mid(sCpoObserv, 1276, 255)
                            .obsContrTrab6 = Mid(sCpoObserv, 1531, 255)
                            .obsContrTrab7 = Mid(sCpoObserv, 1786, 255)
                            .obsContrTrab8 = Mid(sCpoObserv, 2041, 255)
                            .obsContrTrab9 = Mid(sCpoObserv, 2296, 255)
                            .obsContrTrab10 = Mid(sCpoObserv, 2551, 255)
                            .obsContrTrab11 = Mid(sCpoObserv, 2806, 255)
                            .obsContrTrab12 = Mid(sCpoObserv, 3061, 255)
                            .obsContrTrab13 = Mid(sCpoObserv, 3316, 255)
                            .obsContrTrab14 = Mid(sCpoObserv, 3571, 255)
                            .obsContrTrab15 = Mid(sCpoObserv, 3826, 255)
                            .obsContrTrab16 = Mid(sCpoObserv, 4081, 255)
                            .obsContrTrab17 = Mid(sCpoObserv, 4336, 255)
                            .obsContrTrab18 = Mid(sCpoObserv, 4591, 255)
                            .obsContrTrab19 = Mid(sCpoObserv, 4846, 255)
                            .obsContrTrab20 = Mid(sCpoObserv, 5101, 255)
                        End If
                        ' Only for type 2, the responsible doctor and the person's health exams
                        ' are looked up here.
                        If mTipoEvento = 2 Then
                            iCodMediHist = oModObj.CR_f77BuscaMedicoResp(oFilial.CodEmpresa, oFilial.NroFilial)
                            Call ESO_Valida_Texto(oModObj.CR_f77GetNrCrmMedico(P_EmpExMed, iCodMediHist), 60)
                            oModObj.CR_f77GetUfCrmMedico(P_EmpExMed, iCodMediHist)
                            With Me.oSauASO
                                .CodEmpresa = oFilial.CodEmpresa
                                .CodPessoa = rsCadTrabEsoc.Fields("mteCodPessoa").Value
                                .TotalSet = True
                                .MontaSetSauExames()
                            End With
                        End If
                    ElseIf mTipoEvento = 3 Or mTipoEvento = 8 Then
                        ' Types 3 and 8 take the admission date from the contract start. The
                        ' category type then selects which extra block is filled: 5, 6 or 8.
                        .DtAdmissao = F_LEGAIS.oCadPes.CR_PFUDtInicioContrato
                        If .ESTipoCategoria = 5 Then
                            .codCategOrigemTSVDS = F_LEGAIS.oCadPes.CR_PFFESMSCategOrigem
                            .cnpjOrigemTSVDS = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESMSCNPJOrigem), 14)
                            .dtAdmissaoOrigemTSVDS = F_LEGAIS.oCadPes.CR_PFFESMSDtAdmissaoOrigem
                            .matricOrigemTSVDS = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESMSMatricOrigem), 30)
                        ElseIf .ESTipoCategoria = 6 Then
                            .categOrigemCedente = F_LEGAIS.oCadPes.CR_PFFESCECategOrigem
                            .cnpjCedente = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESCNPJCedente), 14)
                            .matriculaCedente = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESMatriculaCedente), 30)
                            .dtAdmissaoCedente = F_LEGAIS.oCadPes.CR_PFFESAdmissaoCedente
                            .infoOnusCedente = F_LEGAIS.oCadPes.CR_PFFESInfoOnusCedente
                            bAchou = oModObj.CR_f77BuscaComplTrabCed(rsCadTrabEsoc.Fields("mteCodPessoa").Value, iTpRegTrab, iTpRegPrev)
                            .tpRegTrabCedente = iTpRegTrab
                            .tpRegPrevCedente = iTpRegPrev
                        ElseIf .ESTipoCategoria = 8 Then
                            ' A stored internship nature of 1 becomes "O" and 2 becomes "N";
                            ' anything else is left empty.
                            If F_LEGAIS.oCadPes.CR_PFFESESNatEstagio = 1 Then
                                .natEstagioTSVES = "O"
                            ElseIf F_LEGAIS.oCadPes.CR_PFFESESNatEstagio = 2 Then
                                .natEstagioTSVES = "N"
                            Else
                                .natEstagioTSVES = ""
                            End If
                            .nivEstagioTSVES = CStr(F_LEGAIS.oCadPes.CR_PFFESESNivEstagio)
                            .areaAtuacaoTSVES = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESESAreaAtuacao), 50)
                            .nrApoliceTSVES = ESO_Valida_Texto(ByVal6(F_LEGAIS.oCadPes.CR_PFFESESNrApolice), 30)
                            .vlrBolsaTSVES = F_LEGAIS.oCadPes.CR_PFFESESVlrBolsa
                            .dtPrevistoTerminoTSVES = F_LEGAIS.oCadPes.CR_PFFESESDtPrevistaTermino
                            oInstEns.CodInstEnsino = F_LEGAIS.oCadPes.CR_PFFESESCodInstEnsino
                            oInstEns.TotalSet = False
                            oInstEns.MontaSet()
                            ' The education-institution and agent fields are filled only when
                            ' their lookups succeed; otherwise they keep the values left by
                            ' pLimpaPropriedades.
                            If oInstEns.Retorno = 0 Then
                                .cnpjInstEnsinoTSVES = ESO_Valida_Texto(ByVal6(oInstEns.CNPJInstEnsino), 14)
                                .nomeRazaoInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.NomeInstEnsino), 100)
                                .descLogradouroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.DescLogradouroInst), 80)
                                .nrLogradouroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.NrLogradouroInst), 10)
                                .bairroInstEnsTSVES = ESO_Valida_Texto(ByVal6(oInstEns.BairroInst), 60)
                                .cepInstEnsTSVES = oInstEns.CEPInst
                                .codMunicipioInstEnsTSVES = oInstEns.CodMunicipioInst
                                .ufInstEnsTSVES = oInstEns.UFInst
                            End If
                            oAgInt.CodAgenteIntegr = F_LEGAIS.oCadPes.CR_PFFESESCodAgenteIntegracao
                            oAgInt.TotalSet = False
                            oAgInt.MontaSet()
                            If oAgInt.Retorno = 0 Then
                                .cnpjAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.CNPJAgenteIntegr), 14)
                                .nomeRazaoAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.NomeAgenteIntegr), 100)
                                .descLogradouroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.DescLogradouroAgent), 80)
                                .nrLogradouroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.NrLogradouroAgent), 10)
                                .bairroAgIntTSVES = ESO_Valida_Texto(ByVal6(oAgInt.BairroAgent), 60)
                                .cepAgIntTSVES = oAgInt.CEPAgent
                                .codMunicipioAgIntTSVES = oAgInt.CodMunicipioAgent
                                .ufAgIntTSVES = oAgInt.UFAgent
                            End If
                            .cpfCoordenadorTSVES = F_LEGAIS.oCadPes.CR_PFFESESCoordEstagioCPF
                            .nomeCoordenadorTSVES = F_LEGAIS.oCadPes.CR_PFFESESCoordEstagioNome
                        End If
                    End If
                    ' Once every field is set, ExcluiVinc, BuscaChave, the event id and Salva(1)
                    ' run in this order for each person. The event id is built from the
                    ' inscription type, the inscription number and the event code.
                    .ExcluiVinc()
                    .BuscaChave()
                    .idEvento = oModObj.CR_f77GetIdEvento(CShort(Val(sTipoEmpresa)), .nrInscricao, ByVal6(.Evento))
                    ' Counted just before Salva, so lRegistro includes every record that reaches
                    ' the save call.
                    lRegistro = lRegistro + 1
                    .nrReciboRetorno = ""
                    .Salva(1)
                End With

                '------ Dependentes do Trabalhador
                With oDep
                    ' Dependents are read for the same person code; each one goes into
                    ' oEsoS2100Dep with the run's date and time key.
                    .CodPessoa = rsCadTrabEsoc.Fields("mteCodPessoa").Value
                    .TotalSet = True
                    .MontaSet()
                    Do While .Retorno = 0
                        ' Only dependents with an eSocial type that is neither empty nor "00" are
                        ' written.
                        If .ESTpDepESocial <> "" And .ESTpDepESocial <> "00" Then
                            With oEsoS2100Dep
                                .DataGeracao = DataChave
                                .HoraGeracao = HoraChave
                                .CodEmpresa = oFilial.CodEmpresa
                                .NroFilial = oFilial.NroFilial
                                .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito
                                Select Case F_LEGAIS.oCadPes.CR_PFUESCodCateg
                                    Case "901", "903", "904"
                                        .nisTrab = ""
                                    Case Else
                                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                                End Select
                                .CodPessoa = rsCadTrabEsoc.Fields("mteCodPessoa").Value
                                ' Same identification key as the main record ("code_1"), so each
                                ' dependent is tied to its worker's record.
                                .chvIdentificacao = rsCadTrabEsoc.Fields("mteCodPessoa").Value & "_1"
                                .matricula = rsCadTrabEsoc.Fields("mteNroMatrExterno").Value
                                .NroDependente = oDep.NroDepend
                                .tpDep = oDep.ESTpDepESocial
                                .nomeDep = ESO_Valida_Texto(ByVal6(oDep.NomeDepend), 60)
                                .dtNascto = oDep.DataNascDep
                                .cpfDep = ESO_Valida_Texto(ByVal6(oDep.CPFNumeroDigito), 11)
                                ' A pension dependent marked permanent is always "S". Otherwise
                                ' the dependent is "S" only when born on or after the age-limit
                                ' cutoff, which is checked against the competence end date.
                                If oDep.ESDepPrevid = 1 Then
                                    If oDep.ESDepPrevidPermanente = 1 Then
                                        .depRPPS = "S"
                                    Else
                                        iIdadeLimite = oDep.ESDepPrevidIdadeLim
                                        ' The cutoff is the competence end date moved back by the
                                        ' age limit in years. With a limit of 21 and an end date
                                        ' of 31/03/Y, someone born on 01/04/(Y-21) is "S" and
                                        ' someone born on 30/03/(Y-21) is "N".
                                        dtNascDep = DateAdd6("yyyy", iIdadeLimite * -1, dtFinalComp)
                                        If Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= Format6(dtNascDep, "yyyy/mm/dd", 0, 0) Then
                                            .depRPPS = "S"
                                        Else
                                            .depRPPS = "N"
                                        End If
                                    End If
                                Else
                                    .depRPPS = "N"
                                End If
                                ' For IRRF, and for family allowance below, a limit of 0 or less
                                ' means there is no age limit, so any valid dependent is "S".
                                If oDep.ValidoIRRF Then
                                    If oDep.IdadeLimiteIRRF > 0 Then
                                        iIdadeLimite = oDep.IdadeLimiteIRRF
                                        dtNascDep = DateAdd6("yyyy", iIdadeLimite * -1, dtFinalComp)
                                        If Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= Format6(dtNascDep, "yyyy/mm/dd", 0, 0) Then
                                            .depIRRF = "S"
                                        Else
                                            .depIRRF = "N"
                                        End If
                                    Else
                                        .depIRRF = "S"
                                    End If
                                Else
                                    .depIRRF = "N"
                                End If
                                If oDep.ValidoSalFam Then
                                    If oDep.IdadeLimiteSF > 0 Then
                                        iIdadeLimite = oDep.IdadeLimiteSF
                                        dtNascDep = DateAdd6("yyyy", iIdadeLimite * -1, dtFinalComp)
                                        If Format6(oDep.DataNascDep, "yyyy/mm/dd", 0, 0) >= Format6(dtNascDep, "yyyy/mm/dd", 0, 0) Then
                                            .depSF = "S"
                                        Else
                                            .depSF = "N"
                                        End If
                                    Else
                                        .depSF = "S"
                                    End If
                                Else
                                    .depSF = "N"
                                End If
                                ' Incapacity becomes "S" only when the stored value is 1.
                                .incTrab = If(oDep.ESIncapFisicaMental = 1, "S", "N")
                                .BuscaChave()
                                .Salva(1)
                            End With
                        End If
                        ' Moves to the next dependent whether or not the current one was written.
                        oDep.LeProximo()
                    Loop
                End With

' Every skip for a person lands here, so the row pointer still moves on and the next person is
' read.
Prox_Ocorren:

                rsCadTrabEsoc.MoveNext()
            End While
' Reached after the last row of a branch or straight from an empty result. Each branch adds one
' step to the progress bar.
Prox_Filial:

            lCtrReg = lCtrReg + 1

            CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ...Filial: " & CStr(oFilial.NroFilial)

            'Teste para verificar qual tipo de evento está sendo concluído.
            If mTipoEvento = 1 Then
                ' Type 8 has no progress message here, so its bar only shows the branch number in
                ' the process title.
                CR77Lib.oProgresso.CR_SetProgresso("Cadastramento Inicial do Vínculo (S-2200)...", lCtrReg * dPercentual)
            ElseIf mTipoEvento = 2 Then
                CR77Lib.oProgresso.CR_SetProgresso("Admissões (S-2200)...", lCtrReg * dPercentual)
            ElseIf mTipoEvento = 3 Then
                CR77Lib.oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo (S-2300)...", lCtrReg * dPercentual)
            ElseIf mTipoEvento = 4 Then
                CR77Lib.oProgresso.CR_SetProgresso("Admissões Preliminares (S-2190)...", lCtrReg * dPercentual)
            End If

            ' When the number of rows read equals the number of selected persons, the branch loop
            ' ends early and the bar jumps to 100. With 3 persons selected, reading the third row
            ' in any branch ends the run after that branch.
            If lTot <> 0 And lTot = UBound6(lCodPessoaSelec, 1) Then
                If mTipoEvento = 1 Then
                    CR77Lib.oProgresso.CR_SetProgresso("Cadastramento Inicial do Vínculo (S-2200)...", 100)
                ElseIf mTipoEvento = 2 Then
                    CR77Lib.oProgresso.CR_SetProgresso("Admissões (S-2200)...", 100)
                ElseIf mTipoEvento = 3 Then
                    CR77Lib.oProgresso.CR_SetProgresso("Trabalhador Sem Vínculo (S-2300)...", 100)
                ElseIf mTipoEvento = 4 Then
                    CR77Lib.oProgresso.CR_SetProgresso("Admissões Preliminares (S-2190)...", 100)
                End If
                Exit Do
            Else
                ' Otherwise the loop moves to the next branch; when the early end above fires, no
                ' further branch is read.
                oFilial.LeProximo()
            End If
            DoEvents6()

        Loop

        'Carregando lista de registros novamente, caso haja marcação de retificação
        If mTipoEvento = 1 Then
            ' After the run the list on the form is reloaded: the initial bond list for type 1,
            ' the no-bond list for type 8. The other types instead get a competence code of year
            ' plus two-digit month.
            Call sCarregaListaVincInicial()
        ElseIf mTipoEvento = 8 Then
            Call sCarregaListaSemVinc()
        Else
            txeCompet.Text = ""
            ' The competence is built from the start date. Month 3 of year Y gives Y followed by
            ' "03".
            txeCompet.Text = Year(CDate(txeDataInicial.FormattedText)) & Format6(Month(CDate(txeDataInicial.FormattedText)), "0#", 0, 0)
        End If

        ' Switches back to the first tab so the refreshed list or competence is in view.
        SSTab1.Tab = 0

        ' The date and time key of this run is written only when at least one record was saved;
        ' the total is always written.
        If lRegistro <> 0 Then
            oResumo.CR_GravaTexto("Geração " & DataChave & " - " & HoraChave)
            oResumo.CR_GravaTexto(" ")
        End If
        oResumo.CR_GravaTexto("Total de Registros Processados...........: " & lRegistro)
        oResumo.CR_GravaTexto(" ")
        oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
        ' Shows the summary, then drops the summary object, so the next run starts a new one.
        oResumo.CR_ExibeResumo(True)

        If hDArquivo <> 0 Then
            FileClose6(hDArquivo)
        End If
        oResumo = Nothing

' Shared exit for finished, cancelled and failed runs; the steps below are safe to repeat even
' when the progress bar was never started.
Saida:
        'Quando o processo for abortado ou concluído o Objeto fecha a barra de progresso
        CR77Lib.oProgresso.CR_Termina()
        'Habilita o botão.
        CType(cmdAtualizacao, Control).Enabled = True
        ' Exit Sub keeps normal completion from running into the error handler below.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub
' Error handler: the message caption names the event type and includes Erl() to locate the failing
' statement.
err_tratador:
        ' For a type outside 1 to 4 and 8 no message is shown, but execution still resumes at
        ' Saida.
        If mTipoEvento = 1 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "S-2200 Cadastramento Inicial do Vínculo Lin.: " & Erl(), False)
        ElseIf mTipoEvento = 2 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "S-2200 Admissões Lin.: " & Erl(), False)
        ElseIf mTipoEvento = 3 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "S-2300 Trabalhador Sem Vínculo Lin.: " & Erl(), False)
        ElseIf mTipoEvento = 4 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "S-2190 Admissões Preliminares Lin.: " & Erl(), False)
        ElseIf mTipoEvento = 8 Then
            Call oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "S-2300 Cadastramento Inicial sem Vínculo Lin.: " & Erl(), False)
        End If
        ' After the error is shown for event types 1 to 4 and 8, execution resumes at Saida so
        ' the screen is restored.
        Resume Saida

    End Sub


End Class
