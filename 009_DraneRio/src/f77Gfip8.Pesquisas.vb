Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Friend Class f77Gfip8
    Inherits VB6Form

	'Objeto Remag Ocorrencia
	
	'Objeto Remag Trabalhador
	
	'Objeto Remag Log Margem
	
	'Objeto Sefip
	
	'=========================================================================
	' Evento Load do Formulário
	'=========================================================================
	Private Sub Form_Load() Handles MyBase.Load
		
		Dim fRV As Short
		
		Me.Icon = CR77LibView.FMDI.Icon
		Me.Top = 45
		Me.Left = 45
		' Counts open generation screens; Form_Unload lowers it again.
		I_ProcGeracaoAtivo = I_ProcGeracaoAtivo + 1
		
		' Dimensiona Form
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
		
		' Exibe barra de título
		Call CRTBAR1.CR_MostraTitulo(False)
		Call CRTBAR1.CR_SetBarra("0")
		
		' Desativa opção de Menu que chamou o Form
		MDIObteLorial.mnuOperOpc(8).Enabled = False
		
		' Inicializa variável de controle - início ou prosseguimeto do processamento
		IdInicio = 0
		
		' Cria objeto Remag Ocorrencia
		oRmgOcor = New oRemagOcorr
		With oRmgOcor
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		' Cria objeto Remag Trabalhador
		oRmgTrab = New oRemagTrab
		With oRmgTrab
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		' Cria objeto Remag Log
		oRmgLog = New oRemagLog
		With oRmgLog
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		' Cria objeto Sefip
		oSefip = New oSefip
		With oSefip
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With
		
		' Verifica a restricao de servico para desabilitar o check de processamento global
		If oSegMgr.CR_Restricao = 0 Then
			chkGlobal.Enabled = True
		Else
			chkGlobal.Enabled = False
		End If
		
		sCodEmp = HSIS.CodEmpresa
		
		'+---------------------------------------------------------------------------+
		' Monta combo de filial
		'+---------------------------------------------------------------------------+
		Call sListaFilial()
		
		'+---------------------------------------------------------------------------+
		' Monta combo de tipos de lotacao
		'+---------------------------------------------------------------------------+
		Call sListaLotacao()
		
		'+---------------------------------------------------------------------------+
		' Monta combo de Grupo de filiais acima de 50 vínculos
		'+---------------------------------------------------------------------------+
		Call sListaGRPS()
		
		' Codigo da receita
		lbCodRec.Caption = ""
		
		' Limpando a Grade Inferior
		grCot.Cols = 8
		' Visible rows come from the grid height at 230 per row. A height of 2300 gives 10 rows.
		grCot.Rows = grCot.Height / 230
		grCot.set_FixedAlignment(0, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(1, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(2, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(3, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(4, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(5, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(6, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_FixedAlignment(7, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
		grCot.set_ColWidth(0, 750)
		grCot.set_ColWidth(1, 3100)
		grCot.set_ColWidth(2, 625)
		grCot.set_ColWidth(3, 875)
		grCot.set_ColWidth(4, 1000)
		grCot.set_ColWidth(5, 1245)
		grCot.set_ColWidth(6, 1245)
		grCot.set_ColWidth(7, 895)
		
		'+---------------------------------------------------------------------------+
		' Monta cabeçalho grade
		'+---------------------------------------------------------------------------+
		Call sMontaCabec()
		
		' Carrega lista de códigos de recolhimento
		Call sCarregaCdRec(lstCdRec)
		
		'+---------------------------------------------------------------------------+
		' Carrega combo de Grupo de Filiais
		'+---------------------------------------------------------------------------+
		If fCarregaGrpFilSefip(cbGrpFil) = -1 Then
			' Houve algum problema gerando grupos de filial para processamento
			Call oErr.CR_Msg(260, 16, "Crítica")
			cmdGeraSefip.Enabled = False
		End If
		
	End Sub
	
	'=========================================================================
	' Evento Unload do Formulário
	'=========================================================================
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		
		' Errors are ignored so every release step below still runs and the menu item is always
		' re-enabled.
		On Error Resume Next
		
		' Habilita opção de menu que chamou o form
		MDIObteLorial.mnuOperOpc(8).Enabled = True
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' Moves back to the drive in HSIS.Drive.
		Call ChDrive(HSIS.Drive)
		
		dsetmte = Nothing
		dsetrml = Nothing
		dsetrmo = Nothing
		dsetpff = Nothing
		
		Report1 = Nothing
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		I_ProcGeracaoAtivo = I_ProcGeracaoAtivo - 1
		
	End Sub
	
	'=========================================================================
	' Rotina tratamento da filial retornada
	'=========================================================================
	Private Function fPesqFil(ByVal pTpFl As Short, ByVal pNroFilial As Short) As Short
		
		' Resultado da função
		Dim iRetorno As Short
		
		Dim sSql As String
		Dim sParam As String
		
		Dim iCont As Short
		Dim iCont1 As Short
		
		Dim sCodEmpFil As String
		
		Dim ssParam As String
		
		' Declared locally, so this function opens and closes its own recordset and leaves the
		' form-level dsetpff alone.
		Dim dsetpff As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' The branch name and address are cleared first, so a lookup that fails leaves them empty
		' rather than holding the previous branch's data.
		NomeFilial = ""
		tipoFilial = ""
		rua = ""
		numero = ""
		complem = ""
		bairro = ""
		cidade = ""
		estado = ""
		cep = ""
		
		sCodEmpFil = sCodEmp
		
		'+--------------------------------------------------------------------------+
		' Obtem CNPJ da Filial
		'+--------------------------------------------------------------------------+
		iCont1 = 0
		
		Do
			
			sSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(sCodEmpFil, "'", "''") & "'"
			sSql = sSql & " AND filNroFilial = " & pNroFilial
			
			If Not dsetpff Is Nothing Then dsetpff.close()
			dsetpff = Nothing
			dsetpff = HSIS.BDConexao.Execute(sSql)
			
			If dsetpff.eof Then
				' A pTpFl of 1 never tries the unified companies; any other value falls back to
				' them only while chkProcUnif is checked.
				If pTpFl = 1 Then
					iRetorno = oErr.CR_Msg(378, 16, "Crítica")
					fPesqFil = -1
					GoTo Sai_Funcao
				Else
					If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
						MsgBox6("Filial inexistente no Cadastro de Filiais! " & "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & sCodEmpFil & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
						fPesqFil = -1
						GoTo Sai_Funcao
					Else
						'UPGRADE_WARNING: Upper bound of array tbEmpUnif has changed from 0 to 1. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED00FA-A3A5-4F15-8A3D-3742C32B944D"'
						For iCont1 = iCont1 + 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
							'UPGRADE_WARNING: Couldn't resolve default property of object tbEmpUnif(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							sCodEmpFil = tbEmpUnif(iCont1)
							GoTo PulaLoop
						Next iCont1
						MsgBox6("Filial inexistente no Cadastro de Filiais! " & "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & sCodEmpFil & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
						fPesqFil = -1
						GoTo Sai_Funcao
					End If
				End If
			Else
				Exit Do
			End If
PulaLoop: 
		Loop 
		
		If Not dsetpff.eof Then
			
			' With opTpProc(0) set, the company setting tipo_inscr picks the column: "1" reads
			' filCGCCompleto, anything else reads filCEINumero. pTpFl 1 fills inscr_empr_resp and
			' any other value fills inscr_empr.
			If opTpProc(0).Value Then
				If tipo_inscr = "1" Then
					If pTpFl = 1 Then
						inscr_empr_resp = dsetpff.Fields("filCGCCompleto").Value
					Else
						inscr_empr = dsetpff.Fields("filCGCCompleto").Value
					End If
				Else
					If pTpFl = 1 Then
						inscr_empr_resp = dsetpff.Fields("filCEINumero").Value
					Else
						inscr_empr = dsetpff.Fields("filCEINumero").Value
					End If
				End If
			Else
				' Otherwise each branch decides for itself: a non-null, non-blank filCGCCompleto
				' wins and sets tipoFilial "1", else filCEINumero is used and tipoFilial is "2".
				' tipoFilial stays empty in the opTpProc(0) case.
				If Not VB6VariantMethods.IsNull6(dsetpff.Fields("filCGCCompleto").Value) AndAlso Trim(dsetpff.Fields("filCGCCompleto").Value) <> "" Then
					If pTpFl = 1 Then
						inscr_empr_resp = dsetpff.Fields("filCGCCompleto").Value
					Else
						inscr_empr = dsetpff.Fields("filCGCCompleto").Value
					End If
					tipoFilial = "1"
				Else
					If pTpFl = 1 Then
						inscr_empr_resp = dsetpff.Fields("filCEINumero").Value
					Else
						inscr_empr = dsetpff.Fields("filCEINumero").Value
					End If
					tipoFilial = "2"
				End If
			End If
			
			NomeFilial = Trim(dsetpff.Fields("filNomeFilial").Value)
			' The street line is the text for the street-type code, a space, then the raw street
			' field (not trimmed).
			rua = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetpff.Fields("filCodTipoLogradouro").Value, 0)
			rua &= " " & dsetpff.Fields("filEndRua").Value
			numero = Trim("" & dsetpff.Fields("filEndNumero").Value)
			complem = Trim("" & dsetpff.Fields("filEndComplem").Value)
			bairro = Trim("" & dsetpff.Fields("filEndBairro").Value)
			cidade = Trim("" & dsetpff.Fields("filEndCidade").Value)
			estado = Trim("" & dsetpff.Fields("filEndEstado").Value)
			cep = Trim("" & dsetpff.Fields("filEndCEP").Value)
		End If
		
		fPesqFil = 0
		
Sai_Funcao: 
		If Not dsetpff Is Nothing Then
			dsetpff.close()
		End If
		dsetpff = Nothing
		
		'+--------------------------------------------------------------------------+
		' Fim Obter CNPJ da Filial
		'+--------------------------------------------------------------------------+
		
		sSql = ""
		
		Exit Function
		
TrataErro: 
		' CR_TrataErros decides the outcome: 4 retries the failing line, 5 skips it, anything else
		' returns -1 through Sai_Funcao so the recordset is still closed.
		iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SEFIP - PesquisaFilial " & CStr(pTpFl) & " " & sCodEmpFil & "-" & CStr(pNroFilial))
		Select Case iRetorno
			Case 4 ' vbResume
				Resume 
			Case 5 ' vbResumeNext
				Resume Next
		End Select
		fPesqFil = -1
		
		Resume Sai_Funcao
		
	End Function
	
	'==================================================================================
	' Rotina de pesquisa grupo de filiais
	'==================================================================================
	Private Function fPesqFilGrp(ByVal pGrpFil As String) As Short
		
		Dim iRetorno As Short
		
		Dim sSql As String
		
		Dim iNroFil As Short
		Dim iCont As Short
		Dim iRec As Short
		Dim iCont1 As Short
		Dim dsetparfil As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' Obtém número de filiais existentes no grupo de filiais
		sSql = "SELECT count(parFilNroFilial) AS NrFil FROM PARAMETRO_FILIAL WHERE"
		If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			sSql = sSql & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		Else
			'UPGRADE_WARNING: Upper bound of array tbEmpUnif has changed from 0 to 1. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED00FA-A3A5-4F15-8A3D-3742C32B944D"'
			For iCont1 = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
				If iCont1 = 1 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object tbEmpUnif(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					sSql = sSql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(iCont1), "'", "''") & "'"
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object tbEmpUnif(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					sSql = sSql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(iCont1), "'", "''") & "'"
				End If
			Next iCont1
			sSql = sSql & ")"
		End If
		sSql = sSql & " AND parFilNroSequencial = 6"
		sSql = sSql & " AND parFilConteudoParam ='" & Replace(pGrpFil, "'", "''") & "'"
		
		iNroFil = 0
		dsetparfil = HSIS.BDConexao.Execute(sSql)
		
		If Not dsetparfil.eof Then
			' CShort raises an overflow past 32767, which goes to TrataErro.
			iNroFil = CShort(dsetparfil.Fields("NrFil").Value)
		End If
		
		'UPGRADE_WARNING: Lower bound of array vtFilial was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED00FA-A3A5-4F15-8A3D-3742C32B944D"'
		ReDim vtFilial(iNroFil)
		
		' Obtém filiais do grupo selecionado
		sSql = "SELECT parFilNroFilial FROM PARAMETRO_FILIAL WHERE"
		If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			sSql = sSql & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		Else
			'UPGRADE_WARNING: Upper bound of array tbEmpUnif has changed from 0 to 1. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED00FA-A3A5-4F15-8A3D-3742C32B944D"'
			For iCont1 = 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
				If iCont1 = 1 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object tbEmpUnif(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					sSql = sSql & " (parFilCodEmpresa = '" & Replace(tbEmpUnif(iCont1), "'", "''") & "'"
				Else
					'UPGRADE_WARNING: Couldn't resolve default property of object tbEmpUnif(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					sSql = sSql & " OR parFilCodEmpresa = '" & Replace(tbEmpUnif(iCont1), "'", "''") & "'"
				End If
			Next iCont1
			sSql = sSql & ")"
		End If
		sSql = sSql & " AND parFilNroSequencial = 6"
		sSql = sSql & " AND parFilConteudoParam ='" & Replace(pGrpFil, "'", "''") & "'"
		' Sorted so vtFilial lists the branches in ascending number order.
		sSql = sSql & " ORDER BY parFilNroFilial"
		
		If Not dsetparfil Is Nothing Then dsetparfil.close()
		dsetparfil = Nothing
		dsetparfil = HSIS.BDConexao.Execute(sSql)
		
		iRec = 0
		Do While dsetparfil.eof = False
			iRec = iRec + 1
			'UPGRADE_WARNING: Couldn't resolve default property of object dsetparfil(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			vtFilial(iRec) = dsetparfil.Fields("parFilNroFilial").Value
			dsetparfil.MoveNext()
		Loop 
		
		fPesqFilGrp = 0
		
Sai_Funcao: 
		If Not dsetparfil Is Nothing Then
			dsetparfil.close()
		End If
		dsetparfil = Nothing
		sSql = ""
		Exit Function
		
TrataErro: 
		iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "PesqGrupoFiliais")
		Select Case iRetorno
			Case 4 ' vbResume
				Resume 
			Case 5 ' vbResumeNext
				Resume Next
		End Select
		fPesqFilGrp = -1
		
		Resume Sai_Funcao
		
	End Function
	
	'==================================================================================
	' Rotina tratamento dos parâmetros relativos à remuneração - margem
	'==================================================================================
	Private Function fPesqPrRmgEmp() As Short
		
		Dim iRetorno As Short
		
		Dim sSql As String
		Dim SsParam As String
		
		Dim dsetpre As ADODB.Recordset
		
		On Error GoTo TrataErro
		
		' Recupera parâmetros relativos à EMPRESA
		tipo_inscr = ""
		filial_resp = ""
		contato = ""
		telefone = ""
		endEMail = ""
		simples = ""
		TpInscrFornecFolha = ""
		InscrFornecFolha = ""
		
		sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		' The bounds are exclusive: this reads sequences 2 through 13. Only 3, 4, 5, 6, 10, 11, 12
		' and 13 are kept, and a repeated sequence keeps the last row read.
		sSql = sSql & " AND parEmpNroSequencial > 1 AND parEmpNroSequencial < 14"
		dsetpre = HSIS.BDConexao.Execute(sSql)
		
		Do While dsetpre.eof = False
			
			Select Case dsetpre.Fields("parEmpNroSequencial").Value
				Case 3
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					tipo_inscr = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 4
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					filial_resp = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 5
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					contato = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 6
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					telefone = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 10
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					endEMail = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 11
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					simples = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 12
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					TpInscrFornecFolha = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
					
				Case 13
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetpre(parEmpConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					InscrFornecFolha = Trim(dsetpre.Fields("parEmpConteudoParam").Value)
			End Select
			dsetpre.MoveNext()
		Loop 
		
		' endEMail (sequence 10) is the only loaded setting that may be empty.
		If tipo_inscr = "" Or filial_resp = "" Or contato = "" Or telefone = "" Or simples = "" Or TpInscrFornecFolha = "" Or InscrFornecFolha = "" Then
			iRetorno = oErr.CR_Msg(262, 16, "SEFIP")
			fPesqPrRmgEmp = -1
			GoTo Sai_Funcao
		End If
		
		fPesqPrRmgEmp = 0
		
Sai_Funcao: 
		If Not dsetpre Is Nothing Then
			dsetpre.close()
		End If
		dsetpre = Nothing
		sSql = ""
		Exit Function
		
TrataErro: 
		iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SEFIP - PesquisaParEmp " & sCodEmp)
		Select Case iRetorno
			Case 4 ' vbResume
				Resume 
			Case 5 ' vbResumeNext
				Resume Next
		End Select
		fPesqPrRmgEmp = -1
		
		Resume Sai_Funcao
		
	End Function
	
	'==================================================================================
	' Rotina tratamento dos parâmetros relativos à remuneração - margem
	'==================================================================================
	Private Function fPesqPrRmgFil(ByVal pNroFilial As Short) As Short
		
		Dim iRetorno As Short
		
		Dim sSql As String
		Dim SsParam As String
		
		Dim dsetprf As ADODB.Recordset
		
		Dim iCont As Short
		Dim iCont1 As Short
		Dim sCodEmpFil As String
		
		On Error GoTo TrataErro
		
		'--------------------------------------------------------------------------------------
		' Recupera parâmetros relativos à FILIAL
		'--------------------------------------------------------------------------------------
		cod_empcef = ""
		cod_central = ""
		cod_ativ = ""
		alt_ender = ""
		alt_CNAE = ""
		
		sCodEmpFil = sCodEmp
		iCont1 = 0
		
		Do
			sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sCodEmpFil, "'", "''") & "'"
			sSql = sSql & " AND parFilNroFilial = " & pNroFilial
			sSql = sSql & " AND parFilNroSequencial > 0 AND parFilNroSequencial < 9"
			If Not dsetprf Is Nothing Then dsetprf.close()
			dsetprf = Nothing
			dsetprf = HSIS.BDConexao.Execute(sSql)
			If dsetprf.eof Then
				' Only unified processing moves on to the next company code. Otherwise an empty
				' result leaves the loop, and the completeness check below rejects it.
				If chkProcUnif.Value = VBRUN.CheckBoxConstants.vbChecked Then
					'UPGRADE_WARNING: Upper bound of array tbEmpUnif has changed from 0 to 1. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0EED00FA-A3A5-4F15-8A3D-3742C32B944D"'
					For iCont1 = iCont1 + 1 To VB6ArrayMethods.UBound6(tbEmpUnif, 1)
						'UPGRADE_WARNING: Couldn't resolve default property of object tbEmpUnif(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
						sCodEmpFil = tbEmpUnif(iCont1)
						GoTo PulaLoop1
					Next iCont1
					'-------------------------
					' Mensagem de parâmetro inexistente ou problema na Montagem da Tabela de Empresas (MSkItm110)
					Call MsgBox6("Parâmetros de Filial inexistentes! " & "SEFIP - PesquisaParFilial  " & CStr(sCodEmpFil) & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
					fPesqPrRmgFil = -1
					GoTo Sai_Funcao
				Else
					Exit Do
				End If
			Else
				Exit Do
			End If
PulaLoop1: 
		Loop 
		
		Do While dsetprf.eof = False
			
			Select Case dsetprf.Fields("ParFilNroSequencial").Value
				
				Case 1
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetprf(parFilConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					cod_empcef = Trim(dsetprf.Fields("parFilConteudoParam").Value)
					
				Case 2
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetprf(parFilConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					cod_central = Trim(dsetprf.Fields("parFilConteudoParam").Value)
					
				Case 3
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetprf(parFilConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					cod_ativ = Trim(dsetprf.Fields("parFilConteudoParam").Value)
					
				Case 7
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetprf(parFilConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					alt_ender = Trim(dsetprf.Fields("parFilConteudoParam").Value)
					
				Case 8
					'UPGRADE_WARNING: Couldn't resolve default property of object dsetprf(parFilConteudoParam). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					alt_CNAE = Trim(dsetprf.Fields("parFilConteudoParam").Value)
			End Select
			
			dsetprf.MoveNext()
		Loop 
		
		' Verifica se carregou todos os parâmetros relativos à montagem dos arquivos SEFIP
		If cod_empcef = "" Or cod_central = "" Or cod_ativ = "" Or alt_ender = "" Or alt_CNAE = "" Then
			Call oErr.CR_Msg(261, 16, "SEFIP")
			fPesqPrRmgFil = -1
			GoTo Sai_Funcao
		End If
		
		fPesqPrRmgFil = 0
		
Sai_Funcao: 
		If Not dsetprf Is Nothing Then
			dsetprf.close()
		End If
		dsetprf = Nothing
		sSql = ""
		Exit Function
		
TrataErro: 
		iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SEFIP - PesquisaParFilial  " & CStr(sCodEmpFil) & "-" & CStr(pNroFilial))
		Select Case iRetorno
			Case 4 ' vbResume
				Resume 
			Case 5 ' vbResumeNext
				Resume Next
		End Select
		fPesqPrRmgFil = -1
		
		Resume Sai_Funcao
		
	End Function
	
	'=========================================================================
	' Eventos para controle da Área de Contribuição
	'=========================================================================
	Private Sub grCot_Click() Handles grCot.Click
		
		Dim iLin As Short
		Dim iCol As Short
		
		iLin = grCot.Row
		iCol = grCot.Col
		
		' The current column is switched to 0 only to read the row key, then put back before the
		' cell is changed.
		grCot.Col = 0
		
		If Trim(grCot.Text) = "" Then
			Exit Sub
		End If
		
		grCot.Col = iCol
		
		If iCol < 2 Or iCol > 4 Then
			Exit Sub
		End If
		
		' A second click on a marked cell clears it. This comes before the month check, so a mark
		' can always be removed.
		If Trim(grCot.Text) <> "" Then
			grCot.Text = ""
			Exit Sub
		End If
		
		' Columns 3 and 4 may only be marked when the last two digits of the competence are "12"
		' and the 13th-salary box is unchecked.
		If (Strings.Right(txeCompet.ClipText, 2) <> "12" Or chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked) AndAlso (iCol >= 3 And iCol <= 4) Then
			Call oErr.CR_Msg(549, 16, "Crítica")
			Exit Sub
		End If
		
		If Trim(grCot.Text) <> "" Then
			grCot.Text = ""
			Exit Sub
		End If
		
		' Bold red "X" is the only mark this grid writes; any non-blank text counts as marked.
		grCot.CellFontBold = True
		grCot.CellForeColor = VB6Support.FromOleColor6(QBColor(12))
		grCot.Text = "X"
		
	End Sub
	
	''' <summary>
	''' Index 1 opens the late-payment date for FGTS. Any other choice removes the mask and text and
	''' disables the frame, so no old date is left.
	''' </summary>
	Private Sub opIndRecFgts_Click(ByRef Index As Short)
		
		Select Case Index
			Case 1
				frFgtsAtraso.Enabled = True
				txeDtRecFgts.SetFocus()
			Case Else
				txeDtRecFgts.Mask = ""
				txeDtRecFgts.Text = ""
				frFgtsAtraso.Enabled = False
		End Select
		
	End Sub
	
	''' <summary>
	''' Same rule as the FGTS option, for the GRPS late-payment date.
	''' </summary>
	Private Sub opIndRecGrps_Click(ByRef Index As Short)
		
		Select Case Index
			Case 1
				frGrpsAtraso.Enabled = True
				txeDtRecGrps.SetFocus()
			Case Else
				txeDtRecGrps.Mask = ""
				txeDtRecGrps.Text = ""
				frGrpsAtraso.Enabled = False
		End Select
		
	End Sub
	
End Class
