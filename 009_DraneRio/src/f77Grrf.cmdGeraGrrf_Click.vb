Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form

	''' <summary>
	''' Generates the GRRF file of the competence for the dismissed employees marked on the
	''' Colaboradores tab. Phase 1 puts each one in GRRF_TRAB with the GPS group of the payroll and
	''' its tomador; phase 2 reads them back per branch and drives fGeraReg10I/10T and
	''' fGeraReg40/41/42 between the header (00) and the trailer (90), all saved in GRRF. The file
	''' (GRRF.RE) is then written from GRRF in the layout order, 360 columns a line.
	''' </summary>
	Private Sub cmdGeraGrrf_Click() Handles cmdGeraGrrf.Click
		Dim iRet As Short
		Dim i As Short
		Dim sNomeArq As String = ""
		Dim lstPessoas As New List(Of Integer)
		Dim iFilAnt As Short
		Dim iAno As Integer
		Dim iMes As Integer
		Dim sSql As String = ""

		On Error GoTo TrataErro

		'Conferência da competência
		If Trim(txeCompet.ClipText) = "" Then
			iRet = oErr.CR_Msg(130, 16, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		End If
		lsDtCompet = txeCompet.ClipText
		llCompetencia = CInt(lsDtCompet)
		If oLib.CR_fValidaCompetencia(lsDtCompet) <> CRLib80.crEnumValCompetencia.crValCompOK Then
			iRet = oErr.CR_Msg(535, 16, "Crítica")
			SSTab1.Tab = 0
			txeCompet.SetFocus()
			Exit Sub
		End If

		'Data do recolhimento
		If Not VB6Methods.IsDate6(txeDtRec.FormattedText) Then
			iRet = oErr.CR_Msg(22, 64, "Crítica")
			SSTab1.Tab = 1
			txeDtRec.SetFocus()
			Exit Sub
		End If

		'Grupo de rubricas: o padrão da SEFIP é o grupo 12
		If opGrupo_000.Value Then
			wgCodGrupo = 12
		ElseIf wgCodGrupo = 0 Then
			iRet = oErr.CR_Msg(126, 16, "Crítica")
			SSTab1.Tab = 1
			Exit Sub
		End If

		'Filiais do grupo escolhido
		If fPesqFilGrp(cbGrpFil.Text) = -1 Then Exit Sub

		'Colaboradores marcados (o código da pessoa fecha cada linha da lista)
		If IdInicio = 0 Then
			sCarregaColab(lstColab)
			If IdInicio = 0 Then Exit Sub
		End If
		For i = 0 To lstColab.ListCount - 1
			If lstColab.Selected(i) Then
				lstPessoas.Add(CInt(Val(VB.Right(lstColab.List(i), 10))))
			End If
		Next i
		If lstPessoas.Count = 0 Then
			iRet = oErr.CR_Msg(267, 16, "Crítica")
			SSTab1.Tab = 4
			Exit Sub
		End If

LoopdlgFile:
		CMDialog1.DialogTitle = "Salva arquivo GRRF como"
		CMDialog1.Filter = "GRRF.RE"
		CMDialog1.FileName = "GRRF.RE"
		CMDialog1.InitDir = ""
		CMDialog1.CancelError = True
		CMDialog1.Action = 2
		VB6Methods.DoEvents6()
		Me.Refresh()
		sNomeArq = CMDialog1.FileName
		If sNomeArq = "" Then Exit Sub

		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		lgOcorr = 0
		sCodEmp = HSIS.CodEmpresa
		iAno = CInt(VB.Left(lsDtCompet, 4))
		iMes = CInt(VB.Right(lsDtCompet, 2)) - 1
		If iMes < 1 Then
			iMes = 12
			iAno = iAno - 1
		End If
		compet_ant = iAno * 100 + iMes

		'Tabelas de trabalho da empresa
		With oGrrf
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With
		With oGrrOcor
			.CodEmpresa = sCodEmp
			.Exclui(0)
		End With
		fConsulta("DELETE FROM GRRF_TRAB WHERE grtCodEmpresa = ?", sCodEmp)

		'Parâmetros da empresa, filial responsável e registro 00
		If fPesqPrRmgEmp() = -1 Then GoTo Saida
		If fPesqFil(1, CShort(Val(filial_resp))) = -1 Then GoTo Saida
		If fGeraReg00() = -1 Then GoTo Saida

		'Fase 1: os colaboradores escolhidos, com o grupo GPS e o tomador da folha
		vrFaseProc = 1
		For Each iCodPessoa As Integer In lstPessoas
			If fGravaGrrfTrab(iCodPessoa) = -1 Then GoTo Saida
		Next

		'Fase 2: registros 10 (por filial) e 40/41/42 (por colaborador)
		vrFaseProc = 2
		sSql = "SELECT grtCodEmpresa, grtCodPessoa, grtNroFilial, grtTpInscrTom, grtInscrTom,"
		sSql = sSql & " grpCodFPAS, grpTipoRecolhimento,"
		sSql = sSql & " pesMatrExterna, pesNomeExtenso, pesNroFilial, pesTipoPessoa,"
		sSql = sSql & " pffAvisoIndenizado, pffCausaResc, pffCodCargo, pffDtAvisoPrevio, pffDtRescisao,"
		sSql = sSql & " pffFGTSCausaResc, pffFGTSDtOpcao,"
		sSql = sSql & " pfiCPFNumeroDigito, pfiCTPSNumero, pfiCTPSSerie, pfiDataNascim, pfiGrauInstrucao,"
		sSql = sSql & " pfiPISNumeroDigito, pfiSexo,"
		sSql = sSql & " pfuCodBancoPgto, pfuDtInicioContrato, pfuNroDigCCorrente, pfuCategTrab,"
		sSql = sSql & " rscCodigoSaque, rscDtHomologDissidio, rscNroDiasAviso, rscReposVaga, GH.CHSemanal"
		sSql = sSql & " FROM GRRF_TRAB, GPRS, PESSOA_PESS, PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_FISICA,"
		sSql = sSql & " SELECAO_RESCISAO, RGL_HORARIO H, RGL_GRUPO_HORARIO GH"
		sSql = sSql & " WHERE grtCodEmpresa = ?"
		sSql = sSql & " AND grpCodEmpresa = grtCodEmpresa AND grpCodGRPS = grtCodGrps"
		sSql = sSql & " AND pesCodPessoa = grtCodPessoa AND pfuCodPessoa = grtCodPessoa"
		sSql = sSql & " AND pffCodPessoa = grtCodPessoa AND pfiCodPessoa = grtCodPessoa"
		sSql = sSql & " AND rscCodPessoa = grtCodPessoa AND rscCompetRescisao = ?"
		sSql = sSql & " AND H.CodHorario = pffCodHorario AND H.CodEmpresa = ?"
		sSql = sSql & " AND GH.CodEmpresa = H.CodEmpresa AND GH.CodGrupo = H.CodGrupo"
		sSql = sSql & " ORDER BY grtNroFilial, pesNomeExtenso"
		dsetgro = fConsulta(sSql, sCodEmp, llCompetencia, P_EmpHorar)

		iFilAnt = -1
		Do While Not dsetgro.EOF
			If dsetgro.Fields("grtNroFilial").Value <> iFilAnt Then
				If iFilAnt <> -1 Then
					If fGeraReg10T() = -1 Then GoTo Saida
				End If
				iFilAnt = dsetgro.Fields("grtNroFilial").Value
				If fPesqFil(2, iFilAnt) = -1 Then GoTo Saida
				If fPesqPrRmgFil(iFilAnt) = -1 Then GoTo Saida
				If fGeraReg10I() = -1 Then GoTo Saida
				GrTp1012 = False
			End If

			CategTrab = VB.Right("00" & Trim("" & dsetgro.Fields("pfuCategTrab").Value), 2)
			If CategTrab = "00" Then CategTrab = "01"

			If fGetVlrGfipFichaMesAnt(dsetgro.Fields("grtCodPessoa").Value, compet_ant) = -1 Then GoTo Saida
			If fGetVlrGfipFicha() = -1 Then GoTo Saida
			If fGeraReg40() = -1 Then GoTo Saida
			If chkGeraGer41.Value = VBRUN.CheckBoxConstants.vbChecked Then
				If fGeraReg41() = -1 Then GoTo Saida
				If fGeraReg42() = -1 Then GoTo Saida
			End If

			dsetgro.MoveNext()
			VB6Methods.DoEvents6()
		Loop
		If iFilAnt <> -1 Then
			If fGeraReg10T() = -1 Then GoTo Saida
		End If

		If fGeraReg90() = -1 Then GoTo Saida

		'Grava o arquivo na ordem dos registros do leiaute
		Call sGravaArquivoLeiaute(oGrrf, sCodEmp, sNomeArq)

Saida:
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		oAudit.CR_Registra("Geração GRRF")
		Exit Sub

TrataErro:
		' 32755 is the cancel of the save dialog: nothing was generated.
		If Err.Number = 32755 Then
			Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If Err.Number = 76 Then
			VB6Methods.MsgBox6("Caminho inexistente!", MsgBoxStyle.Critical, "GRRF")
			Resume LoopdlgFile
		End If
		iRet = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Geração GRRF", 0)
		Select Case iRet
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		Resume Saida
	End Sub

	''' <summary>
	''' Phase 1 for one person: reads the registration (dsetmte, which fGravaOccor also reads),
	''' checks the branch against the chosen branch group and finds the GPS group of the
	''' competence's payroll and its tomador, then adds the GRRF_TRAB row. A person outside the
	''' group or without payroll gets an occurrence instead. Returns 0, or -1 on failure.
	''' </summary>
	Private Function fGravaGrrfTrab(ByVal pCodPessoa As Integer) As Short
		Dim rsGps As Recordset
		Dim bFilial As Boolean
		Dim i As Short
		Dim iTpTom As Short
		Dim sInscrTom As String
		Dim sSql As String

		sSql = "SELECT mteCodPessoa, mteNroFilial, pesCodPessoa, pesTipoPessoa, pesMatrExterna, pesNroFilial,"
		sSql = sSql & " pfuDtInicioContrato, pfiPISNumeroDigito"
		sSql = sSql & " FROM MATRICULA_EXTERNA, PESSOA_PESS, PESSOA_FUNC, PESSOA_FISICA"
		sSql = sSql & " WHERE mteCodEmpresa = ? AND mteCodPessoa = ? AND mteCandidato = 0"
		sSql = sSql & " AND pesCodPessoa = mteCodPessoa AND pfuCodPessoa = mteCodPessoa AND pfiCodPessoa = mteCodPessoa"
		dsetmte = fConsulta(sSql, sCodEmp, pCodPessoa)
		If dsetmte.EOF Then Return 0

		For i = 1 To VB6ArrayMethods.UBound6(vtFilial, 1)
			If vtFilial(i) = dsetmte.Fields("mteNroFilial").Value Then bFilial = True
		Next i
		If Not bFilial Then
			vrOcorrencia = "Filial fora do grupo de filiais selecionado"
			Return fGravaOccor()
		End If

		sSql = "SELECT fihCodGrps FROM FICHAFINANC_HEADER"
		sSql = sSql & " WHERE fihCodEmpresa = ? AND fihCodPessoa = ? AND fihDataCompet = ?"
		sSql = sSql & " ORDER BY fihDtInicVigencia DESC"
		rsGps = fConsulta(sSql, sCodEmp, pCodPessoa, llCompetencia)
		If rsGps.EOF Then
			vrOcorrencia = "Sem ficha financeira na competência"
			Return fGravaOccor()
		End If
		i = CShort(Val("" & rsGps.Fields("fihCodGrps").Value))

		rsGps = fConsulta("SELECT * FROM GPRS WHERE grpCodEmpresa = ? AND grpCodGRPS = ?", sCodEmp, i)
		If rsGps.EOF Then
			vrOcorrencia = "GPS inexistente: " & i
			Return fGravaOccor()
		End If
		' Only collections for a tomador (types 2 and 3) carry its inscription: CNPJ for type 1,
		' CEI otherwise.
		iTpTom = 0
		sInscrTom = VB6Methods.String6(14, "0")
		If rsGps.Fields("grpTipoRecolhimento").Value = 2 Or rsGps.Fields("grpTipoRecolhimento").Value = 3 Then
			iTpTom = CShort(Val("" & rsGps.Fields("grpTipoEmpresaTomador").Value))
			If iTpTom = 1 Then
				sInscrTom = "" & rsGps.Fields("grpCodCgcTomador").Value
			Else
				sInscrTom = "" & rsGps.Fields("grpCodCeiTomador").Value
			End If
		End If

		sSql = "INSERT INTO GRRF_TRAB (grtCodEmpresa, grtCodPessoa, grtNroFilial, grtCodGrps, grtTpInscrEmpr,"
		sSql = sSql & " grtInscrEmpr, grtTpInscrTom, grtInscrTom, grtInscrColab, grtDtAdmissao)"
		sSql = sSql & " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
		fConsulta(sSql, sCodEmp, pCodPessoa, dsetmte.Fields("mteNroFilial").Value, i, CShort(Val(tipo_inscr)), _
			inscr_empr_resp, iTpTom, sInscrTom, "" & dsetmte.Fields("pfiPISNumeroDigito").Value, dsetmte.Fields("pfuDtInicioContrato").Value)
		Return 0
	End Function

End Class
