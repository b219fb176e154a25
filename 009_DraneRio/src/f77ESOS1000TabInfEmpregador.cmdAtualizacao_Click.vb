' Generates the employer information event S-1000 for the branch configured as responsible in the
' eSocial company parameters and saves it. It compares the branch's current parameters with its
' stored history and records an inclusion, an alteration or an exclusion. cmdAtualizacao_Click
' drives the run: it checks the privilege, opens a summary log, stamps a date and time, and loads
' the company. For each branch it resets the fields with sInicializaVariaveis, then fills them
' through sBuscaParFilial and sBuscaHistorico. It then compares each field with its H-prefixed
' counterpart, writes rows through oEsoS1000 and sSalvaSHouseS1000, and finally refreshes the
' generation list with sCarregaLista.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77ESOS1000TabInfEmpregador
	Inherits VBLibrary.VB6Form
	
	'Parametros da Empresa


	'Historico
	
	Private Sub sCarregaLista()
		' Fills lstLista with the S-1000 generations for the logged company and current
		' environment, newest first, up to the end of the typed competence. For 202403, dIniCompet
		' is 01/03/2024 and the query keeps dates up to the last day of March. The loop adds each
		' row before testing it, so the first row dated before 01/03/2024 is still listed and then
		' the loop stops.
		On Error GoTo TrataErro

		Dim oRs As ADODB.Recordset
		Dim iProcDataG As Short
		Dim sSql As String = ""
		Dim iQuebra As Short
		Dim sCompet As String = ""
		Dim iUltimoDia, iMes, iAno As Short
		Dim dIniCompet, dFimCompet As Object
		
		
		' Export is disabled and iExclGeracao reset before any validation, so an invalid or
		' incomplete competence leaves them in that state.
		Me.cmdExportacao.Enabled = False
		iExclGeracao = False
		
		' ClipText holds only the typed digits; anything other than six (four for the year, two
		' for the month) quietly ends the routine.
		If VB6Methods.Len6(Me.txeCompet.ClipText) <> 6 Then
			GoTo TrataFim
		End If
		
		sCompet = VB.Left(Me.txeCompet.ClipText, 4) & VB.Right(Me.txeCompet.ClipText, 2)
		
		' An invalid competence shows message 535 and returns focus to the field instead of
		' listing anything.
		If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) <> CRLib80.crEnumValCompetencia.CR_VAL_COMP_OK Then
			X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
			Me.txeCompet.SetFocus()
			GoTo TrataFim
		End If
		
		iAno = VB.Left(Me.txeCompet.ClipText, 4)
		iMes = VB.Right(Me.txeCompet.ClipText, 2)
		' Both bounds are built as dd/mm/yyyy strings; month 3 of 2024 gives "01/03/2024".
		dIniCompet = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
		
		iUltimoDia = CR77Lib.oLib.CR_fUltimoDiaMes(iMes, iAno)
		dFimCompet = VB6Methods.Format6(iUltimoDia & "/" & VB6Methods.Format6(iMes, "0#") & "/" & CStr(iAno), "dd/mm/yyyy")
		
		Me.lstLista.Clear()
		sSql = "SELECT distinct DataGeracao, HoraGeracao, Operacao "
		sSql = sSql & " FROM ESO_S1000_TAB_EMPREGADOR"
		' Single quotes in the company code are doubled so the literal stays inside its SQL
		' quotes.
		sSql = sSql & " WHERE CodEmpresa = '" & Replace(CR77LibLogin.HSIS.CodEmpresa, "'", "''") & "'"
		' Only the upper bound goes into the SQL; the lower bound is applied by the loop's early
		' exit instead.
		sSql = sSql & " AND DataGeracao  <= " & CR77Lib.oLib.CR_FormatData(dFimCompet, CR77LibLogin.HSIS.BDClasse)
		sSql = sSql & " AND tpAmb = " & CStr(CR77LibWS_eSocial.gTipoAmbAtualeSocial)
		sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC, Operacao DESC "
		
		oRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
		If Not oRs.EOF Then
			iProcDataG = 0
			Do While Not oRs.EOF
				' Each item reads "date - time - (operation)", in the descending order of the
				' query.
				Me.lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - (" & oRs.Fields("Operacao").Value & ")", - 1)
				If VB6VariantMethods.DateDiff6("d", oRs.Fields("DataGeracao").Value, dIniCompet) > 0 Then
					Exit Do
				End If
				oRs.MoveNext()
				iProcDataG = iProcDataG + 1
			Loop 
		End If
		
' Both the normal path and the error path end here, so the mouse pointer is always restored.
TrataFim: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
TrataErro: 
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência Lin.: " & CStr(Erl), 0)
		Resume TrataFim
	End Sub
	
	''' <summary>
	''' Resets the branch parameter fields to empty or zero, so a parameter missing for one branch
	''' does not keep the value read for an earlier one. Fields such as ideMinLei, ideEFR, indRPPS
	''' or codMunic are not reset here.
	''' </summary>
	Private Sub sInicializaVariaveis()
		
		dtIniValidade = ""
		classTrib = 0
		natJuridica = 0
		indCooperativa = 0
		indConstrutora = 0
		nrCertificado = ""
		dtEmissaoCertificado = ""
		dtVenctoCertificado = ""
		nrProtRenovacao = ""
		dtProtRenovacao = ""
		dtDou = ""
		pagDou = 0
		nomeContato = ""
		cpfContato = ""
		foneFixoContato = ""
		foneCelularContato = ""
		emailContato = ""
		indAcordoIsencaoMulta = 0
		indSocioOstensivo = ""
		indSituacaoEspecial = 0
		indDesFolha = 0
		indOptRegEletron = 0
		nrSiafi = ""
		indSitPF = 0
		tpAmb = 0
	End Sub
	
	''' <summary>
	''' Runs the S-1000 update for the responsible branch and writes a summary of included, altered
	''' and excluded rows, which is shown whether the run completes, stops early or fails.
	''' </summary>
	Private Sub cmdAtualizacao_Click() Handles cmdAtualizacao.Click
		On Error GoTo TrataErro
		Dim iFile As Short
		Dim bAltQuadro As Boolean
		' Positions 1 to 67 hold one change flag per compared field; they are concatenated later
		' into the 67-character ChaveAlteracao.
		Dim auReg(67) As Short
		Dim iIndS1000 As Short
		Dim iIndSoma As Short
		Dim dDtGeracao As Date
		Dim sDtGeracao As String
		Dim dMaxPercent As Double
		Dim iQtdFil As Integer
		Dim iPercent As Integer
		
		Dim iQtdIncl As Integer
		Dim iQtdAlter As Integer
		Dim iQtdExcl As Integer
		Dim sChaveAlterAtu As String = ""
		Dim dTimer As Double
		Dim X As Short
		
		
		'Checa Privilegios
		If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.priInclui, 0) Then
			' Without the include privilege the routine leaves before any log or progress window
			' is created.
			Exit Sub
		End If
		
		' When the prior-event control returns True, processing is skipped and only the closing
		' steps run.
		If CR77Lib.oModObj.CR_f77CtrGerEventoPrevio("S-1000") Then
			GoTo TrataFim
		End If
		
		If iFile Then
			VB6FileMethods.FileClose6(iFile)
		End If
		oResumo = Nothing
		' A fresh summary is created each run; its file name carries the station number padded to
		' four digits, so station 7 gives Log_S1000_0007.txt.
		oResumo = New CRResMgr80.CRGerenciadorResumos
		
		With oResumo
			.CR_DirTemp = CR77LibLogin.HSIS.DiretorioTemp
			.CR_NomeArquivo = "Log_S1000_"
			.CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CR_NOMEARQ_NUMESTACAO
			.CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
			.CR_Titulo = "Resumo de Geração do Evento S-1000"
			.CR_GravaTexto(CR77LibLogin.HSIS.CodEmpresa & " - " & CR77LibLogin.HSIS.NomeEmpresa)
			.CR_GravaTexto("Data Corrente: " & VB.Today)
			.CR_GravaTexto("Hora Corrente: " & VB.TimeOfDay)
			.CR_GravaTexto("Arquivo: " & CR77LibLogin.HSIS.DiretorioTemp & "Log_S1000_" & VB.Right("0000" & CR77LibLogin.HSIS.NroEstacao, 4) & ".txt")
			.CR_GravaTexto("----------------------------------------------------------------------------------------------------------------------------------------------------")
			.CR_GravaTexto(" ")
		End With
		
		' Timer6 counts seconds since midnight; the second test ends the wait if that count drops
		' back, so a run at midnight does not wait forever.
		dTimer = VB6Methods.Timer6()
		' Wait of at least one second before taking the date and time, so two runs started in
		' quick succession do not get the same DataGeracao and HoraGeracao, which are shown at
		' second resolution.
		Do While VB6Methods.Timer6() <= dTimer + 1 AndAlso VB6Methods.Timer6() >= dTimer
			'Aguarda 1 Segundo para gerar a fixa
			System.Threading.Thread.Sleep(50)
		Loop 
		' Every row written in this run shares this one date and time pair, which is also what
		' sCarregaLista lists.
		dDtGeracao = VB6Methods.Format6(VB.Today, "dd/mm/yyyy")
		sDtGeracao = VB6Methods.Format6(VB.TimeOfDay, "hh:mm:ss")
		
		iQtdIncl = 0
		iQtdExcl = 0
		iQtdAlter = 0
		
		' The progress window cannot be interrupted, so the branch loop always runs to its end or
		' to an error.
		With CR77Lib.oProgresso
			.CR_iAtivaGlobal = False
			.CR_iPermiteInterromper = False
			.CR_iTituloJanela = "Atualização Informações Empregador (S-1000)"
			.CR_iTituloProcesso = "Processando..."
			If .CR_SetProgresso("", 0) Then
			End If
		End With
		
		With oEmp
			.CR_CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.CR_TotalSet = False
			.CR_BuscaEmpresas()
			' A nonzero CR_Retorno aborts; otherwise sTipoEmpresa later decides the inscription
			' type and number.
			If .CR_Retorno = 0 Then
				sRazaoSocial = .CR_RazaoSocial
				sTipoEmpresa = .CR_TipoEmpresa
			Else
				GoTo TrataFim
			End If
		End With
		
		'Pega a filial responsável definida em Parametros de Empresa eSocial
		iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
		' Val turns a missing or non-numeric parameter into zero, which is rejected here.
		If iFilialResp = 0 Then
			VB6Methods.MsgBox6("Defina a filial matriz/empregador em Parâmetros de Empresa eSocial (parâmetro nro. 1)!", MsgBoxStyle.Critical, "Crítica")
			GoTo TrataFim
		End If
		
		' This first pass only counts the matching branches to size the progress step; four
		' branches give 25 per branch.
		With oFilial
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = iFilialResp
			.Habilitado = 9
			.TotalSet = False
			.MontaSet()
			iQtdFil = 0
			Do While .Retorno = 0
				iQtdFil = iQtdFil + 1
				.LeProximo()
			Loop 
			' With no branch found, dMaxPercent stays zero and the processing loop below does not
			' run.
			If iQtdFil Then
				dMaxPercent = (100 / iQtdFil)
				iPercent = 0
			End If
		End With
		
		' The set is rebuilt because the counting pass left it at its end.
		With oFilial
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = iFilialResp
			.Habilitado = 9
			.TotalSet = False
			.MontaSet()
			Do While .Retorno = 0
				' Reads every parameter of the branch from sequence 0 onward and hands each
				' sequence number and content to sBuscaParFilial.
				With oParFil
					.FilCodEmpresa = oFilial.CodEmpresa
					.FilNroFilial = oFilial.NroFilial
					.FilNroSequencial = 0
					.MontaSet()
					' The reset must come before the parameter reads, or they would be overwritten
					' with blanks.
					sInicializaVariaveis()
					bAltQuadro = False
					Do While .Retorno = 0
						Call sBuscaParFilial(.FilNroSequencial, .FilConteudoParam)
						.LeProximo()
					Loop 
				End With
				
				' The comparisons below read the H-prefixed fields and bHistAnterior after this
				' call, so it must run before them for each branch.
				sBuscaHistorico(oFilial.CodEmpresa, oFilial.NroFilial)
				
				' Flags are cleared per branch so a change in one branch does not mark the next.
				For iIndS1000 = 0 To 67
					'Monta Array das Alterações
					auReg(iIndS1000) = 0
				Next 
				
				With oEsoS1000
					.DataGeracao = dDtGeracao
					.HoraGeracao = sDtGeracao
					.CodEmpresa = oFilial.CodEmpresa
					.NroFilial = oFilial.NroFilial
					.Exportado = ""
					.Evento = "S-1000"
					.versao = ""
					.tpAmb = tpAmb
					.procEmi = 1
					.verProc = "Mitadex_" & CR77LibLogin.HSIS.VERSAO
					.tpInscricao = VB.Val(sTipoEmpresa)
					
					' Type 1 uses the full CGC only for the four listed natJuridica codes and the
					' first eight characters otherwise; other types use the CPF.
					If VB.Val(sTipoEmpresa) = 1 Then
						If natJuridica = 1015 Or natJuridica = 1040 Or natJuridica = 1074 Or natJuridica = 1163 Then
							.nrInscricao = oFilial.CGCCompleto
						Else
							.nrInscricao = VB.Left(oFilial.CGCCompleto, 8)
						End If
					Else
						.nrInscricao = oFilial.CPFNumero
					End If
					' Without history, the parameter date is used unless the competence is later.
					' Both are "yyyy-mm" strings, so the text comparison follows date order:
					' "2023-01" against competence 202403 yields "2024-03".
					If Not bHistAnterior Then 'Nao tem evento anterior
						.dtIniValidade = dtIniValidade
						If VB.Left(Me.txeCompet.Text, 4) & "-" & VB.Right(Me.txeCompet.Text, 2) > dtIniValidade Then
							.dtIniValidade = VB.Left(Me.txeCompet.Text, 4) & "-" & VB.Right(Me.txeCompet.Text, 2)
						End If
						.dtFimValidade = ""
					Else
						' With history, the new validity always starts at the typed competence.
						.dtIniValidade = VB.Left(Me.txeCompet.Text, 4) & "-" & VB.Right(Me.txeCompet.Text, 2)
						.dtFimValidade = ""
					End If
					
					' A value whose first four characters are not numeric is blanked rather than
					' stored.
					If Not VB6Methods.IsNumeric6(VB.Left(.dtIniValidade, 4)) Then
						.dtIniValidade = ""
					End If
					If Not VB6Methods.IsNumeric6(VB.Left(.dtFimValidade, 4)) Then
						.dtFimValidade = ""
					End If
					
					' Each field is copied from the parameters and compared with its history
					' value; a difference sets bAltQuadro and the field's fixed flag position.
					' Texts pass through ESO_Valida_Texto with a length limit first, so the
					' comparison uses the stored form.
					.nomeRazao = ESO_Valida_Texto(sRazaoSocial, 100)
					If .nomeRazao <> HnomeRazao Then
						bAltQuadro = True
						auReg(1) = 1
					End If
					.classTrib = classTrib
					If .classTrib <> HclassTrib Then
						bAltQuadro = True
						auReg(18) = 1
					End If
					.natJuridica = natJuridica
					If .natJuridica <> HnatJuridica Then
						bAltQuadro = True
						auReg(19) = 1
					End If
					.indCooperativa = indCooperativa
					If .indCooperativa <> HindCooperativa Then
						bAltQuadro = True
						auReg(21) = 1
					End If
					.indConstrutora = indConstrutora
					If .indConstrutora <> HindConstrutora Then
						bAltQuadro = True
						auReg(22) = 1
					End If
					.ideMinLei = ideMinLei
					If .ideMinLei <> HideMinLei Then
						bAltQuadro = True
						auReg(24) = 1
					End If
					.nrSiafi = nrSiafi
					If .nrSiafi <> HnrSiafi Then
						bAltQuadro = True
						auReg(25) = 1
					End If
					.ideEFR = ideEFR
					If .ideEFR <> HideEFR Then
						bAltQuadro = True
						auReg(27) = 1
					End If
					.indEntEd = indEntEd
					If .indEntEd <> HindEntEd Then
						bAltQuadro = True
						auReg(28) = 1
					End If
					.indEtt = indEtt
					If .indEtt <> HindEtt Then
						bAltQuadro = True
						auReg(29) = 1
					End If
					.nrRegEtt = nrRegEtt
					If .nrRegEtt <> HnrRegEtt Then
						bAltQuadro = True
						auReg(30) = 1
					End If
					.cnpjEFR = cnpjEFR
					If .cnpjEFR <> HcnpjEFR Then
						bAltQuadro = True
						auReg(38) = 1
					End If
					.nmEnte = ESO_Valida_Texto(nmEnte, 100)
					If .nmEnte <> HnmEnte Then
						bAltQuadro = True
						auReg(44) = 1
					End If
					.ufEnteFed = ufEnteFed
					If .ufEnteFed <> HufEnteFed Then
						bAltQuadro = True
						auReg(45) = 1
					End If
					.codMunic = codMunic
					If .codMunic <> HcodMunic Then
						bAltQuadro = True
						auReg(46) = 1
					End If
					.subteto = subteto
					If .subteto <> Hsubteto Then
						bAltQuadro = True
						auReg(47) = 1
					End If
					.vrSubteto = vlrSubteto
					If .vrSubteto <> HvlrSubteto Then
						bAltQuadro = True
						auReg(48) = 1
					End If
					.nrCertificado = ESO_Valida_Texto(nrCertificado, 40)
					If .nrCertificado <> HnrCertificado Then
						bAltQuadro = True
						auReg(31) = 1
					End If
					.dtEmissaoCertificado = dtEmissaoCertificado
					' Dates are compared through CStr so that both sides are compared as text.
					If CStr(.dtEmissaoCertificado) <> CStr(HdtEmissaoCertificado) Then
						bAltQuadro = True
						auReg(2) = 1
					End If
					.dtVenctoCertificado = dtVenctoCertificado
					If CStr(.dtVenctoCertificado) <> CStr(HdtVenctoCertificado) Then
						bAltQuadro = True
						auReg(3) = 1
					End If
					.nrProtRenovacao = ESO_Valida_Texto(nrProtRenovacao, 40)
					If .nrProtRenovacao <> HnrProtRenovacao Then
						bAltQuadro = True
						auReg(32) = 1
					End If
					.dtProtRenovacao = dtProtRenovacao
					If CStr(.dtProtRenovacao) <> CStr(HdtProtRenovacao) Then
						bAltQuadro = True
						auReg(4) = 1
					End If
					.dtDou = dtDou
					If CStr(.dtDou) <> CStr(HdtDou) Then
						bAltQuadro = True
						auReg(5) = 1
					End If
					.pagDou = pagDou
					If .pagDou <> HpagDou Then
						bAltQuadro = True
						auReg(33) = 1
					End If
					.nomeContato = ESO_Valida_Texto(nomeContato, 60)
					If .nomeContato <> HnomeContato Then
						bAltQuadro = True
						auReg(34) = 1
					End If
					.cpfContato = ESO_Valida_Texto(cpfContato, 11)
					If .cpfContato <> HcpfContato Then
						bAltQuadro = True
						auReg(35) = 1
					End If
					.foneFixoContato = ESO_Valida_Texto(foneFixoContato, 13)
					If .foneFixoContato <> HfoneFixoContato Then
						bAltQuadro = True
						auReg(36) = 1
					End If
					.foneCelularContato = ESO_Valida_Texto(foneCelularContato, 13)
					If .foneCelularContato <> HfoneCelularContato Then
						bAltQuadro = True
						auReg(37) = 1
					End If
					.emailContato = ESO_Valida_Texto(emailContato, 60)
					If .emailContato <> HemailContato Then
						bAltQuadro = True
						auReg(39) = 1
					End If
					.indAcordoIsencaoMulta = indAcordoIsencaoMulta
					If .indAcordoIsencaoMulta <> HindAcordoIsencaoMulta Then
						bAltQuadro = True
						auReg(42) = 1
					End If
					.indDesFolha = indDesFolha
					If .indDesFolha <> HindDesFolha Then
						bAltQuadro = True
						auReg(23) = 1
					End If
					.indOptRegEletron = indOptRegEletron
					If .indOptRegEletron <> HindOptRegEletron Then
						bAltQuadro = True
						auReg(40) = 1
					End If
					.nrSiafi = nrSiafi
					If .nrSiafi <> HnrSiafi Then
						bAltQuadro = True
						auReg(25) = 1
					End If
					.indSitPF = indSitPF
					If .indSitPF <> HindSitPF Then
						bAltQuadro = True
						auReg(26) = 1
					End If
					.indRPPS = indRPPS
					If .indRPPS <> HindRPPS Then
						bAltQuadro = True
						auReg(20) = 1
					End If
					.tpAmb = tpAmb
					If .tpAmb <> HtpAmb Then
						bAltQuadro = True
						auReg(11) = 1
					End If
					
					.indSituacaoEspecial = indSituacaoEspecial
					If .indSituacaoEspecial <> HindSituacaoEspecial Then
						bAltQuadro = True
						auReg(41) = 1
					End If
					.dtIniNovaValidadeAlt = ""
					.dtFimNovaValidadeAlt = ""
					
					' A branch without history is always an inclusion with an all-zero change key.
					If Not bHistAnterior Then
						.Operacao = "I"
						.IndExportacao = "S"
						.ChaveAlteracao = VB6Methods.String6(67, "0")
						.nroRecibo = ""
					Else
						' A difference found by sComparaSHouseS1000 counts as a change even when
						' every field matched.
						If sComparaSHouseS1000() Then
							bAltQuadro = True
						End If

                        If bAltQuadro Then
                            .Operacao = "A"
							.IndExportacao = "S"
							.ChaveAlteracao = ""
							' Flag 1 becomes the first character; if only nomeRazao changed, the
							' key is "1" followed by 66 zeros.
							For iIndSoma = 1 To 67
								.ChaveAlteracao = .ChaveAlteracao & auReg(iIndSoma)
							Next 
						Else
							.Operacao = "N"
							.IndExportacao = "N"
							.ChaveAlteracao = VB6Methods.String6(67, "0")
						End If
					End If
					
					If .Operacao <> "N" Then
						For iIndS1000 = 1 To 2
							If iIndS1000 = 1 Then
								If bHistAnterior Then
									If VB6Methods.Format6(.dtIniValidade, "yyyy-mm") = VB6Methods.Format6(VB.Today, "yyyy-mm") Then
										.Operacao = "E"
										iQtdExcl = iQtdExcl + 1
										.dtIniValidade = VB6Methods.Format6(.dtIniValidade, "yyyy-mm")
									Else
										.Operacao = "A"
										iQtdAlter = iQtdAlter + 1
										.dtIniNovaValidadeAlt = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", - 1, dDtGeracao), "yyyy-mm")
										.dtFimNovaValidadeAlt = .dtIniNovaValidadeAlt
									End If
								Else
									.dtIniNovaValidadeAlt = ""
									.dtFimNovaValidadeAlt = ""
									iQtdIncl = iQtdIncl + 1
								End If
								sChaveAlterAtu = ""
								sChaveAlterAtu = .ChaveAlteracao
								' The first row is saved with an all-zero key; the computed key is
								' kept for the second row.
								.ChaveAlteracao = VB6Methods.String6(67, "0")
								.nroRecibo = ""
								.BuscaChave()
								.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
								.Salva(1)
							Else
								If Not bHistAnterior Then
									Exit For
								End If
								.Operacao = "I"
								.dtIniNovaValidadeAlt = ""
								.dtFimNovaValidadeAlt = ""
								.nroRecibo = ""
								iQtdIncl = iQtdIncl + 1
								.ChaveAlteracao = sChaveAlterAtu
								.idEvento = CR77Lib.oModObj.CR_f77GetIdEvento(VB.Val(sTipoEmpresa), .nrInscricao, VB6SpecialMethods.ByVal6(.Evento))
								.Salva(1)
							End If
							' The companion save runs after every row written, so it runs once or
							' twice per branch.
							sSalvaSHouseS1000()
						Next iIndS1000
					Else
						' Having nothing to change jumps straight to the closing steps, which also
						' skips any remaining branches and the list refresh.
						oResumo.CR_GravaTexto("O evento S-1000 NÃO foi gerado por não haver alterações nos dados!")
						GoTo TrataFim
					End If
				End With
				
				iPercent = iPercent + 1
				CR77Lib.oProgresso.CR_iTituloProcesso = "Processando ..."
				' Progress advances one step per branch: step 1 of 4 shows 25.
				If CR77Lib.oProgresso.CR_SetProgresso("Atualização Informações Empregador (S-1000)...", iPercent * dMaxPercent) Then
				End If
				
				.LeProximo()
				' DoEvents lets the form repaint between branches.
				VB6Methods.DoEvents6()
				
			Loop 
		End With
		
		' The list is refreshed only when the branch loop finishes normally.
		Call sCarregaLista()
TrataFim: 
		CR77Lib.oProgresso.CR_Termina()
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' The generation header is written only when at least one row was counted.
		If (iQtdIncl + iQtdAlter + iQtdExcl) Then
			With oResumo
				.CR_GravaTexto("Geração " & dDtGeracao & " - " & sDtGeracao)
				.CR_GravaTexto(" ")
			End With
		End If
		
		With oResumo
			.CR_GravaTexto("Total de Registros Incluidos...................: " & CStr(iQtdIncl))
			.CR_GravaTexto("Total de Registros Alterados...................: " & CStr(iQtdAlter))
			.CR_GravaTexto("Total de Registros Excluidos...................: " & CStr(iQtdExcl))
			.CR_GravaTexto("Total Geral de Registros Processados...........: " & CStr(iQtdIncl + iQtdAlter + iQtdExcl))
			.CR_GravaTexto(" ")
			.CR_GravaTexto("FIM DA GERAÇÃO DO ARQUIVO " & VB.Today & " - " & VB.TimeOfDay)
			
			
			.CR_ExibeResumo(True)
		End With
		
		If iFile Then
			VB6FileMethods.FileClose6(iFile)
		End If
		oResumo = Nothing
		
		Exit Sub
TrataErro: 
		' Any error is shown and then resumes at the closing steps, so the progress window is
		' closed and the summary still appears.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "S-1000 Atualização Inf. Empregador", 0)
		Resume TrataFim
		Resume
	End Sub
End Class
