' Lists, for one branch and one year-month period, the records held by an o77EsoContrSindPatr
' object in a seven-column grid, and lets the user add, edit or delete them. The period is kept
' both as "yyyy/mm" text in txeCompet and as the integer llCompetencia (yyyymm), and the arrow
' buttons step it and reload the grid. A grid click copies that row's date and sequence into the m
' fields, which the edit and delete toolbar actions then use. Form_Load must run first, because it
' connects the data object to the session database and loads the CNPJ mask used by the grid.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CR77Lib = DraneRio.CR77Lib
Imports CR77LibLogin = DraneRio.CR77LibLogin
Imports CR77LibView = DraneRio.CR77LibView
Imports DraneRio.L_LIB
Imports VBLibrary

Friend Class f77EsoContrSindPatronal
	Inherits VBLibrary.VB6Form
	
	'objetos internos
	Dim oEsoContSindPatr As New o77EsoContrSindPatr
	
	''' <summary>
	''' Holds the period as "yyyymm" text with no day, for example "202403", and is kept in step
	''' with llCompetencia.
	''' </summary>
	Dim lsDtCompet As String = "" 'competencia expandida com dia
	''' <summary>
	''' The same period as an integer, for example 202403; it filters sMostraGrid and is passed to
	''' the edit form and to the delete.
	''' </summary>
	Dim llCompetencia As Integer 'variavel de competencia
	Dim iAno As Short
	Dim iMes As Short
	''' <summary>
	''' iDia is used only as the index when searching the branch list in Form_Load.
	''' </summary>
	Dim iDia As Short
	
	''' <summary>
	''' The branch currently chosen; it changes only in cbFilial_Click and filters the grid.
	''' </summary>
	Dim iNroFilial As Short
	''' <summary>
	''' The m fields describe the last grid row clicked: branch, date text as shown in the grid, and
	''' sequence. EDITA and EXCLUI use them, so they keep their old values until another row is
	''' clicked.
	''' </summary>
	Dim mNroFilial As Short
	Dim mDtRecolhCS As String
	Dim mNroSeq As Integer
	''' <summary>
	''' Branch number read from eSocial company parameter 1 in Form_Load.
	''' </summary>
	Dim iFilialResp As Short
	
	'variaveis de mascara de cnpj
	Dim CGCFormat As String = ""
	''' <summary>
	''' cgcmask and CGCFormat are filled by CR_fGetMascEdicao in Form_Load; CGCFormat formats the
	''' CNPJ column.
	''' </summary>
	Dim cgcmask As String = ""
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	Private Sub cbFilial_Click() Handles cbFilial.Click
		' ItemData holds the branch number for each list entry, as loaded by CR_sCarregaFiliais.
		iNroFilial = cbFilial.ItemData(cbFilial.ListIndex)
	End Sub
	
	
	Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
		Call sMostraGrid()
	End Sub
	
	Private Sub cmdSP1Dir_Click() Handles cmdSP1Dir.Click
		
		
		' Period text "2024/12" gives Left 4 "2024" and Right 2 "12", so 202412.
		llCompetencia = CInt(VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2))
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		iAno = CShort(VB.Left(lsDtCompet, 4))
		iMes = CShort(VB.Right(lsDtCompet, 2))
		
		' The month runs from 1 to 13 before it wraps. From 2024/12 the result shows "2024/13".
		' From 2024/13 the month becomes 14, resets to 1 and the year goes to 2025, giving
		' "2025/01".
		iMes = iMes + 1
		If iMes > 13 Then
			iMes = 1
			iAno = iAno + 1
		End If
		
		txeCompet.Text = iAno & "/" & VB6Methods.Format6(iMes, "0#", 0, 0)
		
		' Recomputed from the new text, so both fields match what the grid search will use.
		llCompetencia = CInt(VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2))
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		
		Call cmdBuscaFolhas_Click()
		
	End Sub
	
	Private Sub cmdSp1Esq_Click() Handles cmdSp1Esq.Click
		
		
		llCompetencia = CInt(VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2))
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		iAno = CShort(VB.Left(lsDtCompet, 4))
		iMes = CShort(VB.Right(lsDtCompet, 2))
		
		' Mirrors the forward step. From 2025/01 the month goes to 0, becomes 13 and the year
		' becomes 2024, giving "2024/13".
		iMes = iMes - 1
		If iMes < 1 Then
			iMes = 13
			iAno = iAno - 1
		End If
		
		txeCompet.Text = iAno & "/" & VB6Methods.Format6(iMes, "0#", 0, 0)
		
		llCompetencia = CInt(VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2))
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		
		Call cmdBuscaFolhas_Click()
		
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		' Any error shows a message and resumes at L5, which restores the mouse pointer.
		On Error GoTo L6
		
		Select Case button.Key
			
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "INCLUI"
				' After the privilege check, passes the period and the chosen branch with an empty
				' date, sequence 0 and mode 1, then shows the edit form modally. The toolbar goes
				' back to original mode once that form closes.
				If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CtSindPatr, CRSegMgr80.crEnumPrivilegios.crPrivPodeIncluir, 0) Then Exit Sub
				
				Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				P_grpCompet = llCompetencia
				P_grpCompetTx = txeCompet.Text
				f77EsoContrSindPatronalEdita.CR_Competencia = llCompetencia
				f77EsoContrSindPatronalEdita.CR_NroFilial = iNroFilial
				f77EsoContrSindPatronalEdita.CR_DtRecolhCS = ""
				f77EsoContrSindPatronalEdita.CR_NroSeq = 0
				f77EsoContrSindPatronalEdita.CR_ModoOperacao = 1
				f77EsoContrSindPatronalEdita.Show(1, Nothing)
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crModoOriginal)
				
			' Same as INCLUI, but passes the clicked row's branch, date and sequence with mode 2.
			Case "EDITA"
				If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CtSindPatr, CRSegMgr80.crEnumPrivilegios.crPrivPodeIncluir, 0) Then Exit Sub
				
				Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
				
				P_grpCompet = llCompetencia
				P_grpCompetTx = txeCompet.Text
				f77EsoContrSindPatronalEdita.CR_Competencia = llCompetencia
				f77EsoContrSindPatronalEdita.CR_NroFilial = mNroFilial
				f77EsoContrSindPatronalEdita.CR_DtRecolhCS = mDtRecolhCS
				f77EsoContrSindPatronalEdita.CR_NroSeq = mNroSeq
				f77EsoContrSindPatronalEdita.CR_ModoOperacao = 2
				f77EsoContrSindPatronalEdita.Show(1, Nothing)
				
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crModoOriginal)
				
			Case "EXCLUI"
				If Not CR77Lib.CR_f76ChecaUsrPriv(P_Priv.CtSindPatr, CRSegMgr80.crEnumPrivilegios.crPrivPodeExcluir, 0) Then Exit Sub
				' Deletion proceeds only when the confirmation returns 6.
				Select Case CR77Lib.oErr.CR_Msg(12, 292, "Exclusão")
					Case 6
						
						With oEsoContSindPatr
							
							.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
							.NroFilial = mNroFilial
							.Competencia = llCompetencia
							.DtRecolhCS = mDtRecolhCS
							.NroSeq = mNroSeq
							.Exclui()
							' The audit entry and toolbar reset happen only when Exclui leaves
							' Retorno at 0. The S-1300 call below runs in either case.
							If .Retorno = 0 Then
								'registra log
								CR77Lib.oAudit.CR_Registra("Contribuição Sindical Patronal-eSocial/Exclui/Filial: " & mNroFilial & " Compet.: " & llCompetencia & " Data Recolhimento.: " & mDtRecolhCS & " Nro.Seq.:" & mNroSeq)
								CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crModoOriginal)
							End If
						End With
						
						Call CR77Lib.oModObj.CR_f77CtrGerEventoAlt("S-1300")
						
				End Select
				
			' Reloads the grid and puts the toolbar back in the same state Form_Load sets.
			Case "CANCELA"
				Call sMostraGrid()
				Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
				CRTBAR1.CR_SetBarra("1220200")
		End Select
		
L5: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L6: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume L5
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		Icon = CR77LibView.FMDI.Icon
		Top = 10
		Left = 10
		
		CRTBAR1.CR_ModeloNovo = True
		CRTBAR1.CR_SetBarra("1220200")
		
		'------------------------------------------------------------------------------------------------
		'conexões com DB
		'------------------------------------------------------------------------------------------------
		
		
		oEsoContSindPatr.BDConexao = CR77LibLogin.HSIS.BDConexao
		oEsoContSindPatr.BDClasse = CR77LibLogin.HSIS.BDClasse
		
		
		' Starts at the current month, so March 2024 gives "2024/03" and 202403.
		iMes = Month(Today)
		iAno = Year(Today)
		txeCompet.Text = CStr(iAno) & "/" & VB6Methods.Format6(iMes, "0#", 0, 0)
		llCompetencia = CInt(CStr(iAno) & VB6Methods.Format6(iMes, "0#", 0, 0))
		lsDtCompet = CStr(iAno) & VB6Methods.Format6(iMes, "0#", 0, 0)
		
		
		' A positive result from the mask lookup shows a message, reduces the toolbar and exits,
		' leaving the grid neither set up nor loaded.
		Select Case CR77Lib.oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat)
			Case Is > 0
				Call CR77Lib.oErr.CR_Msg(30, 64, "Crítica")
				CRTBAR1.CR_SetBarra("0")
				Exit Sub
		End Select
		
		
		grCot.Cols = 7
		' One row for each 220 units of grid height, so empty rows fill the visible area.
		grCot.Rows = grCot.Height / 220
		
		grCot.FixedAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		grCot.FixedAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
		
		grCot.ColWidth(0) = 1300
		grCot.ColWidth(1) = 1000
		grCot.ColWidth(2) = 1900
		grCot.ColWidth(3) = 3000
		grCot.ColWidth(4) = 3000
		grCot.ColWidth(5) = 1800
		grCot.ColWidth(6) = 1800
		
		grCot.Row = 0
		grCot.Col = 0
		grCot.Text = "Dt.Pagto."
		
		grCot.Col = 1
		grCot.Text = "Nro.Seql."
		
		grCot.Col = 2
		grCot.Text = "CNPJ"
		
		grCot.Col = 3
		grCot.Text = "Nome Sindicato"
		
		grCot.Col = 4
		grCot.Text = "Tipo Contribuição"
		
		grCot.Col = 5
		grCot.Text = "Valor Contribuição"
		
		grCot.Col = 6
		grCot.Text = "Valor Encargos"
		
		Call CR77Lib.oModObj.CR_sCarregaFiliais(cbFilial, 2)
		' The responsible branch is selected and the list locked only if that branch appears in
		' the list; otherwise the list stays free.
		iFilialResp = Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))
		For iDia = 0 To cbFilial.ListCount - 1
			If cbFilial.ItemData(iDia) = iFilialResp Then
				cbFilial.ListIndex = iDia
				cbFilial.Enabled = False
				Exit For
			End If
		Next iDia
		
		' Fills the grid for the default period.
		Call cmdBuscaFolhas_Click()
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		On Error Resume Next
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	Private Sub sMostraGrid()
		
		'---------------------------------------------------------------
		'rotina que exibe os dados na tela
		'---------------------------------------------------------------
		
		On Error GoTo L0
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		With grCot
			' Setting Rows to 1 drops all data rows but keeps the header. Restoring the
			' height-based count then leaves blank rows.
			.Rows = 1
			.Rows = .Height / 220
		End With
		
		'inicializa a conta de ocorrencia de registro
		Dim liLinha As Short
		liLinha = 1
		
		With oEsoContSindPatr
			
			.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
			.NroFilial = iNroFilial
			.Competencia = llCompetencia
			' MontaSet opens the query for company, branch and period. Each LeProximo advances it,
			' and the loop ends when Retorno is not 0.
			.TotalSet = True
			.MontaSet()
			
			
		End With
		
		With oEsoContSindPatr
			
			While .Retorno = 0
				
				grCot.Row = liLinha
				
				grCot.Col = 0
				grCot.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = VB6Methods.Format6(.DtRecolhCS, "dd/mm/yyyy", 0, 0)
				
				grCot.Col = 1
				grCot.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .NroSeq
				
				grCot.Col = 2
				grCot.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				grCot.Text = VB6Methods.Format6(.CnpjSindic, CGCFormat, 0, 0)
				
				grCot.Col = 3
				grCot.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom
				grCot.Text = .NomeSindic
				
				grCot.Col = 4
				grCot.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignCenterBottom
				' Codes 1 to 4 get a label; any other value leaves the cell blank.
				Select Case .TpContribSind
					Case 1
						grCot.Text = "1-Contribuição Sindical Compulsória"
					Case 2
						grCot.Text = "2-Contribuição Associativa"
					Case 3
						grCot.Text = "3-Contribuição Assistencial"
					Case 4
						grCot.Text = "4-Contribuição Confederativa"
					Case Else
						grCot.Text = ""
				End Select
				
				
				grCot.Col = 5
				grCot.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				grCot.Text = VB6Methods.Format6(.VlrContribSind, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 6
				grCot.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignRightCenter
				grCot.Text = VB6Methods.Format6(.VlrEncContrSind, "###,###,###,##0.00", 0, 0)
				
				liLinha = liLinha + 1
				' Adds a row whenever the next write would fall past the last row, so the list can
				' grow beyond the visible rows.
				If liLinha > grCot.Rows - 1 Then grCot.Rows = liLinha + 1
				
				.LeProximo()
				
			End While
			
		End With 
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L0: 
		' A handler result of 5 resumes at the next statement and keeps filling the grid; any
		' other result stops the fill and resets the pointer.
		Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
			Case 5
				Resume Next
		End Select
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	Private Sub grCot_Click() Handles grCot.Click
		
		grCot.Col = 0
		' A blank first column marks an empty row, so clicking it changes no selection.
		If Trim(grCot.Text) <> "" Then
			mNroFilial = iNroFilial
			grCot.Col = 0
			mDtRecolhCS = grCot.Text
			
			grCot.Col = 1
			' The sequence text is converted to an integer implicitly, which Option Strict Off
			' allows.
			mNroSeq = grCot.Text
			
			grCot.Col = 0
			' Highlights the whole row and sets the toolbar for a selected record.
			grCot.ColSel = grCot.Cols - 1
			CRTBAR1.CR_SetBarra("2110100")
		End If
		
	End Sub
	
	Private Sub grCot_DblClick() Handles grCot.DblClick
		On Error GoTo L1
		
		grCot.Col = 0
		If Trim(grCot.Text) <> "" Then
			Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' Acts only on a non-empty row and asks the toolbar for detail mode; errors go to
			' CR_TrataErros, and the pointer is then reset.
			CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crModoDetalhe)
		End If
L0: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L1: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
		Resume L0
	End Sub
	
	Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
		
	End Sub
	
	Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
		
	End Sub
End Class
