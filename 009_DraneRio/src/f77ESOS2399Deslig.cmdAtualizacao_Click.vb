' Builds and saves the S-2399 eSocial termination records for people whose termination date
' (pffDtRescisao) falls inside one month of the chosen competence. It first checks the user's
' privilege, a pending prior event, the competence, the date range and the payroll grid, then
' reads company, filial and global parameters. From these it builds one SQL query over payroll
' headers, restricted to the selected payrolls, filiais, lotações, person types and people, and
' walks the result person by person. For each header it fills a chain of shared record objects:
' main record, other-employment values, court processes, payment receipt, receipt items per
' rubric, and health-plan operators and dependants. A progress window and a summary log run
' alongside, and any runtime error goes to a handler that restores the button, the progress window
' and the mouse pointer.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6SpecialMethods

Partial Class f77ESOS2399Deslig
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Runs the whole generation in one pass. Checks that fail before the button is disabled at the
	''' hourglass step simply leave, sometimes with a message. Every path after that step ends at
	''' proximo2.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		Dim sComando As String
		Dim sComp As String
		Dim hFile As Short
		Dim tsListRec As CRPLst80.CRPListasSet
        Dim oListaFiliais As CRPLst80.CRPFiliaisListaSet
        Dim oLotacao As CRPLst80.CRPLotacaoListaSet
		Dim oTPPessoa As CRPLst80.CRPTiposPessoaListaSet
		Dim oFCI As CRPLst80.CRPFichaCpoListaSet
		Dim sMensagem As String
		Dim iTamanhoReg As Integer
		Dim sNomeArquivo As String
		Dim lHdl As Integer
		Dim sCampos As String
		Dim sCaracteres As String
		Dim iIndex As Short
		Dim sLinha As String
		Dim iTamLinha As Short
		Dim iTamCampo As Short
		Dim iAjuste As Short
		Dim sTipo As String
		Dim iContLinha As Integer
		Dim iTamCaracter As Short
		Dim sFiliais As String
		Dim iFiliais As Short
		Dim sLotacao As String
		Dim iLotacao As Short
		Dim rsRec As ADODB.Recordset
		Dim rsMapaGPS As ADODB.Recordset
		Dim rsRateio As ADODB.Recordset
		Dim rsFinPrest As ADODB.Recordset
		Dim sListaPrest As String
		Dim sListaPrestBA As String
		Dim oResCod As CRPLst80.CRPListasSet
		Dim rsFin As ADODB.Recordset
		Dim sFiltro As String
		Dim dtData1 As Date
		Dim sHora As String
		Dim sErro As String
		Dim lIndice1 As Integer
		Dim sNomeArq As String
		Dim lPosInicial As Integer
		Dim iDiv As Integer
		Dim rsPessoa As ADODB.Recordset
		Dim iNumReg As Integer
		Dim iTipoListaTela As Short
		Dim lTotReg As Integer
		Dim lNumReg As Integer
		Dim iListaGeral As Short
		Dim iTamCampoGeral As Short
		Dim iCampo As Short
		Dim iFilCategERdeTFDCedido As Short
		Dim iCategERdeTFDCedido As Short
		Dim ii1 As Short
		Dim sCampo As String
		Dim lPerc As Double
		Dim ix As Short
		Dim iMaximoGeral As Short
		Dim lTimer As Double
		Dim iLinhaListaGeral As Short
		Dim rsDep As ADODB.Recordset
		Dim iContReg As Integer
		Dim sNome As String
		Dim sVlr As String
		Dim iNroDependente As Short
		Dim iTpDependente As Short
		Dim sData As String
		Dim sTexto As String
		Dim iSusp As Short
		Dim lQtd As Double
		Dim sMes As String
		Dim lPerc1 As Double
		Dim sChaveWS As String
		Dim iFilCateg As Short
		Dim iCategSocial As Short
		Dim rsProcesso As ADODB.Recordset
		Dim iAux As Short
		Dim sCodMatFunc As String
		Dim lVlr As Double
		Dim sCodLotFunc As String
		Dim iFilAux As Short
		Dim rsFilAux As ADODB.Recordset
		Dim iRateio As Short
		Dim sTrabValido As String
		Dim rsOutrEmpr As ADODB.Recordset
		Dim rsPrest As Recordset
        Dim iRecalcRescRGPS As Short
		Dim iRescRGPS As Short
        Dim sValor As String
		Dim iQtdReg As Integer
		Dim dtData As Date
        Dim dtDataAux As Date
		Dim lTempo As Double
		Dim sMesAux As String
		Dim iIndexUser As Short
		Dim sMesTXT As String
		Dim iFilRateio As Short
		Dim sChaveRateio As String
		Dim sChaveLancto As String
		Dim ii2 As Short
		Dim rsLeitura22 As ADODB.Recordset
		Dim sLotAux As String
		Dim sEscalonamento() As String
		Dim iPrioridade As Short
		Dim rsFin2 As Recordset
		Dim sCodFolhaMV As String
		Dim iCompetFolhaMV As Integer
		Dim dtDtInicVigenciaFolhaMV As Object
		Dim dtDtFimVigenciaFolhaMV As Object
		Dim iTpFolhaMV As Short
        Dim iCaracFolhaMV As Short
        Dim iUltCaracFol As Short
        Dim sMatrUtil As String
        Dim sFolhaGerar As String
		Dim iTpFol As Short
		Dim sMesComp As String
		Dim sDataPagto As String
		Dim sTpPrest As String
        Dim sTpPessoa As String
        Dim sNomeFolha As String
        Dim sMensagemAviso As String
        Dim iCont As Short
        Dim sCompetencia As String
        Dim sCodFolhaNaoInteg As String
        Dim sNomeFolhaNaoInteg As String
        Dim vFiliais() As Short
        Dim vLotacao() As String
        Dim vTPPessoa() As String
        Dim vPessoa() As Integer
        Dim vLotAux() As String
        Dim dValor As Double
        Dim sChaveRecPgto As String
        Dim rsLotacao As ADODB.Recordset
        ' From here on, any runtime error goes to TrataErro, which shows the error and resumes at
        ' proximo2, so the button, the progress window and the pointer are always restored.
        On Error GoTo TrataErro
		
		' Leaves without a message when the privilege check fails for this user. The arguments 2
		' and 0 are passed to CR_f76ChecaUsrPriv as they stand.
		If CR_f76ChecaUsrPriv(lsUsrPrivInd, 2, 0) = False Then
			Exit Sub
		End If

		' A True result from the prior-event check for "S-2399" ends the click before any log,
		' validation or database work is done.
		If oModObj.CR_f77CtrGerEventoPrevio("S-2399") Then
			Exit Sub
		End If
		
		'-----------------------------------------------------------------------------------------
		If hFile <> 0 Then FileClose6(hFile) 
		
		' Replaces any earlier summary manager with a new one, so each click writes its own log.
		' The file name shown in the header is the temp directory, "Log_S2399_" and the station
		' number padded to four digits, so station 7 gives Log_S2399_0007.txt.
		oResumo = Nothing
		oResumo = New CRResMgr80.CRGerenciadorResumos
		
		With oResumo
			.CR_DirTemp = HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S2399_"
			.CR_Formato = 0
			.CR_NroEstacao = HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-2399"
			
			.CR_GravaTexto(HSIS.CodEmpresa & " - " & HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & CStr(Today))
			.CR_GravaTexto("Hora Corrente: " & CStr(TimeOfDay))
			.CR_GravaTexto("Arquivo: " & HSIS.DiretorioTemp & "Log_S2399_" & VB.Right("0000" & CStr(HSIS.NroEstacao), 4) & ".txt")
			
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With
		
		FolhaAberta = False
		
        '---------------------------------------------------------------------------------------------------------
        'Valida a Competência
        If Len(txeCompetFiltro.ClipText) = 6 Then
            ' Only exactly six unmasked characters are accepted. The competence is rebuilt from
            ' the first four and the last two, so "202403" becomes "2024" & "03" = "202403". It is
            ' later converted with CInt, matched against fihDataCompet and stored in every record
            ' as Competencia.
            sCompetencia = VB.Left(txeCompetFiltro.ClipText, 4) & VB.Right(txeCompetFiltro.ClipText, 2)

            ' A True return from CR_fValidaCompetencia is treated as a rejection here: message 535
            ' is shown, focus goes back to the competence box and the click ends.
            If oLib.CR_fValidaCompetencia(sCompetencia) Then
                oErr.CR_Msg(535, 16, "Crítica")
                txeCompetFiltro.SetFocus()
                Exit Sub
            End If
        Else
            ' Any other length, such as a partly filled mask, gets the same message and the same
            ' exit.
            oErr.CR_Msg(535, 16, "Crítica")
            txeCompetFiltro.SetFocus()
            Exit Sub
        End If
		' Both bounds of the range must parse as dates. The initial date is tested first, so only
		' the first bad field receives focus.
		If IsDate(txeDataInicial.FormattedText) = False Then
			oErr.CR_Msg(22, 64, "Crítica")
			txeDataInicial.SetFocus()
			Exit Sub
		Else
			If IsDate(txeDataFinal.FormattedText) = False Then
				oErr.CR_Msg(22, 64, "Crítica")
				txeDataFinal.SetFocus()
				Exit Sub
			Else
				' A negative day difference means the final date comes before the initial one. For
				' example, 20/03 to 10/03 gives -10 and is rejected with message 238.
				If DateDiff("d", CDate(txeDataInicial.FormattedText), CDate(txeDataFinal.FormattedText)) < 0 Then
					oErr.CR_Msg(238, 16, "Crítica")
					txeDataInicial.SetFocus()
					Exit Sub
				Else
					' Both dates must also share month and year. So 25/03 to 05/04 passes the
					' order check but is rejected here, which keeps the termination range inside a
					' single calendar month.
					If Month(CDate(txeDataInicial.FormattedText)) <> Month(CDate(txeDataFinal.FormattedText)) Or Year(CDate(txeDataInicial.FormattedText)) <> Year(CDate(txeDataFinal.FormattedText)) Then
						MsgBox6("O ano e mês da data inicial e final do intervalo de seleção devem pertencer à mesma competência!", MsgBoxStyle.Critical, "Crítica")
						Exit Sub
					End If
				End If
			End If
		End If

		'*****************************************************************************************************************************************************************
		ReDim Preserve vFiliais(0)
		' Puts the selected filial numbers into vFiliais from index 1. Slot 0 is left empty, so
		' UBound equals the number of selections. Each item must start with the number followed by
		' a hyphen; for example, "12 - Centro" gives Val("12") = 12.
		If lstDados.Item(0).SelCount > 0 Then
			iCont = 0
			iFilAux = 0
			sFiliais = ""
			iFiliais = 0
			For iIndex = 0 To lstDados.Item(0).ListCount - 1
                If lstDados.Item(0).Selected(iIndex) = True Then
                    iFilAux = iFilAux + 1
                    ReDim Preserve vFiliais(iFilAux)
                    vFiliais(iFilAux) = Val(Trim(VB.Left(lstDados.Item(0).List(iIndex), InStr(lstDados.Item(0).List(iIndex), "-") - 1)))
                End If
			Next iIndex
		End If

		ReDim Preserve vLotacao(0)
		' Lotações follow the same pattern but stay as trimmed strings, because they are quoted
		' inside the SQL IN list later.
		If lstDados.Item(1).SelCount > 0 Then
			iCont = 0
			sLotacao = ""
			iLotacao = 0
			For iIndex = 0 To lstDados.Item(1).ListCount - 1
				If lstDados(1).Selected(iIndex) = True Then
					iCont = iCont + 1
					ReDim Preserve vLotacao(iCont)
					vLotacao(iCont) = Trim(VB.Left(lstDados.Item(1).List(iIndex), InStr(lstDados.Item(1).List(iIndex), "-") - 1))
				End If
			Next iIndex
		End If

		ReDim Preserve vTPPessoa(0)
		' Person types are always filled. With no selection, every list item is taken, so the
		' fihTipoPessoa IN clause built later is never empty while the list has items.
		If lstDados.Item(2).SelCount > 0 Then
			iCont = 0
			For iIndex = 0 To lstDados.Item(2).ListCount - 1
				If lstDados.Item(2).Selected(iIndex) = True Then
					iCont = iCont + 1
					ReDim Preserve vTPPessoa(iCont)
					vTPPessoa(iCont) = Trim(VB.Left(lstDados.Item(2).List(iIndex), InStr(lstDados.Item(2).List(iIndex), "-") - 1))
				End If
			Next iIndex
		Else
			iCont = 0
			For iIndex = 0 To lstDados.Item(2).ListCount - 1
				iCont = iCont + 1
				ReDim Preserve vTPPessoa(iCont)
				vTPPessoa(iCont) = Trim(VB.Left(lstDados.Item(2).List(iIndex), InStr(lstDados.Item(2).List(iIndex), "-") - 1))
			Next iIndex
		End If

		ReDim Preserve vPessoa(0)
		' A person is identified by the last ten characters of the selected item, trimmed and
		' converted with Val. For example, an item ending in "      1234" gives 1234.
		If lstDados.Item(3).SelCount > 0 Then
			iCont = 0
			For iIndex = 0 To lstDados.Item(3).ListCount - 1
				If lstDados.Item(3).Selected(iIndex) = True Then
					iCont = iCont + 1
					ReDim Preserve vPessoa(iCont)
					vPessoa(iCont) = Val(Trim(VB.Right(lstDados.Item(3).List(iIndex), 10)))
				End If
			Next iIndex
		End If
		
        ' CInt turns the six-character competence into the number used in the fihDataCompet filter
        ' and stored in every record, so "202403" becomes 202403.
        iCompetFolhaMV = CInt(sCompetencia)
		
		iCont = 0
		' First grid scan: for each row with a payroll code whose process flag (type 61) is not 2,
		' a column 6 value that does not start with "1" sets FolhaAberta. The code in column 0 is
		' reduced to its first two and last two characters, so "01.05" becomes "0105".
		For iIndex = 1 To grCot.Rows - 1
			grCot.Row = iIndex
			grCot.Col = 0
			If grCot.Text <> "" Then
				If oModObj.CR_f77GetFolhaProcesso(61, "000", VB.Left(grCot.Text, 2) & VB.Right(grCot.Text, 2)) <> 2 Then
					grCot.Col = 6
                    If VB.Left(grCot.Text, 1) = "1" Then
                        If FolhaAberta = False Then
                            FolhaAberta = False
                        End If
                    Else
                        FolhaAberta = True
                    End If
				End If
			End If
		Next iIndex

        iCont = 0
        ' Second grid scan: rows whose column 2 shows the picOk picture are the selected payrolls.
        ' Each one grows the form-level arrays vtCodFolha, vtCompetFolha, vtDtInicVigencia,
        ' vtDtFimVigencia, vtTpFol and vtCaracFolha together, so index N in every array describes
        ' the same payroll and index 0 is never filled.
        For iIndex = 1 To grCot.Rows - 1
            grCot.Row = iIndex

            grCot.Col = 2

            If grCot.CellPicture Is picOk.Picture Then
                iCont = iCont + 1
                ReDim Preserve vtCodFolha(iCont)
                ReDim Preserve vtCompetFolha(iCont)
                ReDim Preserve vtDtInicVigencia(iCont)
                ReDim Preserve vtDtFimVigencia(iCont)
                ReDim Preserve vtTpFol(iCont)
                ReDim Preserve vtCaracFolha(iCont)

                grCot.Col = 0
                ' The payroll code is everything before the first dot plus the last two
                ' characters. For "01.05", ix = 3 and the code is "0105". The text must contain a
                ' dot.
                ix = InStr(grCot.Text, ".")
                vtCodFolha(iCont) = VB.Left(grCot.Text, ix - 1) & VB.Right(grCot.Text, 2)
                grCot.Col = 3
                vtDtInicVigencia(iCont) = grCot.Text
                ' The payroll's competence comes from its start-of-validity date in column 3. For
                ' example, 15/03/2024 gives "2024" & "03" = 202403.
                vtCompetFolha(iCont) = CInt(Year(grCot.Text) & Format(Month(grCot.Text), "0#"))

                grCot.Col = 4
                vtDtFimVigencia(iCont) = grCot.Text
                grCot.Col = 5

                ' The payroll type is kept per payroll because the SQL below matches type 2
                ' payrolls by code and characteristic only. Payrolls of any other type must also
                ' match both validity dates.
                iTpFolhaMV = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, vtCodFolha(iCont))
                vtTpFol(iCont) = iTpFolhaMV

                ' Column 5 holds the characteristic text. It is converted to its number, with the
                ' payroll type passed as context.
                vtCaracFolha(iCont) = CR_fCaracFolhaNum(grCot.Text, iTpFolhaMV)

                ' A selected payroll whose process flag is 2 triggers a yes/no warning. Any answer
                ' other than Yes ends the click before anything is generated.
                If oModObj.CR_f77GetFolhaProcesso(61, "000", vtCodFolha(iCont)) = 2 Then
                    grCot.Col = 0
                    sCodFolhaNaoInteg = grCot.Text
                    grCot.Col = 1
                    sNomeFolhaNaoInteg = grCot.Text

                    sMensagemAviso = "A folha " & sCodFolhaNaoInteg & " - " & sNomeFolhaNaoInteg & " NÃO está assinalada no Cadastro de Folhas"
                    sMensagemAviso = sMensagemAviso & " como integrando a geração do eSocial! Prossegue assim mesmo?"

                    If MsgBox6(sMensagemAviso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If
            Else
                ' Unselected rows are checked too. If their flag is 1, the user is warned that a
                ' payroll left out is marked as part of generation, and again only Yes lets the
                ' click go on.
                grCot.Col = 0
                If grCot.Text <> "" Then
                    ix = InStr(grCot.Text, ".")
                    sCodFolhaNaoInteg = VB.Left(grCot.Text, ix - 1) & VB.Right(grCot.Text, 2)
                    If oModObj.CR_f77GetFolhaProcesso(61, "000", sCodFolhaNaoInteg) = 1 Then
                        grCot.Col = 0
                        sCodFolhaNaoInteg = grCot.Text
                        grCot.Col = 1
                        sNomeFolhaNaoInteg = grCot.Text

                        sMensagemAviso = "A folha " & sCodFolhaNaoInteg & " - " & sNomeFolhaNaoInteg & " está assinalada no Cadastro de Folhas"
                        sMensagemAviso = sMensagemAviso & " como integrando a geração do eSocial! Prossegue assim mesmo?"

                        If MsgBox6(sMensagemAviso, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Aviso") <> MsgBoxResult.Yes Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next iIndex

        ' With no selected payroll no OR group can be built, so message 267 ends the click.
        If iCont = 0 Then
		   oErr.CR_Msg(267, 16, "Crítica")
		   Exit Sub
        End If

		' Module options 33 and 38 give the rubric group and the user field used for
		' other-employment values. Both must be nonzero for that block to run. iCont only receives
		' the return code here and is reused later as a scratch variable.
		iCont = oFAD.CR_fGetOpcaoModulo(6, 33, sParam)
		iGrpRubMVinc = Val(Trim(sParam))

		iCont = oFAD.CR_fGetOpcaoModulo(6, 38, sParam)
		iCmpUsrMVinc = Val(Trim(sParam))
		
		' Waits in 50 ms sleeps until the timer is more than one second past lTempo. The Timer6 <
		' lTempo test ends the wait if the seconds counter restarts at midnight.
		lTempo = Timer6
		Do 
			
			If Timer6 > lTempo + 1 OrElse Timer6 < lTempo Then
				Exit Do
			End If
			System.Threading.Thread.Sleep(50)
		Loop 
		' Formatting Today and parsing it back keeps only the date. This date and the hh:mm:ss
		' string stamp every record saved in this run, which lets all records of one generation
		' share the same date and time.
		dtData = CDate(Format6(Today, "dd/mm/yyyy"))
		sHora = Format6(TimeOfDay, "hh:mm:ss")
		iQtdReg = 0
		' Loads the current company. If the load fails, the button, progress window and pointer
		' are reset before leaving. sTipoEmpresa later chooses between CNPJ and CPF and becomes
		' tpInscricao.
		With oEmp
			.CR_CodEmpresa = HSIS.CodEmpresa		
			.CR_TotalSet = False
			.CR_BuscaEmpresas()
			
			If .CR_Retorno <> 0 Then
				cmdAtualizacao.Enabled = True
                oProgresso.CR_Termina()
				MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			sTipoEmpresa = .CR_TipoEmpresa
		End With
		
        ' Obtém a informação da filial que esta configurada como formalizadora
        iFilialResp = Val(oModObj.CR_f77GetParamEmpESocial(HSIS.CodEmpresa, 1))
		' Parameter 1 of the company eSocial settings must name a filial. An empty or non-numeric
		' value gives Val = 0 and stops here with a message.
		If iFilialResp = 0 Then
			MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		
        ' Reads the responsible filial with habilitation filter 9. Only when the read succeeds
        ' does sNrInEmpresa receive the full CNPJ (company type 1) or the CPF (any other type).
        oFilial.CodEmpresa = HSIS.CodEmpresa
		oFilial.NroFilial = iFilialResp
		oFilial.Habilitado = 9
		oFilial.TotalSet = False
		oFilial.MontaSet()
		If oFilial.Retorno = 0 Then
			If Val(sTipoEmpresa) = 1 Then
				sNrInEmpresa = oFilial.CGCCompleto
			Else
				sNrInEmpresa = oFilial.CPFNumero
			End If
		End If
		
		' Filial parameter sequence 1 fills dtIniValidade only when the read succeeds.
		With oParFil
			.FilCodEmpresa = oFilial.CodEmpresa
			.FilNroFilial = oFilial.NroFilial
			.FilNroSequencial = 1 
			.MontaSet()
			If .Retorno = 0 Then dtIniValidade = .FilConteudoParam
		End With
		
        'Recupera valores informados nos parâmetros de filial para preenchimento dos dados de natureza jurídica,
        'identificação do empregador no S-1000

        With oParFil
            ' Sequence 20 gives the legal-nature code that the inscription-number rule checks.
            ' When the read fails, sNatJuridica is not assigned here.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 20
            .MontaSet()
            If .Retorno = 0 Then
                sNatJuridica = .FilConteudoParam
            End If
        End With

        'Indicador de ambiente (produção ou teste)
        With oParFil
            ' Sequence 630 is required; without it the click ends. Its value is compared with "2"
            ' to decide whether each worker goes through CR_f77VerificaCadeSocial, and it becomes
            ' tpAmb.
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            .FilNroSequencial = 630
            .MontaSet()
            If .Retorno = 0 Then
                iIdentifAmbiente = .FilConteudoParam
            Else
                MsgBox6("Informe o parametro de Filial nº 630", MsgBoxStyle.Information)
                Exit Sub
            End If
        End With

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Sequence 640 only fills idRubDiasTrabCI here.
            .FilNroSequencial = 640
            .MontaSet()
            If .Retorno = 0 Then
                idRubDiasTrabCI = Val(.FilConteudoParam)
            End If
        End With

        With oParFil
            .FilCodEmpresa = HSIS.CodEmpresa
            .FilNroFilial = iFilialResp
            ' Sequence 650 decides where the receipt items come from. A value of 1 reads payroll
            ' detail rows per rubric; any other value reads the lotação split table.
            .FilNroSequencial = 650
            .MontaSet()
            If .Retorno = 0 Then
                idUtlFichaRateio = Val(.FilConteudoParam)
            End If
        End With

        ' Values other than 1 or 2 only show a message. Processing continues, and those values
        ' follow the lotação split branch.
        If idUtlFichaRateio <> 1 And idUtlFichaRateio <> 2 Then
            MsgBox6("Informe o parametro de Filial nº 630!", MsgBoxStyle.Critical, "Crítica")
        End If

        ' Value 2 also requires iMetodoRateio = 1. Otherwise the click ends, with the method
        ' number shown in the message.
        If idUtlFichaRateio = 2 Then
            If iMetodoRateio <> 1 Then
                MsgBox6("O tipo de rateio ativado não se adequa a este tipo de Sefip Rateada. Método: (" & iMetodoRateio & ")", MsgBoxStyle.Critical, "Crítica")
                Exit Sub
            End If
        End If

        'Informações contidas no parametrização de Empresa eSocial
        With oParGlo
            ' Global parameter 1 chooses how the matrícula is filled for each worker (1, 2, 3 or
            ' any other value). When it is missing, iTipoMatricula is not assigned here.
            .GloNroSequencial = 1 'Tipo de identificação de número de matrícula de trabalhador - V 2.5
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iTipoMatricula = Val(.GloConteudoParam)
            End If
            ' Global parameter 2 chooses the lotação code for items and health-plan rows. A value
            ' of 1, which is also the default when the parameter is missing, uses fihCodLotacao;
            ' any other value uses fihCodGRPS.
            .GloNroSequencial = 2 'Origem da lotação tributário - V 2.5
            .TotalSet = False
            .MontaSet()
            If .Retorno = 0 Then
                iOrigLotacTrib = CShort(Val(.GloConteudoParam))
            Else
                iOrigLotacTrib = 1
            End If
        End With

        ' From here on every path, including the error handler, ends at proximo2, which re-enables
        ' the button disabled just below.
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        cmdAtualizacao.Enabled = False
        Dim sDtIniAux As String
        Dim sDtFinAux As String

        ' The masked texts are kept as strings and converted with CDate only when the SQL date
        ' bounds are built.
        sDtIniAux = txeDataInicial.FormattedText
        sDtFinAux = txeDataFinal.FormattedText

        '-----------------------------------------------------------------------------------------------------
        'Select para buscar os trabalhadores dos quais serão gerados eventos
        sComando = "SELECT MATRICULA_EXTERNA.*, FICHAFINANC_HEADER.*, "
        sComando = sComando & " TIPO_PESSOA.*, GPRS.*, FILIAL.*"

        ' Joins the external registration, payroll header, person, functional, payroll type,
        ' filial, GRPS and person type tables. It keeps people of this company who are not
        ' candidates, whose last situation is '3', whose termination date lies in the range and
        ' whose header competence equals the filter.
        sComando = sComando & " FROM MATRICULA_EXTERNA, PESSOA_FISICA,"
        sComando = sComando & " FICHAFINANC_HEADER, TIPOFOLHA, PESSOA_FIS_FUNC"
        sComando = sComando & ",FILIAL, GPRS, TIPO_PESSOA"
        sComando = sComando & " WHERE fihCodEmpresa = '" & HSIS.CodEmpresa & "'"
        sComando = sComando & " AND fihCodPessoa =  pfiCodPessoa"
        sComando = sComando & " AND fihCodPessoa = pffCodPessoa"
        sComando = sComando & " AND  pffDtRescisao BETWEEN " & oLib.CR_FormatData(CDate(sDtIniAux), HSIS.BDClasse)
        sComando = sComando & " AND " & oLib.CR_FormatData(CDate(sDtFinAux), HSIS.BDClasse)
        sComando = sComando & " AND mteCandidato = 0"
        sComando = sComando & " AND mteUltSituacao = '3'"
        sComando = sComando & " AND mteCodEmpresa = fihCodEmpresa"
        sComando = sComando & " AND mteCodPessoa =  fihCodPessoa"
        sComando = sComando & " AND fihTipoFolhaSecund = tflCodFolha"
        sComando = sComando & " AND fihDataCompet = " & iCompetFolhaMV

        sComando = sComando & " AND mteCodEmpresa = filCodEmpresa And mteNroFilial = filNroFilial"
        sComando = sComando & " AND fihCodEmpresa = grpCodEmpresa And fihCodGRPS = grpCodGRPS"

        sComando = sComando & " AND tppCodTipoPessoa=fihTipoPessoa"

        '-----------------------------------------------------------------------------------------------------------
        'Cota de folha tem que ser de pagamento
        sComando = sComando & " AND tflTipoFolha = 2"

        'Seleciona as folhas de pagamento selecionadas

        For iIndexUser = 1 To UBound(vtCodFolha)

            ' The first selected payroll opens "AND ((" and each later one adds " OR (". With two
            ' payrolls the clause reads AND ((p1) OR (p2)). Type 2 payrolls match only code and
            ' characteristic; others also match both validity dates.
            If iIndexUser = 1 Then
                If vtTpFol(iIndexUser) <> 2 Then
                    sComando = sComando & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iIndexUser) & "'" & _
                                          " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iIndexUser), HSIS.BDClasse) & _
                                          " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iIndexUser), HSIS.BDClasse) & _
                                          " AND fihCaracFolha = " & vtCaracFolha(iIndexUser) & ")"
                Else
                    sComando = sComando & " AND ((fihTipoFolhaSecund = '" & vtCodFolha(iIndexUser) & "'" & _
                                          " AND fihCaracFolha = " & vtCaracFolha(iIndexUser) & ")"
                End If

            Else

                If vtTpFol(iIndexUser) <> 2 Then
                    sComando = sComando & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iIndexUser) & "'" & _
                                          " AND fihDtInicVigencia = " & oLib.CR_FormatData(vtDtInicVigencia(iIndexUser), HSIS.BDClasse) & _
                                          " AND fihDtFimVigencia = " & oLib.CR_FormatData(vtDtFimVigencia(iIndexUser), HSIS.BDClasse) & _
                                          " AND fihCaracFolha = " & vtCaracFolha(iIndexUser) & ")"
                Else
                    sComando = sComando & " OR (fihTipoFolhaSecund = '" & vtCodFolha(iIndexUser) & "'" & _
                                          " AND fihCaracFolha = " & vtCaracFolha(iIndexUser) & ")"
                End If
            End If

        Next iIndexUser

        ' Closes the outer parenthesis of the OR group. UBound is at least 1 here, because the
        ' click already ended when no payroll was selected.
        If UBound(vtCodFolha) > 0 Then
            sComando = sComando & ") "
        End If

        ' The filial filter is added only when something was selected. For example, selections 3
        ' and 7 give AND fihNroFilial In (3,7).
        If lstDados.Item(0).SelCount > 0 Then
            For iIndex = 1 To UBound(vFiliais)

                If iIndex = 1 Then
                    sComando = sComando & " AND fihNroFilial In (" & vFiliais(iIndex)
                Else
                    sComando = sComando & "," & vFiliais(iIndex)
                End If

            Next iIndex
            sComando = sComando & ")"
        End If

        ' Lotação codes are added quoted, giving for example AND fihCodLotacao In ('L1','L2').
        If lstDados.Item(1).SelCount > 0 Then
            For iIndex = 1 To UBound(vLotacao)

                If iIndex = 1 Then
                    sComando = sComando & " AND fihCodLotacao In ('" & vLotacao(iIndex) & "'"
                Else
                    sComando = sComando & ",'" & vLotacao(iIndex) & "'"
                End If

            Next iIndex

            sComando = sComando & ")"
        End If

        ' The person type clause is always appended, and its closing parenthesis is added after
        ' the loop.
        For iIndex = 1 To UBound(vTPPessoa)

            If iIndex = 1 Then
                sComando = sComando & " AND fihTipoPessoa In ('" & vTPPessoa(iIndex) & "'"
            Else
                sComando = sComando & ",'" & vTPPessoa(iIndex) & "'"
            End If

        Next iIndex

        sComando = sComando & ")"

        ' Person codes are numeric, so they are added unquoted.
        If lstDados.Item(3).SelCount > 0 Then
            For iIndex = 1 To UBound(vPessoa)

                If iIndex = 1 Then
                    sComando = sComando & " AND fihCodPessoa In (" & vPessoa(iIndex)
                Else
                    sComando = sComando & "," & vPessoa(iIndex)
                End If

            Next iIndex

            sComando = sComando & ")"

        End If

        ' Sorting by person code makes the records and the progress follow person order.
        sComando = sComando & " ORDER BY fihCodPessoa ASC"

        '-----------------------------------------------------------------------------------------------------------

        rsFin = HSIS.BDConexao.Execute(sComando)

        ' An empty result shows message 289 and falls through to proximo2 with no summary.
        If rsFin.EOF Then
            oErr.CR_Msg(289, 16, "Crítica")
        Else
            With oProgresso
                .CR_iAtivaGlobal = False
                .CR_iPermiteInterromper = False

                .CR_iTituloJanela = "Desligamento (S-2399)"
                .CR_iTituloProcesso = "Processando..."

                iCont = .CR_SetProgresso("", 0)
            End With

            ' Counts the rows by walking the whole recordset. Connection.Execute gives a
            ' forward-only cursor, so the same query is run again below to process the rows.
            lIndice1 = 0
            Do While rsFin.EOF = False
                lIndice1 = lIndice1 + 1
                rsFin.MoveNext()

            Loop 

            ' lPerc is the share of 100 for each row. For example, 40 rows give 2.5, and after the
            ' 10th row the bar shows 25. With zero rows it is not assigned.
            If lIndice1 <> 0 Then
                lPerc = 100 / lIndice1
                lIndice1 = 0
            End If

            lIndice1 = 0
            'Loop principal, onde serão buscados as pessoas a qual será gerado o evento.
            rsFin = HSIS.BDConexao.Execute(sComando)
            ' Main loop, one pass per header row. Rows whose payroll type is 3 build the main
            ' record and its sub-records. Every row, whatever its type, then builds the receipt,
            ' its items and the health-plan data.
            Do While rsFin.EOF = False

                '--------------------------------------------------------------------------------------------------------------
                'Caso seja assistenciais
                If oModObj.CR_fGetTipoFolha(P_EmpTpFolha, rsFin!fihTipoFolhaSecund.Value) = 3 Then

                    ' Stamps the main record with run date, time, company and competence. It then
                    ' loads the worker's personal and functional data into F_LEGAIS.oCadPes, which
                    ' the rest of the pass reads.
                    With oEsoS2399Rem
                        .DataGeracao = dtData
                        .HoraGeracao = sHora
                        .CodEmpresa = HSIS.CodEmpresa
                        .Competencia = iCompetFolhaMV

                        'Seleciona os dados do trabalhador
                        With F_LEGAIS.oCadPes
                            .CR_iPessoaFisica = True
                            .CR_EEMCodEmpresa = HSIS.CodEmpresa
                            .CR_EEMCodPessoa = rsFin!mteCodPessoa.Value
                            .CR_BuscaDadosPessoais()
                            .CR_BuscaDadosFuncionais()
                        End With

                        ' With environment "2", workers whose bond type is not 3 (Null counts as
                        ' 0) must pass CR_f77VerificaCadeSocial on their CPF. If they fail, the
                        ' code jumps to proximo, skipping every record for this row while still
                        ' advancing progress and the recordset.
                        If iIdentifAmbiente = "2" Then
                            If If(IsNull6(rsFin!tppESTipoVinculo.Value), 0, rsFin!tppESTipoVinculo.Value) <> 3 Then
                                If CR_f77VerificaCadeSocial(ByVal6(F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito)) = False Then
                                    GoTo proximo
                                End If
                            End If
                        End If

                        .NroFilial = F_LEGAIS.oCadPes.CR_EEMNroFilial
                        .cpfTrab = F_LEGAIS.oCadPes.CR_PFICPFNumeroDigito

                        .nisTrab = F_LEGAIS.oCadPes.CR_PFIPISNumeroDigito
                        .CodPessoa = F_LEGAIS.oCadPes.CR_EEMNroMatricula

                        .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa

                        ' Matrícula source by global parameter 1: 1 uses the registration number,
                        ' 2 the functional register, and 3 the company code followed by the person
                        ' code padded to twelve digits (person 1234 gives 000000001234). Any other
                        ' value uses the eSocial matrícula lookup.
                        If iTipoMatricula = 1 Then
                            .matricula = F_LEGAIS.oCadPes.CR_EEMNroMatricula
                        ElseIf iTipoMatricula = 2 Then
                            .matricula = F_LEGAIS.oCadPes.CR_PFFNroRegistro
                        ElseIf iTipoMatricula = 3 Then
                            .matricula = F_LEGAIS.oCadPes.CR_EEMCodEmpresa & Format6(F_LEGAIS.oCadPes.CR_EEMCodPessoa, "000000000000")
                        Else
                            .matricula = oModObj.CR_f77GetMatrESocial(ByVal6(F_LEGAIS.oCadPes.CR_EEMCodPessoa))

                            ' In the lookup branch, a bond type other than 1 blanks the matrícula.
                            ' It becomes 0 or an empty string, depending on I_TpMatrESocial.
                            If rsFin!tppESTipoVinculo.Value <> 1 Then
                                If (I_TpMatrESocial = 1) Then
                                    .matricula = 0
                                Else
                                    .matricula = ""
                                End If
                            End If
                        End If

                        ' A "0" is put in front of the raw category and bond values, so bond 1
                        ' becomes "01".
                        .ESTipoCategoria = "0" & rsFin!tppESTipoCategoria.Value
                        .ESTipoVinculo = "0" & rsFin!tppESTipoVinculo.Value

                        .IndExportacao = "S"
                        .Exportado = ""

                        .Evento = "S-2399"
                        ' VerifExistenciaRecAnterior fills sChaveWS when a previous receipt
                        ' exists. In both branches of opRet(0), a non-empty key makes this a
                        ' substitution that carries the key as nrRecibo, and an empty key makes it
                        ' a normal record with no receipt.
                        .VerifExistenciaRecAnterior(sChaveWS)
                        If opRet.Item(0).Value Then
                            If sChaveWS <> "" Then
                                'Campo retificação
                                .indRetificacao = crEnumESIndRetif.crRetificaSubstituicao
                                .nrRecibo = sChaveWS
                            Else
                                'Campo retificação
                                .indRetificacao = crEnumESIndRetif.crRetificaNormal
                                .nrRecibo = ""
                            End If
                        ElseIf sChaveWS <> "" Then
                            .indRetificacao = crEnumESIndRetif.crRetificaSubstituicao
                            .nrRecibo = sChaveWS
                        Else
                            .indRetificacao = crEnumESIndRetif.crRetificaNormal
                            .nrRecibo = ""
                        End If

                        .tpAmb = iIdentifAmbiente
                        .procEmi = crEnumESAplicGerProc.ESAplic_versSistema 'para marcar Mitadex como aplicador
                        .verProc = "Mitadex_" & HSIS.VERSAO

                        .tpInscricao = Val(sTipoEmpresa)

                        'Se for CNPJ, para as naturezas jurídicas listadas vai o número de inscrição completo,
                        'para as demais apenas os 8 primeiros dígitos (raiz do CNPJ)
                        If .tpInscricao = 1 Then
                            Select Case sNatJuridica
                                Case "1015", "1040", "1074", "1163"
                                    .nrInscricao = sNrInEmpresa
                                Case Else
                                    .nrInscricao = VB.Left(sNrInEmpresa, 8)
                            End Select
                        Else
                            .nrInscricao = sNrInEmpresa
                        End If

                        .nomeTrab = F_LEGAIS.oCadPes.CR_EEMNomeExtenso

                        'Faz tag de Informações de Mult.Vinc Adquiridas
                        fBuscaInfDepMV(F_LEGAIS.oCadPes.CR_EEMNroMatricula, txeCompetFiltro.ClipText, idMltVinc)

                        ' indMV takes idMltVinc, which was passed to fBuscaInfDepMV just before,
                        ' together with the registration number and the unmasked competence.
                        .indMV = idMltVinc

                        .CodCateg = F_LEGAIS.oCadPes.CR_PFUESCodCateg

                        'Caso o trabalhador não possui mais vinculo, buscar em Rescisão de Trabalhador o Motivo de Desligamento
                        sComando = "SELECT * FROM SELECAO_RESCISAO"
                        ' Reads termination data by person code and uses only the first row.
                        ' Joining with "" turns Null fields into empty strings. With no row, the
                        ' three fields are cleared so that values set for the previous worker on
                        ' this shared object are not reused.
                        sComando = sComando & " WHERE rscCodPessoa = " & F_LEGAIS.oCadPes.CR_EEMCodPessoa

                        rsPessoa = HSIS.BDConexao.Execute(sComando)

                        If rsPessoa.EOF = False Then
                            .mtvDeslig = "" & rsPessoa.Fields("rscESDiretorNaoEmpregado").Value
                            .dtDeslig = "" & rsPessoa.Fields("rscDataRescisao").Value
                            .dtFimQuar = "" & rsPessoa.Fields("rscESDtFimQuarentena").Value
                        Else
                            .mtvDeslig = ""
                            .dtDeslig = ""
                            .dtFimQuar = ""
                        End If

                        ' ExcluiVinc and BuscaChave run before the save. Unlike the sub-records,
                        ' the main record is saved whatever BuscaChave returns.
                        .ExcluiVinc()
                        .BuscaChave()

                        .nrReciboRetorno = ""

                        'Busca o Id do evento (Opcional apenas)
                        .idEvento = oModObj.CR_f77GetIdEvento(Val(sTipoEmpresa), .nrInscricao, ByVal6(.Evento))
                        .nrReciboRetorno = ""

                        ' iQtdReg counts only these main records and gives the total written to
                        ' the summary.
                        iQtdReg = iQtdReg + 1
                        .Salva(1)
                    End With
                End If
                '--------------------------------------------------------------------------------------------------------------

                'Caso seja assistenciais
                If oModObj.CR_fGetTipoFolha(P_EmpTpFolha, rsFin!fihTipoFolhaSecund.Value) = 3 Then

                    ' The second type-3 block reuses the worker data in F_LEGAIS.oCadPes loaded
                    ' above.
                    With oEsoS2399RemMV
                        ' Other-employment rows: user field iCmpUsrMVinc holds a comma list of
                        ' further user field ids. Each of those holds a hyphen-separated value
                        ' split into inscription type, inscription number, subgroup number and
                        ' category, so "A-B-5-C" gives subgroup 5 and needs at least four parts.
                        ' fBuscaVlrSubGrupo gets that subgroup and lVlr, which then becomes
                        ' OutrRemVlrRemunOE.
                        If iGrpRubMVinc <> 0 And iCmpUsrMVinc <> 0 Then
                            If oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iCmpUsrMVinc) = True Then
                                vLotAux = Split6(Trim(oEstCUs.VcuString), ",")

                                For ii2 = 0 To UBound(vLotAux)
                                    oEstCUs.BuscaValorCmpUsr(F_LEGAIS.oCadPes.CR_EEMCodPessoa, vLotAux(ii2))
                                    sEscalonamento = Split6(Trim(oEstCUs.VcuString), "-")

                                    fBuscaVlrSubGrupo(F_LEGAIS.oCadPes.CR_EEMCodPessoa, iCompetFolhaMV, iGrpRubMVinc, CInt(sEscalonamento(2)), lVlr)
                                    .DataGeracao = dtData
                                    .HoraGeracao = sHora
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompetFolhaMV

                                    .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                                    .OutrRemTpInsc = sEscalonamento(0)
                                    .OutrRemNrInsc = sEscalonamento(1)
                                    .OutrRemVlrRemunOE = lVlr
                                    .CodCateg = sEscalonamento(3)

                                    ' Each row is saved only when BuscaChave returns False.
                                    If .BuscaChave() = False Then
                                        .Salva(1)
                                    End If
                                Next ii2
                            End If
                        End If
                    End With

                    With oEsoS2399RemPJ

                        'Processos judiciais
                        If F_LEGAIS.oCadPes.CR_PFFESProcJudIRRF = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro <> "" Then
                            .DataGeracao = dtData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompetFolhaMV
                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                            .ProcJudTpTrib = 1  'IRRF
                            .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudIRRFNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If
                        End If

                        If F_LEGAIS.oCadPes.CR_PFFESProcJudINSS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro <> "" Then
                            .DataGeracao = dtData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompetFolhaMV
                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                            .ProcJudTpTrib = 2  'INSS
                            .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudINSSNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If
                        End If

                        If F_LEGAIS.oCadPes.CR_PFFESProcJudFGTS = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro <> "" Then
                            .DataGeracao = dtData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompetFolhaMV
                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                            .ProcJudTpTrib = 3  'FGTS
                            .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudFGTSNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If
                        End If

                        If F_LEGAIS.oCadPes.CR_PFFESProcJudCSind = 1 And F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro <> "" Then
                            .DataGeracao = dtData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompetFolhaMV
                            .chvIdentificacao = F_LEGAIS.oCadPes.CR_EEMCodPessoa
                            .ProcJudTpTrib = 4  'Contribuição sindical
                            .ProcJudNrProcJud = F_LEGAIS.oCadPes.CR_PFFESProcJudCSindNro
                            .ProcJudCodSusp = oModObj.CR_f77GetCodSuspProcesso(.CodEmpresa, .ProcJudNrProcJud)
                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If
                        End If
                    End With
                End If

                ' The receipt key joins payroll code, formatted competence, start-of-validity
                ' date, characteristic and person type with underscores. The receipt, every item
                ' and every health-plan row of this pass share it as ideRecPgto.
                sChaveRecPgto = rsFin!fihTipoFolhaSecund.Value & "_" & txeCompetFiltro.FormattedText & "_" & _
                           rsFin!fihDtInicVigencia.Value & "_" & rsFin!fihCaracFolha.Value & "_" & _
                           rsFin!fihTipoPessoa.Value

                With oEsoS2399RemRec
                    .DataGeracao = dtData
                    .HoraGeracao = sHora
                    .CodEmpresa = HSIS.CodEmpresa
                    .Competencia = iCompetFolhaMV

                    .chvIdentificacao = rsFin!fihCodPessoa.Value
                    .ideRecPgto = sChaveRecPgto
                    ' vrRec starts at 0 and is filled only by rubrics linked as LIQUIDO in the
                    ' item loops below.
                    .vrRec = 0
                    .indSimples = rsFin!fihESIndSimples.Value

                    'Apenas trabalhador avulso
                    If F_LEGAIS.oCadPes.CR_PFUESCodCateg = "201" Or F_LEGAIS.oCadPes.CR_PFUESCodCateg = "202" Or _
                        F_LEGAIS.oCadPes.CR_PFUESCodCateg = "731" Or F_LEGAIS.oCadPes.CR_PFUESCodCateg = "734" Or _
                        F_LEGAIS.oCadPes.CR_PFUESCodCateg = "738" Then

                        .grauExp = CShort(rsFin!fihESGrauExp.Value)
                    Else
                        .grauExp = 0
                    End If

                    .dtPgto = rsFin!fihDataPagto.Value

                End With

                '---------------------------------------------------------------------------------------
                If idUtlFichaRateio = 1 Then

                    ' Detail branch: reads the person's payroll detail rows for this exact header.
                    ' Each row is joined to rubrics that have a nonzero eSocial nature and are
                    ' flagged for the event; the net rubric (Liquido or LIQUIDO) passes whatever
                    ' those flags are. Only positive values are kept.
                    sComando = "SELECT * FROM FICHAFINANC_DETALHE,RUBRICA"
                    sComando = sComando & " WHERE finCodPessoa = " & rsFin!fihCodPessoa.Value
                    sComando = sComando & " AND finDataCompet = " & rsFin!fihDataCompet.Value
                    sComando = sComando & " AND finTipoFolha = '" & rsFin!fihTipoFolha.Value & "'"
                    sComando = sComando & " AND finTipoFolhaSecund = '" & rsFin!fihTipoFolhaSecund.Value & "'"
                    sComando = sComando & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsFin!fihDtInicVigencia.Value, HSIS.BDClasse)
                    sComando = sComando & " AND finCaracFolha = " & rsFin!fihCaracFolha.Value

                    sComando = sComando & " AND finCodigoRubrica = rubCodigoRubrica"
                    sComando = sComando & " AND (rubESNatRub Is Not Null " & " or rubVinculacao = 'Liquido' " & " or rubVinculacao = 'LIQUIDO' )" '2.5
                    sComando = sComando & " AND (rubESNatRub <> 0 " & " or rubVinculacao = 'Liquido' " & " or rubVinculacao = 'LIQUIDO' )" '2.5
                    sComando = sComando & " AND (rubESCompEvento = 1 " & " or rubVinculacao = 'Liquido' " & " or rubVinculacao = 'LIQUIDO' )" '2.5
                    sComando = sComando & " AND finValorMonetario > 0 "

                    rsRateio = HSIS.BDConexao.Execute(sComando)

                    Do While rsRateio.EOF = False
                        With oEsoS2399RemRecIt
                            .DataGeracao = dtData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompetFolhaMV
                            .chvIdentificacao = rsFin!fihCodPessoa.Value
                            .ideRecPgto = sChaveRecPgto
                            ' Establishment by GRPS collection type: 11, 21, 22 and 23 use the
                            ' CAEPF with type 3, 24 the filial CPF with type 2, and 3 the CEI with
                            ' type 4. Anything else, including an empty value read as "0", uses
                            ' the filial CNPJ with type 1.
                            Select Case Val("0" & rsFin!grpESTipoRecolhimento.Value)
                                Case 11, 21, 22, 23
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = rsFin!grpCodCAEPF.Value
                                Case 24
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = rsFin!filCPFNumero.Value
                                Case 3
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = rsFin!grpCodCEIRecolhCEI.Value
                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = rsFin!filCGCCompleto.Value
                            End Select

                            'Tratamento usando default
                            If iOrigLotacTrib = 1 Then
                                .ideEstabLotCodLotacao = rsFin!fihCodLotacao.Value
                            Else
                                .ideEstabLotCodLotacao = rsFin!fihCodGRPS.Value
                            End If

                            ' ideChaveLocal joins type, number and lotação. For example, type 1,
                            ' number N and lotação L01 give "1NL01".
                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                            .codRubr = rsRateio!finCodigoRubrica.Value
                            .ideTabRubr = "HUMARUBR"

                            'Caso seja rubrica com dia , e se o campo horas-mês estiver informado
                            'faz referência com o campo "Horas Dia", caso contrário, pega referência do campo
                            If rsRateio!rubESRefDivCHDia.Value = 1 Then
                                ' When the rubric divides by daily hours, the reference is divided
                                ' by fihHorasDia; for example, 44 / 8 = 5.50. The result is
                                ' formatted to two decimals and passed to CR_fTrunca with 2 to
                                ' give dValor.
                                dValor = oLib.CR_fFormataValor(CStr(rsRateio!finValorReferencia.Value))
                                sTexto = Format6(dValor / rsFin!fihHorasDia.Value, "##0.00")
                                dValor = oLib.CR_fTrunca(sTexto, 2)
                            Else
                                sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!finValorReferencia.Value)), "##0.00")
                                dValor = oLib.CR_fTrunca(sTexto, 2)
                            End If

                            ' Caso a rubrica esteja configurada com o indicativo que o campo
                            ' "Alíquota ou Fator" vai ser igual ao da rubrica, vai atualizar
                            ' Com referencia o campo 'Fator'. Se não for ou estiver com os
                            ' indicativos carregando o Valor Unitário, irá fazer referencia
                            ' com o campo Valor Unitário, se não for, irá pegar a referencia
                            ' e jogar no campo Quantidade

                            If rsRateio!rubESAlimFator.Value = 1 Then
                                ' Whichever of factor, unit value or quantity receives dValor, the
                                ' other fields come from the rubric's own eSocial factor and unit
                                ' value. Those are formatted to four decimals and passed to
                                ' CR_fTrunca with 2.
                                .fatorRubr = dValor
                                sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESVlUnit.Value)), "##0.0000")
                                .vrUnit = oLib.CR_fTrunca(sTexto, 2)
                            ElseIf rsRateio!rubESAlimVlUnit.Value = 1 Then
                                .vrUnit = dValor
                                sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESFator.Value)), "##0.0000")
                                .fatorRubr = oLib.CR_fTrunca(sTexto, 2)
                            Else
                                .qtdRubr = dValor
                                sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESFator.Value)), "##0.0000")
                                .fatorRubr = oLib.CR_fTrunca(sTexto, 2)
                                sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESVlUnit.Value)), "##0.0000")
                                .vrUnit = oLib.CR_fTrunca(sTexto, 2)
                            End If

                            ' vrRubr is the monetary value formatted to four decimals and passed
                            ' to CR_fTrunca with 2.
                            sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!finValorMonetario.Value)), "##0.0000")
                            .vrRubr = oLib.CR_fTrunca(sTexto, 2)

                            ' The net rubric is not saved as an item. Its value sets the receipt's
                            ' vrRec, replacing any earlier value. Every other rubric is written at
                            ' once with SalvaDireto(1).
                            Select Case UCase(rsRateio!rubVinculacao.Value)
                                Case "LIQUIDO"
                                    oEsoS2399RemRec.vrRec = oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(CStr(rsRateio!finValorMonetario.Value)), "##0.0000"), 2)
                                Case Else
                                    .SalvaDireto(1)
                            End Select

                        End With

                        rsRateio.MoveNext()
                    Loop

                    ' After the last item, one more SalvaDireto call with Limpa_Resumo is made on
                    ' the item object. The receipt is then saved, carrying the vrRec found above,
                    ' if BuscaChave returns False.
                    With oEsoS2399RemRecIt
                        .SalvaDireto(crEnumLimpaSet.Limpa_Resumo)
                    End With

                    With oEsoS2399RemRec
                        If .BuscaChave() = False Then
                            .Salva(1)
                        End If
                    End With

                Else
                    'Iniciando o rateio pela lotação
                    sComando = "SELECT DISTINCT  rtlNroFilial, rtlCodLotacao FROM RATEIO_LOTAC"
                    ' Lotação split branch: lists the distinct filial and lotação pairs used by
                    ' the person's split rows for this header, limited to the header's own filial.
                    sComando = sComando & " WHERE rtlCodPessoa = " & rsFin!fihCodPessoa.Value
                    sComando = sComando & " AND rtlCodEmpresa = '" & rsFin!fihCodEmpresa.Value & "'"
                    sComando = sComando & " AND rtlNroFilial = " & rsFin!fihNroFilial.Value
                    sComando = sComando & " AND rtlDataCompet = " & rsFin!fihDataCompet.Value
                    sComando = sComando & " AND rtlTipoFolha = '" & rsFin!fihTipoFolha.Value & "'"
                    sComando = sComando & " AND rtlTipoFolhaSecund = '" & rsFin!fihTipoFolhaSecund.Value & "'"
                    sComando = sComando & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(rsFin!fihDtInicVigencia.Value, HSIS.BDClasse)
                    sComando = sComando & " AND rtlCaracFolha = " & rsFin!fihCaracFolha.Value
                    rsLotacao = HSIS.BDConexao.Execute(sComando)

                    If rsLotacao.EOF = False Then
                        ' The GPS map is looked up only for the first pair returned, and its
                        ' establishment data then serves every lotação in the loop below. A
                        ' missing map shows a message and jumps to proximo, skipping this person's
                        ' items, receipt and health-plan rows.
                        sComando = "SELECT * FROM GPRS, FILIAL, GPS_MAPA"
                        sComando = sComando & " WHERE GPS_MAPA.CodEmpresa = '" & rsFin!fihCodEmpresa.Value & "'"
                        sComando = sComando & " AND GPS_MAPA.NroFilial = " & rsLotacao!rtlNroFilial.Value
                        sComando = sComando & " AND GPS_MAPA.CodLotacao = '" & rsLotacao!rtlCodLotacao.Value & "'"
                        sComando = sComando & " AND GPS_MAPA.CodEmpresa = GPRS.grpCodEmpresa"
                        sComando = sComando & " AND GPS_MAPA.CodGps = GPRS.grpCodGRPS"
                        sComando = sComando & " AND GPS_MAPA.CodEmpresa = FILIAL.filCodEmpresa"
                        sComando = sComando & " AND GPS_MAPA.NroFilial = FILIAL.filNroFilial"

                        rsMapaGPS = HSIS.BDConexao.Execute(sComando)

                        If rsMapaGPS.EOF Then
                            MsgBox6("Mapa de GPS inconsistente! Empresa/filial/lotação (" & rsFin!fihCodEmpresa.Value & _
                                     "/" & rsLotacao!rtlNroFilial.Value & "/" & rsLotacao!rtlCodLotacao.Value & ")", MsgBoxStyle.Critical, "Crítica")
                            GoTo proximo
                        End If

                        Do While rsLotacao.EOF = False

                            ' For each pair, reads the split rows per rubric with the same rubric
                            ' filters as the detail branch, keeping only positive values.
                            sComando = "SELECT * FROM RATEIO_LOTAC,RUBRICA"
                            sComando = sComando & " WHERE rtlCodPessoa = " & rsFin!fihCodPessoa.Value
                            sComando = sComando & " AND rtlCodEmpresa = '" & rsFin!fihCodEmpresa.Value & "'"
                            sComando = sComando & " AND rtlNroFilial = " & rsLotacao!rtlNroFilial.Value
                            sComando = sComando & " AND rtlCodLotacao = '" & rsLotacao!rtlCodLotacao.Value & "'"
                            sComando = sComando & " AND rtlDataCompet = " & rsFin!fihDataCompet.Value
                            sComando = sComando & " AND rtlTipoFolha = '" & rsFin!fihTipoFolha.Value & "'"
                            sComando = sComando & " AND rtlTipoFolhaSecund = '" & rsFin!fihTipoFolhaSecund.Value & "'"
                            sComando = sComando & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(rsFin!fihDtInicVigencia.Value, HSIS.BDClasse)
                            sComando = sComando & " AND rtlCaracFolha = " & rsFin!fihCaracFolha.Value

                            sComando = sComando & " AND rtlCodigoRubrica = rubCodigoRubrica"
                            sComando = sComando & " AND (rubESNatRub Is Not Null " & " or rubVinculacao = 'Liquido' " & " or rubVinculacao = 'LIQUIDO' )" '2.5
                            sComando = sComando & " AND (rubESNatRub <> 0 " & " or rubVinculacao = 'Liquido' " & " or rubVinculacao = 'LIQUIDO' )" '2.5
                            sComando = sComando & " AND (rubESCompEvento = 1 " & " or rubVinculacao = 'Liquido' " & " or rubVinculacao = 'LIQUIDO' )" '2.5
                            sComando = sComando & " AND rtlValorMonetario > 0 "

                            rsRateio = HSIS.BDConexao.Execute(sComando)

                            Do While rsRateio.EOF = False

                                With oEsoS2399RemRecIt
                                    .DataGeracao = dtData
                                    .HoraGeracao = sHora
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompetFolhaMV
                                    .chvIdentificacao = rsFin!fihCodPessoa.Value
                                    .ideRecPgto = sChaveRecPgto
                                    'IdeEstabLot
                                    Select Case Val("0" & rsMapaGPS!grpESTipoRecolhimento.Value)
                                        Case 11, 21, 22, 23
                                            .ideEstabLotTpInsc = 3
                                            .ideEstabLotNrInsc = rsMapaGPS!grpCodCAEPF.Value
                                        Case 24
                                            .ideEstabLotTpInsc = 2
                                            .ideEstabLotNrInsc = rsMapaGPS!filCPFNumero.Value
                                        Case 3
                                            .ideEstabLotTpInsc = 4
                                            .ideEstabLotNrInsc = rsMapaGPS!grpCodCEIRecolhCEI.Value
                                        Case Else
                                            .ideEstabLotTpInsc = 1
                                            .ideEstabLotNrInsc = rsMapaGPS!filCGCCompleto.Value
                                    End Select
                                    ' Here the lotação always comes from the split row, not from
                                    ' the choice set by global parameter 2 that the detail branch
                                    ' uses.
                                    .ideEstabLotCodLotacao = rsRateio!rtlCodLotacao.Value
                                    .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao
                                    .codRubr = rsRateio!rtlCodigoRubrica.Value
                                    .ideTabRubr = "HUMARUBR"


                                    'Caso seja rubrica com dia , e se o campo horas-mês estiver informado
                                    'faz referência com o campo "Horas Dia", caso contrário, pega referência do campo
                                    If rsRateio!rubESRefDivCHDia.Value = 1 Then
                                        dValor = oLib.CR_fFormataValor(CStr(rsRateio!rtlValorReferencia.Value))
                                        sTexto = Format6(dValor / rsFin!fihHorasDia.Value, "##0.00")
                                        dValor = oLib.CR_fTrunca(sTexto, 2)
                                    Else
                                        sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rtlValorReferencia.Value)), "##0.00")
                                        dValor = oLib.CR_fTrunca(sTexto, 2)
                                    End If

                                    ' Caso a rubrica esteja configurada com o indicativo que o campo
                                    ' "Alíquota ou Fator" vai ser igual ao da rubrica, vai atualizar
                                    ' Com referencia o campo 'Fator'. Se não for ou estiver com os
                                    ' indicativos carregando o Valor Unitário, irá fazer referencia
                                    ' com o campo Valor Unitário, se não for, irá pegar a referencia
                                    ' e jogar no campo Quantidade

                                    If rsRateio!rubESAlimFator.Value = 1 Then
                                        .fatorRubr = dValor
                                        sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESVlUnit.Value)), "##0.0000")
                                        .vrUnit = oLib.CR_fTrunca(sTexto, 2)
                                    ElseIf rsRateio!rubESAlimVlUnit.Value = 1 Then
                                        .vrUnit = dValor
                                        sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESFator.Value)), "##0.0000")
                                        .fatorRubr = oLib.CR_fTrunca(sTexto, 2)
                                    Else
                                        .qtdRubr = dValor
                                        sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESFator.Value)), "##0.0000")
                                        .fatorRubr = oLib.CR_fTrunca(sTexto, 2)
                                        sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rubESVlUnit.Value)), "##0.0000")
                                        .vrUnit = oLib.CR_fTrunca(sTexto, 2)
                                    End If

                                    sTexto = Format6(oLib.CR_fFormataValor(CStr(rsRateio!rtlValorMonetario.Value)), "##0.0000")
                                    .vrRubr = oLib.CR_fTrunca(sTexto, 2)

                                    Select Case UCase(rsRateio!rubVinculacao.Value)
                                        Case "LIQUIDO"
                                            ' Net values add up across lotações. For example,
                                            ' 1000.00 in one and 500.50 in another give vrRec =
                                            ' 1500.50.
                                            oEsoS2399RemRec.vrRec = oEsoS2399RemRec.vrRec + oLib.CR_fTrunca(Format6(oLib.CR_fFormataValor(CStr(rsRateio!rtlValorMonetario.Value)), "##0.0000"), 2)
                                        Case Else
                                            .SalvaDireto(1)
                                    End Select

                                End With

                                rsRateio.MoveNext()
                            Loop

                            rsLotacao.MoveNext()
                        Loop

                    End If

                    ' The final item call and the receipt save run even when no split pair was
                    ' found, so a receipt with vrRec 0 can be saved.
                    With oEsoS2399RemRecIt
                        .SalvaDireto(crEnumLimpaSet.Limpa_Resumo)
                    End With

                    With oEsoS2399RemRec
                        If .BuscaChave() = False Then
                            .Salva(1)
                        End If
                    End With
                End If

                'Grava Procedimento de assistência médica ao trabalhador.
                sComando = "SELECT DISTINCT prsCGCCompleto, finCodFornecedor"
                ' Health-plan part, run for every row: first finds the distinct operator CNPJ and
                ' supplier pairs that have a positive value or co-participation in this header's
                ' benefit detail.
                sComando = sComando & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                sComando = sComando & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                sComando = sComando & " WHERE finCodPessoa = " & rsFin!fihCodPessoa.Value
                sComando = sComando & " AND finDataCompet =  " & rsFin!fihDataCompet.Value
                sComando = sComando & " AND finTipoFolha = '" & rsFin!fihTipoFolha.Value & "'"
                sComando = sComando & " AND finTipoFolhaSecund = '" & rsFin!fihTipoFolhaSecund.Value & "'"
                sComando = sComando & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsFin!fihDtInicVigencia.Value, HSIS.BDClasse)
                sComando = sComando & " AND finCaracFolha = " & rsFin!fihCaracFolha.Value

                sComando = sComando & " AND fihCodPessoa = finCodPessoa"
                sComando = sComando & " AND fihDataCompet = finDataCompet"
                sComando = sComando & " AND fihTipoFolha = finTipoFolha"
                sComando = sComando & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                sComando = sComando & " AND fihDtInicVigencia = finDtInicVigencia"
                sComando = sComando & " AND fihCaracFolha = finCaracFolha"

                sComando = sComando & " AND fihCodEmpresa = dcrCodEmpresa"
                sComando = sComando & " AND finCodFornecedor = prsCodPrestador"
                sComando = sComando & " AND prsCodEmpresa = dcrCodEmpPrest"

                sComando = sComando & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"

                sComando = sComando & " ORDER BY prsCGCCompleto, finCodFornecedor ASC"

                rsFinPrest = HSIS.BDConexao.Execute(sComando)

                Do While rsFinPrest.EOF = False

                    sComando = "SELECT prsCGCCompleto, prsRegistroANS,finNroDependente,"
                    ' For each pair, sums value and co-participation, grouped by operator,
                    ' registration and dependant number. Sorting by dependant number puts the
                    ' holder (0) first when present.
                    sComando = sComando & " Sum(finValorMonetario) as ValorMonetario, Sum(finVlrCoparticipacao) as VlrCoparticipacao"

                    sComando = sComando & " FROM FICHAFINANC_DETALHE_BENEF, PRESTADOR_BENEFICIO, "
                    sComando = sComando & " FICHAFINANC_HEADER, EMPRESA_DESCRITOR"
                    sComando = sComando & " WHERE finCodPessoa = " & rsFin!fihCodPessoa.Value
                    sComando = sComando & " AND finDataCompet =  " & rsFin!fihDataCompet.Value
                    sComando = sComando & " AND finTipoFolha = '" & rsFin!fihTipoFolha.Value & "'"
                    sComando = sComando & " AND finTipoFolhaSecund = '" & rsFin!fihTipoFolhaSecund.Value & "'"
                    sComando = sComando & " AND finDtInicVigencia = " & oLib.CR_FormatData(rsFin!fihDtInicVigencia.Value, HSIS.BDClasse)
                    sComando = sComando & " AND finCaracFolha = " & rsFin!fihCaracFolha.Value

                    sComando = sComando & " AND fihCodPessoa = finCodPessoa"
                    sComando = sComando & " AND fihDataCompet = finDataCompet"
                    sComando = sComando & " AND fihTipoFolha = finTipoFolha"
                    sComando = sComando & " AND fihTipoFolhaSecund = finTipoFolhaSecund"
                    sComando = sComando & " AND fihDtInicVigencia = finDtInicVigencia"
                    sComando = sComando & " AND fihCaracFolha = finCaracFolha"

                    sComando = sComando & " AND fihCodEmpresa = dcrCodEmpresa"
                    sComando = sComando & " AND finCodFornecedor = prsCodPrestador"
                    sComando = sComando & " AND prsCodEmpresa = dcrCodEmpPrest"

                    sComando = sComando & " AND (finValorMonetario > 0 OR finVlrCoParticipacao > 0)"

                    sComando = sComando & " AND prsCGCCompleto =  '" & rsFinPrest!prsCGCCompleto.Value & "'"
                    sComando = sComando & " AND finCodFornecedor =  '" & rsFinPrest!finCodFornecedor.Value & "'"

                    sComando = sComando & " GROUP BY prsCGCCompleto, prsRegistroANS, finNroDependente"
                    sComando = sComando & " ORDER BY prsCGCCompleto, prsRegistroANS, finNroDependente ASC"
                    rsPrest = HSIS.BDConexao.Execute(sComando)

                    If rsPrest.EOF = False Then

                        ' Writes one operator row per pair, using the same establishment and
                        ' lotação rules as the detail branch. vrPgTit is the holder's value plus
                        ' co-participation (for example, 350.00 + 49.90 = 399.90), or 0 when the
                        ' first group is a dependant.
                        With oEsoS2399RemRecPlSauOp
                            .DataGeracao = dtData
                            .HoraGeracao = sHora
                            .CodEmpresa = HSIS.CodEmpresa
                            .Competencia = iCompetFolhaMV
                            .chvIdentificacao = rsFin!fihCodPessoa.Value
                            .ideRecPgto = sChaveRecPgto

                            Select Case Val("0" & rsFin!grpESTipoRecolhimento.Value)
                                Case 11, 21, 22, 23
                                    .ideEstabLotTpInsc = 3
                                    .ideEstabLotNrInsc = rsFin!grpCodCAEPF.Value
                                Case 24
                                    .ideEstabLotTpInsc = 2
                                    .ideEstabLotNrInsc = rsFin!filCPFNumero.Value
                                Case 3
                                    .ideEstabLotTpInsc = 4
                                    .ideEstabLotNrInsc = rsFin!grpCodCEIRecolhCEI.Value
                                Case Else
                                    .ideEstabLotTpInsc = 1
                                    .ideEstabLotNrInsc = rsFin!filCGCCompleto.Value
                            End Select

                            'Tratamento usando default
                            If iOrigLotacTrib = 1 Then
                                .ideEstabLotCodLotacao = rsFin!fihCodLotacao.Value
                            Else
                                .ideEstabLotCodLotacao = rsFin!fihCodGRPS.Value
                            End If

                            .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                            .cnpjOper = "" & rsPrest.Fields("prsCGCCompleto").Value

                            .regANS = "" & rsPrest.Fields("prsRegistroANS").Value

                            If rsPrest.Fields("finNroDependente").Value = 0 Then
                                .vrPgTit = oLib.CR_fTrunca(Format6(CDbl(oLib.CR_fFormataValor(CStr(rsPrest.Fields("ValorMonetario").Value))) + CDbl(oLib.CR_fFormataValor(CStr(rsPrest.Fields("VlrCoParticipacao").Value))), "##0.0000"), 2)
                            Else
                                .vrPgTit = 0
                            End If

                            If .BuscaChave() = False Then
                                .Salva(1)
                            End If

                        End With

                        ' The cursor moves past the first group only when it is the holder, so a
                        ' dependant in the first group is also handled by the loop below.
                        If rsPrest.Fields("finNroDependente").Value = 0 Then
                            rsPrest.MoveNext()
                        End If

                        'Gera dependentes das operadoras de planos de saúde 
                        Do While rsPrest.EOF = False

                            ' Loads the dependant by person and number. Only dependants whose
                            ' eSocial type is neither empty nor "00" and whose ESPlanPrivSaude is
                            ' 0 get a row.
                            With oDep
                                .CodPessoa = rsFin!fihCodPessoa.Value
                                .NroDepend = rsPrest.Fields("finNroDependente").Value
                                .TotalSet = False

                                .MontaSet()
                            End With

                            If oDep.ESTpDepESocial <> "" And oDep.ESTpDepESocial <> "00" And oDep.ESPlanPrivSaude = 0 Then
                                With oEsoS2399RemRecPlSauOpDep
                                    .DataGeracao = dtData
                                    .HoraGeracao = sHora
                                    .CodEmpresa = HSIS.CodEmpresa
                                    .Competencia = iCompetFolhaMV
                                    .ideRecPgto = sChaveRecPgto
                                    Select Case Val("0" & rsFin!grpESTipoRecolhimento.Value)
                                        Case 11, 21, 22, 23
                                            .ideEstabLotTpInsc = 3
                                            .ideEstabLotNrInsc = rsFin!grpCodCAEPF.Value
                                        Case 24
                                            .ideEstabLotTpInsc = 2
                                            .ideEstabLotNrInsc = rsFin!filCPFNumero.Value
                                        Case 3
                                            .ideEstabLotTpInsc = 4
                                            .ideEstabLotNrInsc = rsFin!grpCodCEIRecolhCEI.Value
                                        Case Else
                                            .ideEstabLotTpInsc = 1
                                            .ideEstabLotNrInsc = rsFin!filCGCCompleto.Value
                                    End Select

                                    'Tratamento usando default
                                    If iOrigLotacTrib = 1 Then
                                        .ideEstabLotCodLotacao = rsFin!fihCodLotacao.Value
                                    Else
                                        .ideEstabLotCodLotacao = rsFin!fihCodGRPS.Value
                                    End If

                                    .ideChaveLocal = .ideEstabLotTpInsc & .ideEstabLotNrInsc & .ideEstabLotCodLotacao

                                    .chvIdentificacao = rsFin!fihCodPessoa.Value
                                    .cnpjOper = "" & rsPrest.Fields("prsCGCCompleto").Value
                                    .NroSeq = rsPrest.Fields("finNroDependente").Value
                                    .dtNasctoDep = oDep.DataNascDep
                                    .cpfDep = oDep.CPFNumeroDigito
                                    .tpDep = oDep.ESTpDepESocial
                                    ' The name goes through ESO_Valida_Texto with a limit of 60.
                                    ' The paid value is again value plus co-participation,
                                    ' formatted and passed to CR_fTrunca with 2.
                                    .nmDep = CR77Lib.ESO_Valida_Texto(ByVal6(oDep.NomeDepend), 60)
                                    .vlrPgDep = oLib.CR_fTrunca(Format6(CDbl(oLib.CR_fFormataValor(CStr(rsPrest.Fields("ValorMonetario").Value))) + CDbl(oLib.CR_fFormataValor(CStr(rsPrest.Fields("VlrCoParticipacao").Value))), "##0.0000"), 2)

                                    If .BuscaChave() = False Then
                                        .Salva(1)
                                    End If

                                End With

                            End If

                            rsPrest.MoveNext()
                        Loop

                    End If

                    rsFinPrest.MoveNext()
                Loop
' Target of every GoTo proximo. The row counts toward progress whether or not its records were
' written.
proximo: 
                lIndice1 = lIndice1 + 1
                'realiza controle de processamento
                oProgresso.CR_iTituloProcesso = "Processando ..."
                ' The progress percent is rows done times lPerc, converted with CShort; for
                ' example, 10 rows at 2.5 give 25. DoEvents6 lets the window repaint during the
                ' loop.
                oProgresso.CR_SetProgresso("Desligamento (S-2399)...", CShort(lIndice1 * lPerc))
                DoEvents6()

                rsFin.MoveNext()
            Loop 
            ' After processing, the filter competence is copied into txeCompet.
            txeCompet.Text = ""
            txeCompet.Text = txeCompetFiltro.Text
            'gera resumo
            If iQtdReg <> 0 Then
                ' The generation stamp line is written only if at least one main record was saved.
                ' The total and end lines are always written, and then the summary is displayed.
                oResumo.CR_GravaTexto("Geração " & dtData & " - " & sHora)
                oResumo.CR_GravaTexto(" ")
            End If
            oResumo.CR_GravaTexto("Total de Registros Processados...........: " & iQtdReg)
            oResumo.CR_GravaTexto(" ")

            oResumo.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & Today & " - " & TimeOfDay)
            oResumo.CR_ExibeResumo(True)

            '-----------------------------------------------------------------------------------------
            If hFile <> 0 Then FileClose6(hFile) 
            ' Releases the summary manager; the next click creates a new one.
            oResumo = Nothing
        End If
' Common exit, reached normally, after an empty result, or by Resume from the error handler. It
' restores the button, the progress window and the default pointer.
proximo2: 
        cmdAtualizacao.Enabled = True
        oProgresso.CR_Termina()
        MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        
		Exit Sub
TrataErro: 

		' Shows the error number and description under this event's title with style 16. It then
		' resumes at proximo2 so the interface is restored even after a failure in the middle of
		' the loop.
		iCont = oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Desligamento (S-2399)", 0)
		
		Resume proximo2
		Resume
		
	End Sub
End Class
