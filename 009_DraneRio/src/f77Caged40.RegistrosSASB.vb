' Builds the CAGED output records and the helper lookups they need, all sharing form-level state.
' fGeraRegSB and fGeraRegSA concatenate the fixed-width fields of RegB or RegA into a text line,
' store the totals through oCagEsp, and then call fGravaCAGED. fGravaCAGED splits the line into
' Parte1 and Parte2 on the shared oCagApoio writer and counts the B and C records it writes.
' Because the header copies those counts, fGeraRegSA has to run after every B and C record has
' been written. vrNrSeq numbers the records in call order, and Form_Load binds the four
' persistence objects to the login connection and opens or closes the I_ProcGeracaoAtivo counter
' together with Form_Unload.
Imports VBLibrary

Partial Friend Class f77Caged40
	Inherits VB6Form
	'---------------------------------------------------------------------------------------
	' Module    : f77Caged40
	' DateTime  : 12/2002
	' Purpose   : Gerar o arquivo do CAGED (Cadastro Geral de Empregados e
	'							Desempregados) - a partir de Dez/1998
	'
	'							Dez/2000 - mudança no Layout (compatibilizar o cálculo do
	' 							CAGED com o saldo do último dia do mês a partir da
	'							competência Dez/2000)
	'           ==> traz o mês anterior, para obter o saldo no último dia
	'---------------------------------------------------------------------------------------

	'Controles:

	'Objetos:
	' Datasets:

	'Variáveis para passagem parametros:

	' Layout do Registro "A":
	' Layout do Registro "B":
	' Layout do Registro "C":

	' Variáveis para totalização:
	' Exclusivo registros Tipos "B" ou Local de Trabalho


	Private Function fGetCodRAIS(ByVal pAssunto As String, ByVal pCodAssunto As String) As String
		' Returns the trimmed cadCodRAIS of the row in table pAssunto whose cadCodDetAssunto
		' equals pCodAssunto. It returns "" when no row matches or on any error, so callers cannot
		' tell a missing code from a failure.
		Dim sSql As String = ""
		Dim RsGetCod As ADODB.Recordset = Nothing
		Dim sTxtDet As String

		On Error GoTo fGetCodRAIS_error

		fGetCodRAIS = ""

		' Only the code value has its single quotes doubled; pAssunto goes into the FROM clause as
		' the caller passes it.
		sSql = "SELECT * FROM " & pAssunto & " WHERE cadCodDetAssunto='" & Replace(pCodAssunto, "'", "''") & "'"
		RsGetCod = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

		If RsGetCod.EOF Then
			fGetCodRAIS = ""
		Else
			sTxtDet = Trim(RsGetCod.Fields("cadCodRAIS").Value)
			fGetCodRAIS = sTxtDet
		End If

fGetCodRAIS_exit:
		' Reached on success and after an error, so the recordset is closed on both paths.
		If Not (RsGetCod Is Nothing) Then RsGetCod.Close()
		RsGetCod = Nothing
		sSql = ""
		Exit Function

fGetCodRAIS_error:
		fGetCodRAIS = ""
		Resume fGetCodRAIS_exit
	End Function

	''' <summary>
	''' Returns -1 on failure; otherwise the Short result is left at its default of 0.
	''' </summary>
	Private Function fGeraRegSA() As Short
		On Error GoTo fGRegSA_error

		'Gera o Registro Tipo "SA" - Header do arquivo
		vrNrSeq += 1
		'Item 1 da Carta SPPE_DES_DES N.02/08
		RegA.cgaTotRegB = VB6Methods.Format6(vr_TpB_Tot, "00000")
		'Item 2 da Carta SPPE_DES_DES N.02/08
		RegA.cgaTotRegC = VB6Methods.Format6(vr_TpC_Tot, "00000")

		' Runs before the concatenation, which reads the RegA fields exactly as they stand
		' afterwards.
		sAjustaRegFixo(RegA)
		RegAtx = RegA.cgaTpReg & RegA.cgaTpLayout
		RegAtx = RegAtx & RegA.cgaFiller0
		RegAtx = RegAtx & RegA.cgaMeio
		RegAtx = RegAtx & RegA.cgaMes
		RegAtx = RegAtx & RegA.cgaAno
		RegAtx = RegAtx & RegA.cgaAltera
		RegAtx = RegAtx & RegA.cgaNumSeq
		RegAtx = RegAtx & RegA.cgaTpIdent
		RegAtx = RegAtx & RegA.cgaIdentif
		RegAtx = RegAtx & RegA.cgaNomEmp
		RegAtx = RegAtx & RegA.cgaEndEmp
		RegAtx = RegAtx & RegA.cgaCEP
		RegAtx = RegAtx & RegA.cgaEstado
		RegAtx = RegAtx & RegA.cgaDDD
		RegAtx = RegAtx & RegA.cgaFone
		RegAtx = RegAtx & RegA.cgaRamal
		RegAtx = RegAtx & RegA.cgaTotRegB
		RegAtx = RegAtx & RegA.cgaTotRegC
		RegAtx = RegAtx & RegA.cgaFiller1

		'Assumir os Acumuladores com Flag zero (inicialização)

		With oCagEsp
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa 'Acerto no cagDados, quebra por INTCodEmpresa
			.NroFilial = 0 'Acerto no cagDados, quebra por INTNroFilial
			.DataCompet = lsDtCompet
			.TipoRegistro = 5
			.NumSeq = vrNrSeq
			.Reg50 = "50"
			' TotEstab and TotTipo40 both receive the B-record count.
			.TotEstab = vr_TpB_Tot
			.TotTipo30 = vr_TpC_Tot
			.TotTipo40 = vr_TpB_Tot
			.Salva()
		End With

		' fGravaCAGED stores the header under the login company with filial 0, whatever sCodEmp
		' holds.
		RsFun = fGravaCAGED("A")
		If RsFun = -1 Then
			fGeraRegSA = -1
			Exit Function
		End If

		Exit Function
fGRegSA_error:
		Dim RsFunc As Short
		' CR_TrataErros result 4 retries the failing statement, 5 skips it, and any other value
		' returns -1.
		RsFunc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-SA")
		Select Case RsFunc
			Case 4 'Retry
				Resume
			Case 5 'Ignore
				Resume Next
		End Select
		fGeraRegSA = -1
	End Function

	Private Function fGeraRegSB() As Short
		'Gera o Registro Tipo "SB" - Trailler do arquivo
		On Error GoTo fGRegSB_error

		' Each establishment record consumes one sequence number before its text is built.
		vrNrSeq += 1

		' The first-day balance becomes a zero-padded 5-digit field, e.g. 42 becomes "00042".
		RegB.cgb1Dia = VB6Methods.Format6(vrTot1Dia, "00000")

		'ADMISSÕES:
		sAjustaRegFixo(RegB)
		RegBtx = RegB.cgbTpReg & RegB.cgbTpIdent
		RegBtx = RegBtx & RegB.cgbIdentif
		RegBtx = RegBtx & RegB.cgbNumSeq

		'Item 3 da Carta SPPE_DES_DES N.02/08
		RegBtx = RegBtx & RegB.cgb1aDecla & RegB.cgbAlteracao

		'Item 4 da Carta SPPE_DES_DES N.02/08
		RegBtx = RegBtx & RegB.cgbCEP
		RegBtx = RegBtx & RegB.cgbFiller0
		RegBtx = RegBtx & RegB.cgbNomEmp

		RegBtx = RegBtx & RegB.cgbEndEmp
		RegBtx = RegBtx & RegB.cgbBairro

		RegBtx = RegBtx & RegB.cgbEstado

		RegBtx = RegBtx & RegB.cgb1Dia

		RegBtx = RegBtx & RegB.cgbEmprPeqMicro

		'Item 5 da Carta SPPE_DES_DES N.02/08
		RegBtx = RegBtx & RegB.cgbAtvEcSubClasse

		RegBtx = RegBtx & RegB.cgbDDD
		RegBtx = RegBtx & RegB.cgbFone
		RegBtx = RegBtx & RegB.cgbEmail

		RegBtx = RegBtx & RegB.cgbFiller1

		With oCagEsp
			.CodEmpresa = sCodEmp
			.NroFilial = filial_ant
			.DataCompet = lsDtCompet
			.TipoRegistro = 4
			.NumSeq = vrNrSeq

			.Reg40 = "40"
			.PDia = vrTot1Dia
			.PEmpr = vrTot1Empr
			.ReEmpr = vrTotReemp
			.TraEn = vrTotTraEn
			.ReInt = vrTotReInt
			.Reg40A = "40"
			.PrzDet = vrTotPrzDet
			' Total of the five admission counters, e.g. 2 first jobs plus 1 re-hire gives 3.
			.TotAdm = vrTot1Empr + vrTotReemp + vrTotTraEn + vrTotReInt + vrTotPrzDet
			.SemJu = vrTotSemJu
			.Jusca = vrTotJusCa
			.Espon = vrTotEspon
			.Apose = vrTotApose
			.Morte = vrTotMorte
			.TraSa = vrTotTraSa
			.TerCo = vrTotTerCo
			.TermPrz = vrTotTermPrz

			Dim d_TotDem As Double
			' The eight dismissal counters are summed in a Double, then stored as the total of
			' terminations.
			d_TotDem = vrTotSemJu + vrTotJusCa + vrTotEspon + vrTotApose + vrTotMorte
			d_TotDem = d_TotDem + vrTotTraSa + vrTotTerCo + vrTotTermPrz
			.TotDem = d_TotDem

			' The last-day balance is the first-day balance plus vrTotUDia, e.g. 10 + 3 = 13.
			.UDia = vrTot1Dia + vrTotUDia

			.Salva()
		End With
		' The accumulators are zeroed after the totals are saved and before the line is written,
		' so the next establishment starts from zero even if the write below fails.
		vrTot1Dia = 0
		vrTot1Empr = 0
		vrTotReemp = 0
		vrTotTraEn = 0
		vrTotReInt = 0
		vrTotPrzDet = 0
		vrTotSemJu = 0
		vrTotJusCa = 0
		vrTotEspon = 0
		vrTotApose = 0
		vrTotMorte = 0
		vrTotTraSa = 0
		vrTotTerCo = 0
		vrTotTermPrz = 0
		vrTotUDia = 0

		' The write uses filial_ant as the filial and increments vr_TpB_Tot, which feeds the
		' header.
		RsFun = fGravaCAGED("B")
		If RsFun = -1 Then
			fGeraRegSB = -1
			Exit Function
		End If

		' Blanks the record type after a successful write; this line is skipped on a failed write.
		RegB.cgbTpReg = Space(1)

		Exit Function
fGRegSB_error:
		Dim RsFunc As Short
		RsFunc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-SB")
		Select Case RsFunc
			Case 4 'Retry
				Resume
			Case 5 'Ignore
				Resume Next
		End Select

		fGeraRegSB = -1
	End Function

	'Obter o Código da Rubrica que contabiliza o vínculo informado
	Private Function fGetRubVinculo(ByRef pTpV As Short, ByVal pVinc As String) As Short
		On Error GoTo fGetRubVinc_error

		Dim RsFun As ADODB.Recordset = Nothing
		Dim sSql As String = ""

		sSql = "SELECT rubCodigoRubrica FROM RUBRICA WHERE "
		sSql = sSql & " rubCodEmpresa ='" & Replace(CR77Lib.P_EmpRubrica, "'", "''") & "'"
		sSql = sSql & " AND rubVinculacao ='" & Replace(pVinc, "'", "''") & "'"

		RsFun = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
		If RsFun.EOF Then
			CR77Lib.oErr.CR_Msg(251, 16, "Vínculo: " & pVinc)
			fGetRubVinculo = -1
		Else
			Select Case pTpV
				Case 1
					rubRemCaged = CShort(RsFun.Fields("RubCodigoRubrica").Value)
			End Select
		End If

fGetRubVinc_exit:
		If Not (RsFun Is Nothing) Then
			RsFun.Close()
		End If
		RsFun = Nothing
		sSql = ""
		Exit Function

fGetRubVinc_error:
		fGetRubVinculo = -1
		Resume fGetRubVinc_exit

	End Function

	Private Function fGetVlrFicha() As Short
		' Objetivo - Obter o valor da  ficha financeira para a rubrica solicitada
		On Error GoTo fGetVlrFicha_error

		Dim oConta As ADODB.Recordset = Nothing
		Dim sSql As String = ""

		' Requires rubRemCaged to be set (see fGetRubVinculo) and dsetcgo to be on the person
		' being processed.
		sSql = "SELECT * FROM FICHAFINANC_DETALHE WHERE "
		sSql = sSql & " finCodPessoa=" & dsetcgo.Fields("cgtCodPessoa").Value
		'NÃO precisa da filial, pois abortou, devido a guard SeChecaFilial
		sSql = sSql & " AND finDataCompet=" & llCompetencia
		sSql = sSql & " AND finCodigoRubrica=" & rubRemCaged

		' Rows come in ascending start-of-validity order and each one overwrites vlrRemCaged, so
		' the row that starts latest supplies the value. With no rows, vlrRemCaged keeps whatever
		' it held before.
		sSql = sSql & " ORDER BY finDtInicVigencia ASC"
		oConta = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
		Do While Not oConta.EOF
			Select Case oConta.Fields("finCodigoRubrica").Value
				Case rubRemCaged
					vlrRemCaged = CR77Lib.oLib.CR_fFormataValor(oConta.Fields("finValorMonetario").Value)
			End Select
			oConta.MoveNext()
			' Yields to the UI once per fetched row.
			VB6Methods.DoEvents6()
		Loop
		fGetVlrFicha = 0
fGetVlrFicha_exit:
		If Not (oConta Is Nothing) Then oConta.Close()
		oConta = Nothing
		Exit Function

fGetVlrFicha_error:
		Dim RsFun As Short
		RsFun = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Função: Totaliza")
		' An "ignore" answer resumes after the failing statement; any other answer returns -1
		' through the exit label, which closes the recordset.
		If RsFun = 5 Then 'Ignorar erro
			Resume Next
		End If

		fGetVlrFicha = -1
		Resume fGetVlrFicha_exit

	End Function

	''' <summary>
	''' Works on the form-wide oCagApoio instance, so properties that a record type does not set
	''' keep the values from the previous call.
	''' </summary>
	Private Function fGravaCAGED(ByVal pTpReg As String) As Short
		' ----------------------------------------------------------
		' Objetivo - GRAVAR REGISTRO DO ARQUIVO DO CAGED
		'            Uso do CAGED antigo (Fev/12 a Nov/98)
		' Data - 12/2002
		' Parâmetros: por referência - não! (numéricos e de texto)
		' ----------------------------------------------------------
		Dim oApoio As oCagedApoio

		On Error GoTo fGravaCAGED_error

		fGravaCAGED = 0
		oApoio = oCagApoio

		With oApoio
			.CodEmpresa = sCodEmp
			.TipoReg = pTpReg
			.NumSeq = vrNrSeq

			Select Case pTpReg
				Case "A" 'Header
					.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa 'Acerto no cagDados, quebra por INTCodEmpresa
					.NroFilial = 0 'Acerto no cagDados, quebra por INTNroFilial
					' Parte1 is the first 16 characters of the record line. In every branch Parte2
					' is 129 characters cut from position 22 onward: for A, positions 22–150.
					.Parte1 = Microsoft.VisualBasic.Left(RegAtx, 16)
					.Parte2 = Mid(RegAtx, 22, 129)
				Case "B" 'Detalhe
					.NroFilial = filial_ant
					.Parte1 = Microsoft.VisualBasic.Left(RegBtx, 16)
					' B takes positions 22–31 and 37–155 (10 + 119 = 129), skipping 32–36.
					.Parte2 = Mid(RegBtx, 22, 10) & Mid(RegBtx, 37, 119)
					' Counted before Salva runs, so the count rises even when Retorno reports a
					' failed save.
					vr_TpB_Tot += 1
				Case "C"
					.NroFilial = filial_ant
					.Parte1 = Microsoft.VisualBasic.Left(RegCTx, 16)
					' .Parte2 com as modificações do novo LAYOUT!
					.Parte2 = Mid(RegCTx, 22, 22) & Mid(RegCTx, 48, 74) & Mid(RegCTx, 129, 33)
					vr_TpC_Tot += 1
			End Select
			.Salva()
			' A nonzero Retorno from the writer makes the result -1; otherwise it stays 0.
			If .Retorno <> 0 Then fGravaCAGED = -1
		End With
		oApoio = Nothing
fGravaCAGED_exit:
		Exit Function

fGravaCAGED_error:
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração CAGED-Grava")
		fGravaCAGED = -1
		Resume fGravaCAGED_exit

	End Function

	''' <summary>
	''' Writes one occurrence row for the current person. In phase 1 it reads from dsetmte, where
	''' pTpOrg = 1 takes the filial from mteNroFilial and any other value from hmvNroFilial. Any
	''' other vrFaseProc reads from dsetcgo.
	''' </summary>
	Private Function fGravaOccor(ByVal pTpOrg As Short) As Short
		On Error GoTo fGravaOccor_error
		Dim oOcor As oCagedOcor
		oOcor = oCagOcor
		If vrFaseProc = 1 Then
			oOcor.FaseProc = 1
			oOcor.CodEmpresa = sCodEmp
			If pTpOrg = 1 Then
				oOcor.NroFilial = dsetmte.Fields("mteNroFilial").Value
			Else
				oOcor.NroFilial = dsetmte.Fields("hmvNroFilial").Value
			End If
			oOcor.CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
			oOcor.CodPessoa = dsetmte.Fields("pesCodPessoa").Value
			oOcor.Ocorrencia = vrOcorrencia
			oOcor.NroFilialAtu = dsetmte.Fields("pesNroFilial").Value
			oOcor.NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
		Else
			oOcor.FaseProc = 2
			oOcor.CodEmpresa = sCodEmp
			oOcor.NroFilial = dsetcgo.Fields("cgtNroFilial").Value
			oOcor.CodTipoPessoa = dsetcgo.Fields("pesTipoPessoa").Value
			oOcor.CodPessoa = dsetcgo.Fields("cgtCodPessoa").Value
			oOcor.Ocorrencia = vrOcorrencia
			oOcor.NroFilialAtu = dsetcgo.Fields("pesNroFilial").Value
			oOcor.NroMatrExterno = dsetcgo.Fields("pesMatrExterna").Value
		End If

		' contOcr numbers the occurrences in sequence, and codPessoaAnt keeps the last person
		' recorded.
		contOcr += 1
		codPessoaAnt = oOcor.CodPessoa
		oOcor.NroSeql = contOcr
		oOcor.Salva()
		oOcor = Nothing
		' Flags that at least one occurrence was written; the success path returns before the exit
		' label, so the result stays 0.
		lgOcorr = 1
		Exit Function
fGravaOccor_exit:
		Exit Function
fGravaOccor_error:
		CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
		fGravaOccor = -1
		Resume fGravaOccor_exit

	End Function

	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo CRTBAR1_Clicado_error
		' Only the "SAI" key does anything; other keys fall through and just restore the mouse
		' pointer.
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case Else
		End Select
CRTBAR1_Clicado_exit:
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

CRTBAR1_Clicado_error:
		Dim ErrAux As Short
		ErrAux = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Operação", vbOKOnly)
		Resume CRTBAR1_Clicado_exit
	End Sub

	Private Sub Form_Load() Handles MyBase.Load
		Icon = CR77LibView.FMDI.Icon
		Top = 50
		Left = 45
		lblRacaCor.Caption = ""
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios

		CR77LibRelats.CR_s77SetRPreviewDim(Report1, "Geração Caged")

		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("0")

		' Uso restrito a Chefia e Operador Moderador:
		If CR77Lib.oSegMgr.CR_Restricao = 0 Then
			chkGlobal.Enabled = True
		Else
			chkGlobal.Enabled = False
		End If

		sCodEmp = CR77LibLogin.HSIS.CodEmpresa

		' All four persistence objects share the login connection and database class.
		oCagApoio = New oCagedApoio
		With oCagApoio
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With

		oCagTrab = New oCagedTrab
		With oCagTrab
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With

		oCagOcor = New oCagedOcor
		With oCagOcor
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With

		oCagEsp = New oCagedEsp
		With oCagEsp
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With

		Call sCarregaTpPess(lstTpPes, 4)

		' Paired with the decrement in Form_Unload, which keeps the count of open generation
		' forms.
		CR77Lib.I_ProcGeracaoAtivo = CR77Lib.I_ProcGeracaoAtivo + 1

	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' From here on, errors during cleanup are ignored so that the counter decrement is still
		' reached.
		On Error Resume Next
		dsetmte = Nothing
		dsetfil = Nothing
		dsetvr = Nothing
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		CR77Lib.I_ProcGeracaoAtivo = CR77Lib.I_ProcGeracaoAtivo - 1
	End Sub

	''' <summary>
	''' Fills the form-level address, phone and inscription fields from FILIAL. Returns 0 when found
	''' and valid, -1 otherwise. pTpFl = 1 writes inscr_filial_conv and checks the phone; other
	''' values write inscr_empr.
	''' </summary>
	Private Function fPesqFil(ByRef pTpFl As Short, ByRef pNroFilial As Short) As Short
		' ---------------------------------------------------------------------------------------------------------------------------------------------
		' Objetivos - Pesquisa a Filial no Cadastro de Filiais
		' ---------------------------------------------------------------------------------------------------------------------------------------------
		Dim sSql As String = ""
		Dim RsFunc As Short
		Dim sTelMont As String = ""

		Dim vr_tel As Short
		Dim w_cod_empresa As String = ""
		' This local recordset hides the form-level dsetfil that Form_Unload clears.
		Dim dsetfil As ADODB.Recordset = Nothing

		On Error GoTo fPesqFil_error

		' Cleared first, so a failed lookup leaves blanks instead of the previous filial's data.
		NomeFilial = ""
		tipoFilial = ""
		rua = ""
		numero = ""
		complem = ""
		bairro = ""
		cidade = ""
		estado = ""
		cep = ""
		dddtelef = ""
		nroTelef = ""
		ramalTelef = ""

		w_cod_empresa = sCodEmp

		vr_tel = 0

' The Do block runs once and serves as a breakable section; the label lets the unified-company
' retry start a new query.
Lbl_prox_Filial:
		Do
			sSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(w_cod_empresa, "'", "''") & "'"
			sSql = sSql & " AND filNroFilial = " & pNroFilial
			dsetfil = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
			If dsetfil.EOF Then
				If pTpFl = 1 Then
					RsFunc = CR77Lib.oErr.CR_Msg(378, 16, "Crítica")
					fPesqFil = -1
					Exit Do
				Else
					If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
						VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! CAGED - PesquisaFilial " _
								& pTpFl & " " & w_cod_empresa & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
						fPesqFil = -1
						Exit Do
					Else
						' vr_tel keeps its value across the GoTo, so each pass tries the next
						' entry of tbEmpUnif. For example, with UBound 3, entries 1, 2 and 3 are
						' tried; when vr_tel + 1 exceeds UBound the loop body is skipped and the
						' error is shown.
						For vr_tel = vr_tel + 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
							w_cod_empresa = tbEmpUnif(vr_tel)
							dsetfil.Close()
							dsetfil = Nothing
							GoTo Lbl_prox_Filial
						Next vr_tel
						VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! CAGED - PesquisaFilial " _
								& pTpFl & " " & w_cod_empresa & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
						fPesqFil = -1
						Exit Do
					End If
				End If
			Else
				' With the first processing option selected, tipo_inscr decides between CGC and
				' CEI. Otherwise CGC is used when it is present and non-blank, and tipoFilial
				' records which one was chosen.
				If opTpProc.Item(0).Value Then
					If tipo_inscr = "1" Then
						If pTpFl = 1 Then
							inscr_filial_conv = dsetfil.Fields("filCGCCompleto").Value
						Else
							inscr_empr = dsetfil.Fields("filCGCCompleto").Value
						End If
					Else
						If pTpFl = 1 Then
							inscr_filial_conv = dsetfil.Fields("filCEINumero").Value
						Else
							inscr_empr = dsetfil.Fields("filCEINumero").Value
						End If
					End If
				Else
					If Not VB6VariantMethods.IsNull6(dsetfil.Fields("filCGCCompleto").Value) AndAlso Trim(dsetfil.Fields("filCGCCompleto").Value) <> "" Then
						If pTpFl = 1 Then
							inscr_filial_conv = dsetfil.Fields("filCGCCompleto").Value
						Else
							inscr_empr = dsetfil.Fields("filCGCCompleto").Value
						End If
						tipoFilial = "1"
					Else
						If pTpFl = 1 Then
							inscr_filial_conv = dsetfil.Fields("filCEINumero").Value
						Else
							inscr_empr = dsetfil.Fields("filCEINumero").Value
						End If
						tipoFilial = "2"
					End If
				End If
				NomeFilial = Trim(dsetfil.Fields("filNomeFilial").Value)

				' The street text is the logradouro type description, a space, then the street
				' name.
				rua = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetfil.Fields("filCodTipoLogradouro").Value, 0)
				rua &= " " & dsetfil.Fields("filEndRua").Value

				'colocado nro+complemto.
				numero = dsetfil.Fields("filEndNumero").Value
				complem = dsetfil.Fields("filEndComplem").Value

				bairro = dsetfil.Fields("filEndBairro").Value

				cidade = dsetfil.Fields("filEndCidade").Value
				estado = dsetfil.Fields("filEndEstado").Value
				cep = dsetfil.Fields("filEndCEP").Value

				ramalTelef = dsetfil.Fields("filRamal").Value '..para buscar o ramal (em separado)
				sTelMont = dsetfil.Fields("filTelefone").Value
				' Only pTpFl = 1 splits the phone; otherwise dddtelef and nroTelef stay blank.
				If pTpFl = 1 Then
					' The phone must be "ddd-number" with both parts numeric. For example,
					' "21-3333" gives dddtelef "21" and nroTelef "3333", and a missing dash raises
					' message 360.
					vr_tel = InStr(sTelMont, "-")
					If vr_tel = 0 Then
						RsFunc = CR77Lib.oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " _
								& w_cod_empresa & "/" & pNroFilial)
						fPesqFil = -1
						Exit Do
					Else
						If Not VB6Methods.IsNumeric6(Mid(sTelMont, 1, vr_tel - 1)) Then
							RsFunc = CR77Lib.oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " _
									& w_cod_empresa & "/" & pNroFilial)
							fPesqFil = -1
							Exit Do
						End If
						If Not VB6Methods.IsNumeric6(Mid(sTelMont, vr_tel + 1, VB6Methods.Len6(sTelMont))) Then
							RsFunc = CR77Lib.oErr.CR_Msg(360, 16, "CAGED  Emp./Filial: " _
									& w_cod_empresa & "/" & pNroFilial)
							fPesqFil = -1
							Exit Do
						End If
						dddtelef = Mid(sTelMont, 1, vr_tel - 1)
						nroTelef = Mid(sTelMont, vr_tel + 1, VB6Methods.Len6(sTelMont))
					End If
				End If
				fPesqFil = 0
			End If
			Exit Do
		Loop
fPesqFil_exit:
		If Not (dsetfil Is Nothing) Then
			dsetfil.Close()
		End If
		dsetfil = Nothing
		sSql = ""
		Exit Function

fPesqFil_error:
		' A result of 4 retries the statement, 5 continues with the next one, and anything else
		' returns -1 after the recordset is closed.
		RsFunc = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "CAGED")
		Select Case RsFunc
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fPesqFil = -1
		Resume fPesqFil_exit
	End Function
End Class
