' Sets up and runs a screen that gathers company and branch data before a generation step.
' Form_Load bumps a shared counter of active generation forms and disables a menu option.
' Form_Unload restores both. All the data objects are given the login session's connection and
' database class, and so are the direct queries in this form. The lookup functions copy database
' values into form-level fields and return 0 on success or -1 on failure, so callers must check
' the result before reading those fields. Tab and competence events load lists lazily and rebuild
' the grid.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
	Private Sub Form_Load() Handles MyBase.Load
		
		Dim sMetRat As String = ""
		
		Me.Icon = CR77LibView.FMDI.Icon
		Me.Top = 45
		Me.Left = 45
		
		
		' Menu option 4 stays disabled for as long as this form is open; Form_Unload turns it back
		' on.
		CType(MDIObteLorial.mnuOperOpc(4), System.Windows.Forms.ToolStripMenuItem).Enabled = False
		
		' Form_Unload subtracts 1, so every load must be matched by an unload or the shared count
		' drifts.
		CR77Lib.I_ProcGeracaoAtivo = CR77Lib.I_ProcGeracaoAtivo + 1
		
		
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		
		
		
		CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
		CRTBAR1.CR_MostraTitulo(False)
		CRTBAR1.CR_SetBarra("0")
		
		
		' A zero means the collaborator list on tab 4 has not been loaded yet; SSTab1_Click loads
		' it once and then sets this to 1.
		IdInicio = 0
		
		' Each data object is handed the same session connection and database class, so it runs
		' against the same database as this form's own queries.
		oRmgOcor = New oRemagOcorr
		With oRmgOcor
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		oRmgTrab = New oRemagTrabRateio
		With oRmgTrab
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		oRmgTrabLot = New o77RemagTrabLotac
		With oRmgTrabLot
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		oRmgLog = New oRemagLog
		With oRmgLog
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		oSefip = New DraneRio.oSefip
		With oSefip
			.BD = CR77LibLogin.HSIS.BDConexao
			.TipoBanco = CR77LibLogin.HSIS.BDClasse
		End With
		
		
		Dim bRet As Short
		' The return code is not checked. Val turns the option text into a number: " 1" gives 1
		' and " 2" gives 2, which also hides tab 7. Non-numeric text gives 0, leaving the caption
		' and tabs unchanged.
		bRet = CR77Lib.oFAD.CR_fGetOpcaoModulo(6, 8, sMetRat)
		iMetodoRateio = Val(Trim(sMetRat))
		If iMetodoRateio = 1 Then
			lblTipoRateio.Caption = lblTipoRateio.Caption & " - Lotação"
		ElseIf iMetodoRateio = 2 Then 
			lblTipoRateio.Caption = lblTipoRateio.Caption & " - GPS"
			SSTab1.TabVisible(7) = False
		End If
		
		' The global check box is usable only when the restriction level is exactly 0; any other
		' value disables it.
		If CR77Lib.oSegMgr.CR_Restricao = 0 Then
			chkGlobal.Enabled = True
		Else
			chkGlobal.Enabled = False
		End If
		
		'''' GPS
		sCodEmp = CR77LibLogin.HSIS.CodEmpresa
		
		sListaFilial()
		sListaLotacao()
		lbCodRec.Caption = ""
		
		'' Ajusta Interface
		grCot.Cols = 8
        ' The row count comes from the grid height divided by 230. A height of 4600 gives 20 rows;
        ' 4700 gives 20.43, which is implicitly rounded to 20.
        grCot.Rows = grCot.Height / 230
		grCot.FixedAlignment(0) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(1) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(2) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(3) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(4) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(5) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(6) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		grCot.FixedAlignment(7) = VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
		' The eight column widths add up to 9735.
		grCot.ColWidth(0) = 750
		grCot.ColWidth(1) = 3100
		grCot.ColWidth(2) = 625
		grCot.ColWidth(3) = 875
		grCot.ColWidth(4) = 1000
		grCot.ColWidth(5) = 1245
		grCot.ColWidth(6) = 1245
		grCot.ColWidth(7) = 895
		
		'' Monta Cabecalho
		sMontaCabec()
		sCarregaCdRec(lstCdRec)
		
		'' Grupos de Filiais
		If fCarregaGrpFilSefip(cbGrpFil) = - 1 Then
			' If loading the branch groups fails, message 260 is shown and the generate button is
			' disabled, so generation cannot start.
			CR77Lib.oErr.CR_Msg((260), 16, "Crítica")
			cmdGeraSefip.Enabled = False
		End If
		
	End Sub
	
	''' <summary>
	''' On Error Resume Next lets every restore step run even if an earlier one fails, so the menu
	''' and the counter are always put back.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		
		On Error Resume Next
		
		CType(MDIObteLorial.mnuOperOpc(4), System.Windows.Forms.ToolStripMenuItem).Enabled = True
		
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' Switches back to the drive recorded in the login session.
		ChDrive(CR77LibLogin.HSIS.Drive)
		
		dsetext = Nothing
		dsetmteI = Nothing
		dsetmteG = Nothing
		dsetrml = Nothing
		dsetrmo = Nothing
		dsetpff = Nothing
		Report1 = Nothing
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		' Balances the increment made in Form_Load.
		CR77Lib.I_ProcGeracaoAtivo = CR77Lib.I_ProcGeracaoAtivo - 1
	End Sub
	
	''' <summary>
	''' Called with pTpFl 1 it fills inscr_empr_resp; any other value fills inscr_empr. The address
	''' fields are blanked first, so a failed lookup never leaves a previous branch's data behind.
	''' </summary>
	Private Function fPesqFil(ByVal pTpFl As Short, ByVal pNroFilial As Short) As Short
		
		Dim sSQL As String
		Dim nSQL As Short
		Dim shdlSQL As ADODB.Recordset : sSQL = ""
		Dim nComConta As Short: Dim sEmpresa As String: sEmpresa = ""
		
		On Error GoTo Trata_Erro
		NomeFilial = ""
		tipoFilial = ""
		rua = ""
		numero = ""
		complem = ""
		bairro = ""
		cidade = ""
		estado = ""
		cep = ""
		
		sEmpresa = sCodEmp
		
		'' Ler dados da FILIAL
		sSQL = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(sEmpresa, "'", "''") & "'"
		' The company code is quoted with its apostrophes doubled, while the branch number is
		' appended as a bare number.
		sSQL = sSQL & " AND filNroFilial = " & pNroFilial
		shdlSQL = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
		
		' A missing branch with pTpFl 1 shows catalog message 378. Otherwise a message is built
		' from the type, company and branch number. Both paths return -1.
		If shdlSQL.EOF Then '-N Existe Filial pNroFilial
			If pTpFl = 1 Then
				nComConta = CR77Lib.oErr.CR_Msg((378), 16, "Crítica")
				fPesqFil = -1
			Else
				VBLibrary.VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! " & "SEFIP - PesquisaFilial " & pTpFl & " " & sEmpresa & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
				fPesqFil = -1
			End If
		Else 
			If Not shdlSQL.EOF Then
				' When the first process option is selected, tipo_inscr "1" picks the CGC column
				' and anything else picks CEI, so fPesqPrRmgEmp must already have set tipo_inscr.
				' tipoFilial stays empty on this path.
				If (opTpProc(0).Value) Then ''Origem
					If (tipo_inscr = "1") Then
						If (pTpFl = 1) Then
							inscr_empr_resp = shdlSQL.Fields("filCGCCompleto").Value
						Else
							inscr_empr = shdlSQL.Fields("filCGCCompleto").Value
						End If
					Else
						If (pTpFl = 1) Then
							inscr_empr_resp = shdlSQL.Fields("filCEINumero").Value
						Else
							inscr_empr = shdlSQL.Fields("filCEINumero").Value
						End If
					End If
				Else ''Recolhimento
					' Otherwise the CGC is used when it is neither Null nor blank, and tipoFilial
					' is set to "1". Failing that, the CEI is used and tipoFilial is "2".
					If Not VBLibrary.VB6VariantMethods.IsNull6(shdlSQL.Fields("filCGCCompleto").Value) AndAlso Trim(shdlSQL.Fields("filCGCCompleto").Value) <> "" Then
						If (pTpFl = 1) Then
							inscr_empr_resp = shdlSQL.Fields("filCGCCompleto").Value
						Else
							inscr_empr = shdlSQL.Fields("filCGCCompleto").Value
						End If
						tipoFilial = "1"
					Else
						If (pTpFl = 1) Then
							inscr_empr_resp = shdlSQL.Fields("filCEINumero").Value
						Else
							inscr_empr = shdlSQL.Fields("filCEINumero").Value
						End If
						tipoFilial = "2"
					End If
				End If
				
				NomeFilial = Trim(shdlSQL.Fields("filNomeFilial").Value)
				' The street line is the TPLOGRAD description for the branch's street-type code,
				' followed by the street name. Prefixing "" turns a Null code into text.
				rua = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & shdlSQL.Fields("filCodTipoLogradouro").Value, 0)
				rua = rua & " " & shdlSQL.Fields("filEndRua").Value
				numero = Trim("" & shdlSQL.Fields("filEndNumero").Value)
				complem = Trim("" & shdlSQL.Fields("filEndComplem").Value)
				bairro = Trim("" & shdlSQL.Fields("filEndBairro").Value)
				cidade = Trim("" & shdlSQL.Fields("filEndCidade").Value)
				estado = Trim("" & shdlSQL.Fields("filEndEstado").Value)
				cep = Trim("" & shdlSQL.Fields("filEndCEP").Value)
			End If
			
			fPesqFil = 0
		End If
		
Sai: 
		' Sai is reached on both the normal and the error path, so the recordset is always closed.
		If Not shdlSQL Is Nothing Then shdlSQL.Close()
		shdlSQL = Nothing
		
		sSQL = ""
		Exit Function
		
Trata_Erro: 
		' A handler result of 4 retries the failing statement and 5 skips it. Any other result
		' returns -1 through Sai. The other lookup functions follow the same pattern.
		nComConta = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SEFIP - PesquisaFilial " & pTpFl & " " & sEmpresa & "-" & pNroFilial)
		Select Case nComConta
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqFil = -1 : Resume Sai
		
	End Function
	
	''' <summary>
	''' Uses two queries: the first counts the group's branches, the second lists them. vtFilial is
	''' sized to the count and filled from index 1, so index 0 is unused. With 3 branches it spans
	''' 0..3 and holds entries 1..3.
	''' </summary>
	Private Function fPesqFilGrp(ByVal pGrpFil As Object) As Short
		
		Dim sSQL As String : Dim nSQL As Short
		Dim shdlSQL As ADODB.Recordset : sSQL = ""
		Dim nComConta As Short
		Dim nRegs As Short
		Dim ix As Short
		
		On Error GoTo Trata_Erro
		
		sSQL = "SELECT count(parFilNroFilial) AS NrFil FROM PARAMETRO_FILIAL WHERE"
		sSQL = sSQL & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		' Sequence 6 rows whose content matches the group code mark the branches that belong to
		' that group.
		sSQL = sSQL & " AND parFilNroSequencial = 6"
		sSQL = sSQL & " AND parFilConteudoParam ='" & Replace("" & pGrpFil, "'", "''") & "'"
		
		nRegs = 0
		shdlSQL = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
		If Not shdlSQL.EOF Then
			nRegs = shdlSQL.Fields("NrFil").Value
		End If
		
		' ReDim without Preserve discards the previous group's branches.
		ReDim vtFilial(nRegs)
		
		sSQL = "SELECT parFilNroFilial FROM PARAMETRO_FILIAL WHERE"
		sSQL = sSQL & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		sSQL = sSQL & " AND parFilNroSequencial = 6"
		sSQL = sSQL & " AND parFilConteudoParam ='" & Replace("" & pGrpFil, "'", "''") & "'"
		sSQL = sSQL & " ORDER BY parFilNroFilial"
		If Not shdlSQL Is Nothing Then shdlSQL.Close()
		shdlSQL = Nothing
		
		shdlSQL = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
		ix = 0
		Do While Not shdlSQL.EOF
			ix = ix + 1
			vtFilial(ix) = shdlSQL.Fields("parFilNroFilial").Value
			shdlSQL.MoveNext()
		Loop 
		
		fPesqFilGrp = 0
Sai: 
		If Not shdlSQL Is Nothing Then shdlSQL.Close()
		shdlSQL = Nothing
		
		sSQL = ""
		Exit Function
		
Trata_Erro: 
		nComConta = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "PesqGrupoFiliais")
		Select Case nComConta
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqFilGrp = -1 : Resume Sai
		
	End Function
	
	''' <summary>
	''' Reads company parameters 2 to 13 but keeps only 3, 4, 5, 6 and 10 to 13; values 2, 7, 8 and
	''' 9 are ignored. The fields are blanked first, so a missing row leaves them empty.
	''' </summary>
	Private Function fPesqPrRmgEmp() As Short
		
		Dim sSQL As String : Dim nSQL As Short
		Dim shdlSQL As ADODB.Recordset : sSQL = ""
		Dim nComConta As Short: Dim sEmpresa As String : sEmpresa = ""
		Dim Seq As Object
		
		On Error GoTo Trata_Erro
		
		tipo_inscr = ""
		filial_resp = ""
		contato = ""
		telefone = ""
		endEMail = ""
		simples = ""
		TpInscrFornecFolha = ""
		InscrFornecFolha = ""
		
		'' Ler PARAMETROS da EMPRESA (= parEmpNroSequencial 3-13)
		sSQL = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		sSQL = sSQL & " AND parEmpNroSequencial > 1 AND parEmpNroSequencial < 14"
		shdlSQL = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
		Do While Not shdlSQL.EOF
			
			Select Case shdlSQL.Fields("parEmpNroSequencial").Value
				Case 3
					tipo_inscr = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 4
					filial_resp = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 5
					contato = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 6
					telefone = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 10
					endEMail = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 11
					simples = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 12
					TpInscrFornecFolha = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
				Case 13
					InscrFornecFolha = Trim(shdlSQL.Fields("parEmpConteudoParam").Value)
			End Select
			
			shdlSQL.MoveNext()
		Loop 
		
		' Every field except endEMail is required; a blank e-mail still passes. Any other gap
		' shows message 262 and returns -1.
		If (tipo_inscr = "" Or filial_resp = "") Or (contato = "" Or telefone = "") Or (simples = "") Or (TpInscrFornecFolha = "" Or InscrFornecFolha = "") Then
			nComConta = CR77Lib.oErr.CR_Msg((262), 16, "SEFIP")
			fPesqPrRmgEmp = -1 : GoTo Sai
		End If
		
		fPesqPrRmgEmp = 0
		
Sai: 
		If Not shdlSQL Is Nothing Then shdlSQL.Close()
		shdlSQL = Nothing
		
		sSQL = ""
		Exit Function
		
Trata_Erro: 
		nComConta = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SEFIP - PesquisaParEmp " & sCodEmp)
		Select Case nComConta
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqPrRmgEmp = -1 : Resume Sai
		
	End Function
	
	''' <summary>
	''' Reads branch parameters 1 to 8 but uses only 1, 2, 3, 7 and 8. All five must be non-blank,
	''' or message 261 is shown and -1 is returned.
	''' </summary>
	Private Function fPesqPrRmgFil(ByVal pNroFilial As Object) As Short
		
		Dim sSQL As String
		Dim nSQL As Short
		Dim shdlSQL As ADODB.Recordset : sSQL = ""
		Dim nComConta As Short: Dim sEmpresa As String : sEmpresa = ""
		Dim Seq As Short
		
		On Error GoTo Trata_Erro
		
		cod_empcef = ""
		cod_central = ""
		cod_ativ = ""
		alt_ender = ""
		alt_CNAE = ""
		
		sEmpresa = sCodEmp
		
		'' Ler PARAMETROS da FILIAL SEDE (= ParFilNroSequencial 1-3)
		'' e Indicadores de não alterar endereços (7) e CNAE (8)
		sSQL = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sEmpresa, "'", "''") & "'"
		sSQL = sSQL & " AND parFilNroFilial = " & pNroFilial
		sSQL = sSQL & " AND parFilNroSequencial > 0 AND parFilNroSequencial < 9" '4-ocorr 5-adto-ferias
		shdlSQL = CR77LibLogin.HSIS.BDConexao.Execute(sSQL)
		Do While Not shdlSQL.EOF
			
			Select Case shdlSQL.Fields("ParFilNroSequencial").Value
				Case 1
					cod_empcef = Trim(shdlSQL.Fields("parFilConteudoParam").Value)
				Case 2
					cod_central = Trim(shdlSQL.Fields("parFilConteudoParam").Value)
				Case 3
					cod_ativ = Trim(shdlSQL.Fields("parFilConteudoParam").Value)
				Case 7
					alt_ender = Trim(shdlSQL.Fields("parFilConteudoParam").Value)
				Case 8
					alt_CNAE = Trim(shdlSQL.Fields("parFilConteudoParam").Value)
			End Select
			
			shdlSQL.MoveNext()
		Loop 
		
		If (cod_empcef = "" Or cod_central = "") Or (cod_ativ = "") Or (alt_ender = "") Or (alt_CNAE = "") Then
			nComConta = CR77Lib.oErr.CR_Msg((261), 16, "SEFIP")
			fPesqPrRmgFil = -1 : GoTo Sai
		End If
		
		fPesqPrRmgFil = 0
		
Sai: 
		If Not shdlSQL Is Nothing Then shdlSQL.Close()
		shdlSQL = Nothing
		
		sSQL = ""
		Exit Function
		
Trata_Erro: 
		nComConta = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "SEFIP - PesquisaParFilial  " & sEmpresa & "-" & pNroFilial)
		Select Case nComConta
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqPrRmgFil = -1 : Resume Sai
		
	End Function
	
	''' <summary>
	''' Only rows whose column 0 is non-blank react. The current column is restored after column 0
	''' has been read.
	''' </summary>
	Private Sub grCot_Click() Handles grCot.Click
		
		Dim nLinha As Short
		Dim nColuna As Short
		
		nLinha = grCot.Row
		nColuna = grCot.Col
		grCot.Col = 0
		
		If Trim(grCot.Text) <> "" Then
			grCot.Col = nColuna
			' Columns 2 to 4 toggle between blank and a bold red "X"; clearing an existing mark is
			' always allowed.
			If nColuna >= 2 And nColuna <= 4 Then
				If Trim(grCot.Text) <> "" Then
					grCot.Text = ""
				Else
					' Columns 3 and 4 can be marked only when the competence ends in "12" and
					' chkRec13Sal is unchecked. For example, a competence ending in "11" shows
					' message 549 and leaves the cell blank.
					If (Microsoft.VisualBasic.Right(Me.txeCompet.ClipText, 2) <> "12" Or chkRec13Sal.Value = VBRUN.CheckBoxConstants.vbChecked) AndAlso (nColuna >= 3 And nColuna <= 4) Then
						CR77Lib.oErr.CR_Msg((549), 16, "Crítica")
						Exit Sub
					End If
					If Trim(grCot.Text) <> "" Then
						grCot.Text = ""
					Else
						grCot.CellFontBold = True
						grCot.CellForeColor = VBLibrary.VB6Support.FromOleColor6(QBColor(12))
						grCot.Text = "X"
					End If
				End If
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' Option 1 enables the late-payment frame and focuses its date. Every other option clears the
	''' date's mask and text and disables the frame.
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
	''' Does the same for the GRPS late-payment date.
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
	
	''' <summary>
	''' Indice selects which field receives the picklist's first return value; index 0 also puts the
	''' second value in the description label. The pointer is reset whether or not a value was
	''' chosen.
	''' </summary>
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		If Status = True Then
			Select Case Indice
				Case 0
					txCodRec.Text = PL1.Retorno1
					lbCodRec.Caption = PL1.Retorno2
				Case 1
					txCategTra.Text = PL1.Retorno1
				Case 2
					txOcorrencia.Text = PL1.Retorno1
			End Select
		End If
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	''' <summary>
	''' Sends picklist errors to the common handler with style 16 and clears the hourglass pointer.
	''' </summary>
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
		CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		
		' Tab 2 reloads the payroll list whenever fFolhasCarregadas is false. Tab 4 loads
		' collaborators only once per form instance, because nothing here resets IdInicio.
		If SSTab1.Tab = 2 Then
			If Not fFolhasCarregadas Then
				sBuscaFolhas()
			End If
		ElseIf SSTab1.Tab = 4 Then 
			If IdInicio = 0 Then
				sCarregaColab(lstColab)
				IdInicio = 1
			End If
		End If
		
	End Sub
	
	'-Mudou competencia - atualiza Carga Horária do grid
	Private Sub txeCompet_Change() Handles txeCompet.Change
		' Clearing the flag makes tab 2 reload its payroll list for the new competence. The grid
		' is wiped and its header rebuilt.
		fFolhasCarregadas = False
		grCot.Clear()
		sMontaCabec()
	End Sub
	
End Class
