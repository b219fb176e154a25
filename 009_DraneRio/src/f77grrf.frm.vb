' Sets up a form that prepares file generation: on load it gives several data objects the shared
' database connection, builds a six-column grid and the toolbar, and shows a reprocessing checkbox
' only if SELECAO_RESCISAO has the rscGeracaoGRRF column. Helper functions query FILIAL,
' PARAMETRO_FILIAL and PARAMETRO_EMPRESA and write their results into form-level fields
' (inscriptions, address parts, contact data, the vtFilial array) for other code to read. Each
' function returns 0 on success and -1 on failure, and sends runtime errors to oErr.CR_TrataErros,
' where result 4 retries the failing line and 5 skips it. Form_Load increments I_ProcGeracaoAtivo
' and Form_Unload decrements it, so the two must stay paired.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary


Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form
	
	'Bloqueia alterações em controles de tela quando o programa está sendo encerrado
	
	' Verificação da Coluna
	
	' Variáveis globais para evitar alterações erradas de tabs
	
	'--> Grava ocorrencia
	Private Function fGravaOccor() As Short
		Dim dssetocorr As Recordset
		Dim sqltmp As String
		Dim vlSeqlocorr As Short
		Dim i As Short
		
		On Error GoTo L1
		
		With oGrrOcor
			' Finds the first free sequence number. vlSeqlocorr starts at 0 and goes up while
			' MontaSet returns Retorno 0. For example, if sequences 0, 1 and 2 give 0 and sequence
			' 3 gives a nonzero value, the loop stops at 3.
			Do 
				.FaseProc = vrFaseProc
				.CodEmpresa = sCodEmp
				
				' Phase 1 reads its key fields from dsetmte and every other phase reads them from
				' dsetgro. The loop and the save below both depend on this choice.
				If vrFaseProc = 1 Then
					.NroFilial = dsetmte.Fields("mteNroFilial").Value
					.CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
					.NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
				Else
					.NroFilial = dsetgro.Fields("grtNroFilial").Value
					.CodTipoPessoa = dsetgro.Fields("pesTipoPessoa").Value
					.NroMatrExterno = dsetgro.Fields("pesMatrExterna").Value
				End If
				
				.NroSeql = vlSeqlocorr
				.MontaSet()
				If .Retorno = 0 Then
					vlSeqlocorr = vlSeqlocorr + 1
				Else
					Exit Do
				End If
			Loop 
			
			' Sets all key fields again, and adds CodPessoa, Ocorrencia and NroFilialAtu, before
			' Salva. Any vrFaseProc other than 1 is saved as phase 2.
			If vrFaseProc = 1 Then
				.FaseProc = 1
				.CodEmpresa = sCodEmp
				.NroFilial = dsetmte.Fields("mteNroFilial").Value
				.CodTipoPessoa = dsetmte.Fields("pesTipoPessoa").Value
				.CodPessoa = dsetmte.Fields("pesCodPessoa").Value
				.Ocorrencia = vrOcorrencia
				.NroFilialAtu = dsetmte.Fields("pesNroFilial").Value
				.NroMatrExterno = dsetmte.Fields("pesMatrExterna").Value
			Else
				.FaseProc = 2
				.CodEmpresa = sCodEmp
				.NroFilial = dsetgro.Fields("grtNroFilial").Value
				.CodTipoPessoa = dsetgro.Fields("pesTipoPessoa").Value
				.CodPessoa = dsetgro.Fields("grtCodPessoa").Value
				.Ocorrencia = vrOcorrencia
				.NroFilialAtu = dsetgro.Fields("pesNroFilial").Value
				.NroMatrExterno = dsetgro.Fields("pesMatrExterna").Value
			End If
			.NroSeql = vlSeqlocorr
			.Salva()
			If .Retorno <> 0 Then
				fGravaOccor = -1
			Else
				' lgOcorr becomes 1 only after a successful save. This marks that an occurrence
				' was written.
				lgOcorr = 1
				fGravaOccor = 0
			End If
		End With
		
L0: 
		If Not dssetocorr Is Nothing Then
			dssetocorr.Close()
		End If
		dssetocorr = Nothing
		
		Exit Function
		
L1: 
		' Result 4 retries the failing statement and 5 continues after it. Any other result
		' returns -1 and goes to cleanup at L0.
		i = oErr.CR_TrataErros(VB.Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")
		Select Case i
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGravaOccor = -1
		Resume L0
		Resume 
		
	End Function
	
	
	Private Sub cmdPLst_Click(ByRef Index As Short)
		Dim iRetorno As Short
		Dim sSql As String = ""
		
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		PL1.DBClasse = HSIS.BDClasse
		PL1.DBConexao = HSIS.BDConexao
		PL1.Tipo = CRPLst80.crEnumTipoPickList.crLista
		PL1.Indice = Index
		
		' Only indices 1 and 4 set a query. Any other index opens PL1 with the title, fields and
		' SQL it already holds.
		Select Case Index
			Case 1 ' Seleção
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crLista
				PL1.Titulo = "Identificação de Seleção"
				PL1.TituloCol2 = "Cód. Empresa"
				' Sql holds only the table list and WHERE clause, without SELECT or FROM. DISTINCT
				' in Campo1 collapses the repeated selection ids that the join with
				' MATRICULA_EXTERNA produces.
				PL1.Campo1 = "DISTINCT rscIdSelecao"
				PL1.Campo2 = "mteCodEmpresa"
				sSql = "SELECAO_RESCISAO, MATRICULA_EXTERNA "
				' Single quotes in the company code are doubled so the value stays inside its SQL
				' literal.
				sSql = sSql & " WHERE mteCodEmpresa='" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
				sSql = sSql & " AND mteCandidato=0"
				sSql = sSql & " AND mteCodPessoa=rscCodPessoa"
				' The competence is added as a bare number, so it is compared numerically with no
				' quotes.
				sSql = sSql & " AND rscCompetRescisao=" & CStr(llCompetencia)
				PL1.Sql = sSql
				PL1.SqlOrdCod = "ORDER BY rscIdSelecao ASC"
			Case 4 ' Grupo
				PL1.Tipo = CRPLst80.crEnumTipoPickList.crLista
				PL1.Titulo = "Grupos de Rubricas"
				PL1.Campo1 = "grpCodGrupo"
				PL1.Campo2 = "grpDenominacao"
				PL1.Sql = "GRUPO WHERE grpCodEmpresa='" & Replace(P_EmpRubrica, "'", "''") & "'"
				PL1.SqlOrdCod = "ORDER BY grpCodGrupo ASC"
		End Select
		
		PL1.Ativa()
		
	End Sub
	
	
	Private Sub cmdSelColTodos_Click() Handles cmdSelColTodos.Click
		Dim sI As Short
		
		' Selecionar todas
		For sI = 0 To lstColab.ListCount - 1
			lstColab.Selected(sI) = True
		Next sI
		
	End Sub
	
	
	Private Sub cmdSelTArea_Click() Handles cmdSelTArea.Click
		Dim sI As Short
		
		' Selecionar todas
		For sI = 0 To lstArea.ListCount - 1
			lstArea.Selected(sI) = True
		Next sI
		
	End Sub
	
	
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo L1
		
		' Only the "SAI" key acts. It closes the form and leaves before L0. Any other key falls
		' through to L0, which resets the mouse pointer.
		Select Case button.Key
			
			Case "SAI"
				Me.Close()
				Exit Sub
				
		End Select
		
L0: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L1: 
		Dim ilRetorno As Short
		' The error is shown to the user, and then the code resumes at L0 so the pointer is still
		' reset.
		ilRetorno = oErr.CR_ExibeErros(VB.Err.Number, VB.Err.Description, 16, "Operação", 0)
		Resume L0
		
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		Try
			Me.Icon = CR77LibView.FMDI.Icon
			Me.Top = 45
			Me.Left = 45
			SSTab1.Tab = 0 ' Seleção
			'CR_ProcGeracaoAtivo para "I"ncluir +=1
			I_ProcGeracaoAtivo = I_ProcGeracaoAtivo + 1
			Report1 = New CRRelMgr80.CRGerenciadorRelatorios
			CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
			CRTBAR1.CR_SetBarra("0")
			IdInicio = 0
			iAltGlobal = 1
			
			' Each data object gets the same connection and database class from HSIS. These must
			' be set before any MontaSet or Salva call on these objects.
			oGrrOcor = New oGrrfOcorr
			With oGrrOcor
				.BD = HSIS.BDConexao
				.TipoBanco = HSIS.BDClasse
			End With
			
			oGrrTrab = New oGrrfTrab
			With oGrrTrab
				.BD = HSIS.BDConexao
				.TipoBanco = HSIS.BDClasse
			End With
			
			oGrrf = New oGrrf
			'---> objeto com tabela principal
			With oGrrf
				.BD = HSIS.BDConexao
				.TipoBanco = HSIS.BDClasse
			End With
			'passa variaveis comuns pro CUs
			'(*LAYOUT* - não alterar senão for renomeada)
			With oEstCUs
				.BD = HSIS.BDConexao
				.TipoBanco = HSIS.BDClasse
			End With
			
			'Restringir o uso do flag Global
			If CR77Lib.oSegMgr.CR_Restricao = 0 Then
				chkGlobal.Enabled = True
			Else
				chkGlobal.Enabled = False
			End If
			sCodEmp = HSIS.CodEmpresa
			
			'Grid dos Colaboradores
			grCot.Cols = 6
			' The row count is the grid height divided by 230 and converted to Short. For example,
			' a height of 4600 gives 20 rows.
			grCot.Rows = grCot.Height / 230
			grCot.set_FixedAlignment(0, 2)
			grCot.set_FixedAlignment(1, 2)
			grCot.set_FixedAlignment(2, 2)
			grCot.set_FixedAlignment(3, 2)
			grCot.set_FixedAlignment(4, 2)
			grCot.set_FixedAlignment(5, 2)
			grCot.set_ColWidth(0, 1000)
			grCot.set_ColWidth(1, 4235)
			grCot.set_ColWidth(2, 800)
			grCot.set_ColWidth(3, 1300)
			grCot.set_ColWidth(4, 1300)
			grCot.set_ColWidth(5, 1000)
			
			sMontaCabec()
			
			' Verificação para desbloquear coluna rscGeracaoGRRF
			' (Caso o p_Attrib não tenha sido ajustado)
			If oModObj.CR_f77ExisteColunaTabela("SELECAO_RESCISAO", "rscGeracaoGRRF") Then
				bVerificaCol = True
				ChkReprocessado.Value = VBRUN.CheckBoxConstants.vbChecked
				ChkReprocessado.Visible = True
			Else
				bVerificaCol = False
				ChkReprocessado.Value = VBRUN.CheckBoxConstants.vbUnchecked
				ChkReprocessado.Visible = False
			End If
			
			' If the branch-group combo fails to load, message 260 is shown, generation is
			' disabled, and Exit Sub skips the report preview sizing below.
			If fCarregaGrpFilgrrf(cbGrpFil) = -1 Then
				oErr.CR_Msg(260, 16, "Crítica")
				cmdGeraGrrf.Enabled = False
				Exit Sub
			End If
			
			CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)
			
		Catch ex As Exception
			MessageBox.Show(CStr(Err.Number) & " - " & Err.Description)
		End Try
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
		' Resume Next lets every cleanup step run even if an earlier one fails. This keeps the
		' I_ProcGeracaoAtivo decrement from being skipped.
		On Error Resume Next
		
		MousePointer = VBRUN.MousePointerConstants.vbHourglass
		ChDrive(HSIS.Drive)
		
		'Destroi objetos
		dsetmte = Nothing
		dsetgrl = Nothing
		dsetgro = Nothing
		Report1 = Nothing
		
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		'CR_ProcGeracaoAtivo para "I"ncluir -=1
		I_ProcGeracaoAtivo = I_ProcGeracaoAtivo - 1
	End Sub
	
	'--> Pesquisa Filial de Pessoal
	Private Function fPesqFil(ByVal pTpFl As Short, ByVal PNroFilial As Short) As Short
		Dim sqltmp As String
		Dim dsetaux As Recordset
		Dim iRet As Short
		' This local copy hides the form field sCodEmp. It is filled from Me.sCodEmp below and
		' also goes into the error messages.
		Dim sCodEmp As String
		
		On Error GoTo L1
		
		' All output fields are cleared first, so a lookup that fails leaves them empty and never
		' holds a previous branch's data.
		sqltmp = ""
		NomeFilial = ""
		tipoFilial = ""
		rua = ""
		numero = ""
		complem = ""
		bairro = ""
		cidade = ""
		estado = ""
		cep = ""
		
		sCodEmp = Me.sCodEmp
		
		sqltmp = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		sqltmp = sqltmp & " AND filNroFilial = " & PNroFilial
		dsetaux = HSIS.BDConexao.Execute(sqltmp)
		' A missing branch returns -1 in both cases. The responsible branch (pTpFl = 1) shows
		' catalog message 378, and any other type shows a message with the type, company and
		' branch number.
		If dsetaux.EOF Then
			If pTpFl = 1 Then 'Filial Responsavel
				iRet = oErr.CR_Msg(378, 16, "Crítica")
				fPesqFil = -1
			Else
				VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! " & "grrf - PesquisaFilial " & pTpFl & " " & sCodEmp & "-" & PNroFilial, VB.MsgBoxStyle.Critical, "Crítica")
				fPesqFil = -1
			End If
		Else
			If dsetaux.EOF = False Then
				' When opTpProc(0) is selected, tipo_inscr picks the field: "1" reads
				' filCGCCompleto and any other value reads filCEINumero. tipoFilial stays empty in
				' this branch.
				If opTpProc(0).Value Then
					If tipo_inscr = "1" Then
						If pTpFl = 1 Then 'Filial Responsavel
							inscr_empr_resp = dsetaux.Fields("filCGCCompleto").Value
						Else
							inscr_empr = dsetaux.Fields("filCGCCompleto").Value
						End If
					Else
						If pTpFl = 1 Then 'Filial Responsavel
							inscr_empr_resp = dsetaux.Fields("filCEINumero").Value
						Else
							inscr_empr = dsetaux.Fields("filCEINumero").Value
						End If
					End If
				Else
					' Otherwise filCGCCompleto is used when it is non-null and not blank, and
					' tipoFilial becomes "1". If not, filCEINumero is used and tipoFilial becomes
					' "2".
					If Not VB6VariantMethods.IsNull6(dsetaux.Fields("filCGCCompleto").Value) AndAlso Trim(CStr(dsetaux.Fields("filCGCCompleto").Value)) <> "" Then
						If pTpFl = 1 Then 'Filial Responsavel
							inscr_empr_resp = dsetaux.Fields("filCGCCompleto").Value
						Else
							inscr_empr = dsetaux.Fields("filCGCCompleto").Value
						End If
						tipoFilial = "1"
					Else
						If pTpFl = 1 Then 'Filial Responsavel
							inscr_empr_resp = dsetaux.Fields("filCEINumero").Value
						Else
							inscr_empr = dsetaux.Fields("filCEINumero").Value
						End If
						tipoFilial = "2"
					End If
				End If
				NomeFilial = Trim(dsetaux.Fields("filNomeFilial").Value)
				'chamada ao CUs - carrega variaveis do Endereço
				'(*LAYOUT* - não alterar senão for renomeada)
				rua = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & dsetaux.Fields("filCodTipoLogradouro").Value, 0)
				rua &= " " & dsetaux.Fields("filEndRua").Value
				numero = Trim(dsetaux.Fields("filEndNumero").Value)
				complem = Trim(dsetaux.Fields("filEndComplem").Value)
				bairro = Trim(dsetaux.Fields("filEndBairro").Value)
				cidade = Trim(dsetaux.Fields("filEndCidade").Value)
				estado = Trim(dsetaux.Fields("filEndEstado").Value)
				cep = Trim(dsetaux.Fields("filEndCEP").Value)
			End If
			fPesqFil = 0
		End If
L0: 
		If Not dsetaux Is Nothing Then
			dsetaux.Close()
		End If
		dsetaux = Nothing
		sqltmp = ""
		Exit Function
L1: 
		iRet = oErr.CR_TrataErros(VB.Err.Number, ErrorToString(), 0, "" & "grrf - PesquisaFilial " & pTpFl & " " & sCodEmp & "-" & PNroFilial)
		Select Case iRet
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqFil = -1
		Resume L0
		
	End Function
	
	Private Function fPesqFilGrp(ByVal pGrpFil As String) As Short 'OK
		Dim SqlTmp As String
		Dim dsetaux As Recordset
		Dim iRet As Short
		Dim iCont As Short
		
		On Error GoTo L1
		
		SqlTmp = ""
		' First counts the branches whose parameter sequence 6 matches the group. This count sizes
		' vtFilial before it is filled.
		SqlTmp = "SELECT count(parFilNroFilial) AS NrFil FROM PARAMETRO_FILIAL WHERE"
		SqlTmp = SqlTmp & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		SqlTmp = SqlTmp & " AND parFilNroSequencial = 6"
		SqlTmp = SqlTmp & " AND parFilConteudoParam ='" & Replace(pGrpFil, "'", "''") & "'"
		
		dsetaux = HSIS.BDConexao.Execute(SqlTmp)
		
		Dim iQuant As Short
		
		If Not dsetaux.EOF Then
			iQuant = dsetaux.Fields("NrFil").Value
		End If
		' ReDim gives indexes 0 to iQuant, and filling starts at 1, so index 0 is never used. For
		' example, three branches give vtFilial(0 To 3) with data at 1, 2 and 3. If there are no
		' rows, iQuant stays 0.
		ReDim vtFilial(iQuant)
		dsetaux.Close()
		dsetaux = Nothing
		
		SqlTmp = "SELECT parFilNroFilial FROM PARAMETRO_FILIAL WHERE"
		SqlTmp = SqlTmp & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		SqlTmp = SqlTmp & " AND parFilNroSequencial = 6"
		SqlTmp = SqlTmp & " AND parFilConteudoParam ='" & Replace(pGrpFil, "'", "''") & "'"
		SqlTmp = SqlTmp & " ORDER BY parFilNroFilial"
		
		dsetaux = HSIS.BDConexao.Execute(SqlTmp)
		
		iCont = 0
		' Branch numbers are stored in ascending order because of the ORDER BY.
		Do While Not dsetaux.EOF
			iCont = iCont + 1
			vtFilial(iCont) = dsetaux.Fields("parFilNroFilial").Value
			dsetaux.MoveNext()
		Loop 
		
		fPesqFilGrp = 0
L0: 
		If Not dsetaux Is Nothing Then
			dsetaux.Close()
		End If
		dsetaux = Nothing
		SqlTmp = ""
		Exit Function
L1: 
		iRet = oErr.CR_TrataErros(VB.Err.Number, ErrorToString(), 0, "PesqGrupoFiliais")
		Select Case iRet
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqFilGrp = -1
		Resume L0
		
	End Function
	
	Private Function fPesqPrRmgEmp() As Short 'OK
		
		Dim sqltmp As String
		Dim dsetaux As Recordset
		Dim iRet As Short
		
		On Error GoTo L2
		
		sqltmp = ""
		' The outputs are cleared so the completeness check below sees "" for any parameter that
		' has no row.
		tipo_inscr = ""
		filial_resp = ""
		contato = ""
		Telefone = ""
		endEMail = ""
		simples = ""
		
		sqltmp = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		' Sequences 2 to 13 are fetched, but only 3, 4, 5, 6, 10 and 11 are read. The Select Case
		' ignores the rest.
		sqltmp = sqltmp & " AND parEmpNroSequencial > 1 AND parEmpNroSequencial < 14"
		
		dsetaux = HSIS.BDConexao.Execute(sqltmp)
		
		Do While Not dsetaux.EOF
			Select Case dsetaux.Fields("parEmpNroSequencial").Value
				Case 3
					tipo_inscr = Trim(dsetaux.Fields("parEmpConteudoParam").Value)
				Case 4
					' Sequence 4 must be non-null, numeric and at most 9999. For example, "0001"
					' passes and "12345" fails. A failure returns -1 through the cleanup at L1.
					If VB6VariantMethods.IsNull6(dsetaux.Fields("parEmpConteudoParam").Value) Then
						VB6Methods.MsgBox6("Informe o número de ordem da filial responsável no Parâmetro de Filial 4 (Ex.: 0001)! " & "Verifique.", VB.MsgBoxStyle.Critical, "Crítica")
						fPesqPrRmgEmp = -1
						GoTo L1
					Else
						If Not VB6Methods.IsNumeric6(dsetaux.Fields("parEmpConteudoParam").Value) Or Val(dsetaux.Fields("parEmpConteudoParam").Value) > 9999 Then
							VB6Methods.MsgBox6("Número de ordem da filial responsável no Parâmetro de Filial 4 inválido (Ex.: 0001)! " & "Verifique.", VB.MsgBoxStyle.Critical, "Crítica")
							fPesqPrRmgEmp = -1
							GoTo L1
						End If
					End If
					filial_resp = Trim(dsetaux.Fields("parEmpConteudoParam").Value)
				Case 5
					contato = Trim(dsetaux.Fields("parEmpConteudoParam").Value)
				Case 6
					Telefone = Trim(dsetaux.Fields("parEmpConteudoParam").Value)
				Case 10
					endEMail = Trim(dsetaux.Fields("parEmpConteudoParam").Value)
				Case 11
					simples = Trim(dsetaux.Fields("parEmpConteudoParam").Value)
			End Select
			dsetaux.MoveNext()
		Loop 
		
		' The e-mail address is not required. If any other needed parameter is empty, message 262
		' is shown and the function returns -1.
		If tipo_inscr = "" Or filial_resp = "" Or contato = "" Or Telefone = "" Or simples = "" Then
			'Incompletos, contactar Analista de Sistemas.
			iRet = oErr.CR_Msg(262, 16, "grrf")
			fPesqPrRmgEmp = -1
			If Not dsetaux Is Nothing Then
				dsetaux.Close()
			End If
			dsetaux = Nothing
			sqltmp = ""
			Exit Function
		End If
		
		fPesqPrRmgEmp = 0
L1: 
		If Not dsetaux Is Nothing Then
			dsetaux.Close()
		End If
		dsetaux = Nothing
		sqltmp = ""
		Exit Function
		
L2: 
		' This handler resumes at L1, which closes the recordset, because this function has no L0
		' label.
		iRet = oErr.CR_TrataErros(VB.Err.Number, ErrorToString(), 0, "grrf - PesquisaParEmp " & sCodEmp)
		Select Case iRet
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fPesqPrRmgEmp = -1
		Resume L1
		
	End Function
End Class
