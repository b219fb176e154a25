' Lists one month's production-sale records for a GPS code in the grid grCot, with column totals,
' and lets the user add, edit or delete records from the toolbar. The caller sets CR_CodGps and
' CR_DenGps before the form loads, and Form_Load loads the edit masks, builds the grid and fills
' it for the current month. The arrow buttons move the competence one month and refill the grid
' through sMostraGrid. A grid click stores the selected record's key in the m-prefixed fields,
' which the toolbar handler then passes to the edit form or to the business object for deletion.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.Compatibility
Imports VBLibrary.MSFlexGridLib
Imports VBLibrary.Constants
Imports VBLibrary.VB6Methods


Partial Friend Class f77EsoGpsComProducao
	Inherits VBLibrary.VB6Form
	''' <summary>
	''' One business object serves both the grid fill (MontaSet, then LeProximo until Retorno is
	''' nonzero) and deletion, so it holds the cursor state of whichever call ran last.
	''' </summary>
	Dim oEsoGpsCmPrd As New DraneRio.o77EsoGpsComProducao
	
	''' <summary>
	''' Running sums for the seven money columns, reset at the start of every sMostraGrid and
	''' written to the totals row.
	''' </summary>
	Dim Total1, Total2, Total3, Total4, Total5, Total6, Total7 As Double
	Dim lsDtCompet As String = String.Empty
	''' <summary>
	''' Competence as year and month digits. Assigning the concatenated text lets implicit
	''' conversion turn year Y with month 03 into the Integer Y*100+3.
	''' </summary>
	Dim llCompetencia As Integer
	Dim iAno, iMes, iDia As Short
	
	'PARAMETROS DE EXECUCAO
	Dim mCodGPS As Short
	''' <summary>
	''' Write-only; set before showing the form, because Form_Load puts it in the caption and every
	''' query and deletion filters on it.
	''' </summary>
	Public WriteOnly Property CR_CodGps() As Short
		Set(value As Short)
			mCodGPS = value
		End Set
	End Property
	Dim mDenGps As String = String.Empty
	Public WriteOnly Property CR_DenGps() As String
		Set(value As String)
			mDenGps = value
		End Set
	End Property
	
	Dim CeiFormat As String = String.Empty
	Dim CEImask As String = String.Empty
	Dim CGCFormat As String = String.Empty
	Dim cgcmask As String = String.Empty
	Dim CPFFormat As String = String.Empty
	Dim CPFMask As String = String.Empty
	
	''' <summary>
	''' Key of the grid row last clicked. It is set only in grCot_Click and stays unchanged until
	''' another non-empty row is clicked.
	''' </summary>
	Dim mtpInscricao As Short
	Dim mnrInscricao As String = String.Empty
	Dim mSerie As String = String.Empty
	Dim mNumDocto As String = String.Empty
	
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		MyBase.ObjectIsInitializing = False
	End Sub
	
	Private Sub cmdBuscaFolhas_Click() Handles cmdBuscaFolhas.Click
		Call sMostraGrid()
	End Sub
	
	Private Sub cmdImportValComer_Click() Handles cmdImportValComer.Click
		f77ImportaComerProd.Show(1, Nothing)
	End Sub
	
	Private Sub cmdLayout_Click() Handles cmdLayout.Click
		f77EstrutArqImpComer.Show(1, Nothing)
	End Sub
	
	Private Sub cmdSP1Dir_Click() Handles cmdSP1Dir.Click
		' The text field is read as four year characters plus the last two month characters. A
		' value without that layout makes CShort fail.
		llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		iAno = CShort(VB.Left(lsDtCompet, 4))
		iMes = CShort(VB.Right(lsDtCompet, 2))
		iMes = iMes + 1
		' Month 12 plus one gives 13, so the month wraps to 1 and the year goes up by one. The
		' backward button mirrors this, turning month 0 into 12 of the previous year.
		If iMes > 12 Then
			iMes = 1
			iAno = iAno + 1
		End If
		txeCompet.Text = CStr(iAno) & "/" & Format6(iMes, "0#", 0, 0)
		' Both competence fields are rebuilt from the new text so the refill below queries the new
		' month.
		llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		Call cmdBuscaFolhas_Click()
	End Sub
	
	Private Sub cmdSp1Esq_Click() Handles cmdSp1Esq.Click
		llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		iAno = CShort(VB.Left(lsDtCompet, 4))
		iMes = CShort(VB.Right(lsDtCompet, 2))
		iMes = iMes - 1
		If iMes < 1 Then
			iMes = 12
			iAno = iAno - 1
		End If
		txeCompet.Text = CStr(iAno) & "/" & Format6(iMes, "0#", 0, 0)
		llCompetencia = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		lsDtCompet = VB.Left(txeCompet.Text, 4) & VB.Right(txeCompet.Text, 2)
		Call cmdBuscaFolhas_Click()
	End Sub
	
	Private Sub CRTBAR1_Clicado(button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		
		On Error GoTo L_CRTBAR1_Clicado_ERR
		
		' Button keys come from the toolbar. Any error inside jumps to the handler, which shows it
		' and restores the mouse pointer at L_EXIT.
		Select Case button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "INCLUI"
				'** Checa Privilegio **
				If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.CREDITAR, 0) Then Exit Sub
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				
				' The competence goes into the shared P_grp globals as well as the CR_ properties,
				' so the edit form can read it.
				P_grpCompet = llCompetencia
				P_grpCompetTx = txeCompet.Text
				
				f77EsoGpsComProducaoEdita.CR_CodGps = mCodGPS
				f77EsoGpsComProducaoEdita.CR_DenGps = mDenGps
				f77EsoGpsComProducaoEdita.CR_TpInscricao = mtpInscricao
				f77EsoGpsComProducaoEdita.CR_NrInscricao = mnrInscricao
				f77EsoGpsComProducaoEdita.CR_Serie = mSerie
				f77EsoGpsComProducaoEdita.CR_NumDocto = mNumDocto
				' Mode 1 opens the edit form for inclusion. EDITA uses the same setup with mode 2
				' and the selected row's key.
				f77EsoGpsComProducaoEdita.CR_ModoOperacao = 1
				' Shown modally, so the lines after it run only once the edit form closes.
				f77EsoGpsComProducaoEdita.Show(1, Nothing)
				Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TB_INCLUI)
			Case "EDITA"
				'** Checa Privilegio **
				If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.CREDITAR, 0) Then Exit Sub
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
				P_grpCompet = llCompetencia
				
				P_grpCompetTx = txeCompet.Text
				
				f77EsoGpsComProducaoEdita.CR_CodGps = mCodGPS
				f77EsoGpsComProducaoEdita.CR_DenGps = mDenGps
				f77EsoGpsComProducaoEdita.CR_TpInscricao = mtpInscricao
				f77EsoGpsComProducaoEdita.CR_NrInscricao = mnrInscricao
				f77EsoGpsComProducaoEdita.CR_Serie = mSerie
				f77EsoGpsComProducaoEdita.CR_NumDocto = mNumDocto
				f77EsoGpsComProducaoEdita.CR_ModoOperacao = 2
				f77EsoGpsComProducaoEdita.Show(1, Nothing)
				Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TB_INCLUI)
			Case "EXCLUI"
				'** Checa Privilegio **
				If Not CR_f76ChecaUsrPriv(P_Priv.CadGRPS, CRSegMgr80.crEnumPrivilegios.CREXCLUIR, 0) Then Exit Sub
				'** Mensagem de confirmacao **
				If oErr.CR_Msg(12, 292, "Exclusão") <> MsgBoxResult.Yes Then Exit Select
				
				With oEsoGpsCmPrd
					.CodEmpresa = HSIS.CodEmpresa
					.CodGPS = mCodGPS
					.Compet = llCompetencia
					.tpInscricao = mtpInscricao
					.nrInscricao = mnrInscricao
					.Serie = mSerie
					.NumDocto = mNumDocto
					
					' The delete is keyed by company, GPS, competence, inscription type and
					' number, series and document. The audit entry is written only when Retorno is
					' 0.
					.Exclui()
					If .Retorno = 0 Then
						'AUDITORIA
						oAudit.CR_Registra("GPS/eSocial-Comercialização Produção/Exclui/GPS: " & CStr(mCodGPS) & " Compet.: " & llCompetencia & " Inscr./Série/Nro.: " & mnrInscricao & "/" & mSerie & "/" & mNumDocto)
						Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TB_INCLUI)
					End If
					
				End With
				' Runs after every confirmed deletion, whether or not Exclui succeeded.
				oModObj.CR_f77CtrGerEventoAlt("S-1260")
			Case "CANCELA"
				' Cancel refills the grid and resets the toolbar to its initial state.
				sMostraGrid()
				
				Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
				CRTBAR1.CR_SetBarra(("1220200"))
		End Select
		
L_EXIT: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
L_CRTBAR1_Clicado_ERR: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume L_EXIT
	End Sub
	
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles MyBase.KeyDown
		Dim nomeform As String
		nomeform = "ComercProducao"
		
		' With F4, an empty current cell moves the cursor to row 1, column 2 and starts an
		' inclusion. Otherwise the grid is passed to GridToXcell under the name ComercProducao.
		If KeyCode = VBLibrary.KeyCodeConstants.vbKeyF4 Then
			With grCot
				If Trim(.Text) = "" Then
					.Col = 2
					.Row = 1
					Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TB_INCLUI)
					Exit Sub
				End If
				If KeyCode = VBLibrary.KeyCodeConstants.vbKeyF4 Then GridToXcell(grCot, nomeform)
			End With
		End If
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		
		' Connection data is copied to the business object before any query, since sMostraGrid
		' uses it.
		Me.Icon = FMDI.Icon
		Call CR_s76CenterForm(Me)
		
		Me.CRTBAR1.CR_ModeloNovo = True
		Call CRTBAR1.CR_SetBarra(("1220200"))
		lblGPS.Caption = "GPS: " & CStr(mCodGPS) & " - " & mDenGps
		
		' conexao HCM
		oEsoGpsCmPrd.BDConexao = HSIS.BDConexao
		oEsoGpsCmPrd.BDClasse = HSIS.BDClasse
		
		iMes = CShort(DateAndTime.Month(DateAndTime.Today))
		iAno = CShort(DateAndTime.Year(DateAndTime.Today))
		
		txeCompet.Text = CStr(iAno) & "/" & Format6(iMes, "0#", 0, 0)
		' The initial competence is today's year and month, in the same text and digit forms the
		' arrow buttons produce.
		llCompetencia = CStr(iAno) & Format6(iMes, "0#", 0, 0)
		lsDtCompet = CStr(iAno) & Format6(iMes, "0#", 0, 0)
		
		' Recupera mascara de Edicao (CNPJ)
		'------------------------------------------------------------
		Dim iResult As Short
		
		' Masks load in order (CNPJ 4, CEI 5, CPF 6). A positive result shows a message, sets the
		' toolbar to "0" and exits before the grid is built or filled.
		iResult = oModObj.CR_fGetMascEdicao(4, "global", cgcmask, CGCFormat)
		If iResult > 0 Then
			Call oErr.CR_Msg(30, 64, "Crítica")
			CRTBAR1.CR_SetBarra(("0"))
			Exit Sub
		End If
		
		
		' Recupera mascara de Edicao (CEI)
		'------------------------------------------------------------
		iResult = oModObj.CR_fGetMascEdicao(5, "global", CEImask, CeiFormat)
		If iResult > 0 Then
			Call oErr.CR_Msg(31, 64, "Crítica")
			CRTBAR1.CR_SetBarra(("0"))
			Exit Sub
		End If
		
		' Recupera mascara de Edicao (CPF)
		'------------------------------------------------------------
		iResult = oModObj.CR_fGetMascEdicao(6, "global", CPFMask, CPFFormat)
		If iResult > 0 Then
			Call oErr.CR_Msg(32, 64, "Crítica")
			CRTBAR1.CR_SetBarra(("0"))
			Exit Sub
		End If
		
		With grCot
			.Cols = 17
			
			' The row count comes from the control height at 220 per row. A height of 4400 gives
			' 20 rows.
			.Rows = .Height / 220 'altura da linha
			
			.FixedAlignment(0) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(1) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(2) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(3) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(4) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(5) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(6) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(7) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(8) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(9) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(10) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(11) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(12) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(13) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(13) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(14) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(15) = AlignmentSettings.flexAlignCenterCenter
			.FixedAlignment(16) = AlignmentSettings.flexAlignCenterCenter
			
			.ColWidth(0) = 1800
			.ColWidth(1) = 2500
			.ColWidth(2) = 1000
			.ColWidth(3) = 1900
			.ColWidth(4) = 1300
			.ColWidth(5) = 7500
			.ColWidth(6) = 1800
			.ColWidth(7) = 1800
			.ColWidth(8) = 1800
			.ColWidth(9) = 1800
			' Columns 10 and 11 have zero width. They hold the raw inscription number and type,
			' which grCot_Click reads back as the record key.
			.ColWidth(10) = 0
			.ColWidth(11) = 0
			.ColWidth(12) = 1800
			.ColWidth(13) = 1800
			.ColWidth(14) = 1800
			.ColWidth(15) = 1800
			.ColWidth(16) = 1800
			
			.Row = 0
			.Col = 0
			.Text = "Inscrição"
			.Col = 1
			.Text = "Nome Adquirente"
			.Col = 2
			.Text = "Série NF"
			.Col = 3
			.Text = "Número NF"
			.Col = 4
			.Text = "Dt.Emissão NF"
			.Col = 5
			.Text = "Tipo Comercialização"
			.Col = 6
			.Text = "Valor Bruto"
			.Col = 7
			.Text = "Vlr.Contr.Desc.PR"
			.Col = 8
			.Text = "Vlr.Rat.Desc.PR"
			.Col = 9
			.Text = "Vlr.Senar Desc.PR"
			.Col = 10
			.Text = ""
			
			.Col = 11
			.Text = ""
			.Col = 12
			.Text = "Tipo Proc.Judicial"
			.Col = 13
			.Text = "Nro.Proc.Judicial"
			.Col = 14
			.Text = "Vlr.Contr.Prev.Susp."
			.Col = 15
			.Text = "Vlr.Contr.Gilrat Susp."
			.Col = 16
			.Text = "Vlr.Contr.Senar Susp."
		End With
		
		' The first fill uses the competence set above.
		Call cmdBuscaFolhas_Click()
	End Sub

	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		On Error Resume Next
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub sMostraGrid()
		On Error GoTo L_ERR
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		' i is the next grid row to write. Row 0 holds the headers, so data starts at row 1.
		Dim i, iAux As Short
		Total1 = 0
		Total2 = 0
		Total3 = 0
		Total4 = 0
		Total5 = 0
		Total6 = 0
		Total7 = 0
		
		With grCot
			' Setting Rows to 1 drops every data row, and the next line restores the height-based
			' count of empty rows.
			.Rows = 1
			.Rows = .Height / 220 'altura da linha
		End With
		With oEsoGpsCmPrd
			.CodEmpresa = HSIS.CodEmpresa
			.CodGPS = mCodGPS
			.Compet = llCompetencia
			
			.TotalSet = True
			.MontaSet()
			
		End With
		
		i = 1
		With oEsoGpsCmPrd
			' MontaSet positions on the first record, and LeProximo advances. Any nonzero Retorno
			' ends the loop, including when no record matches.
			Do While .Retorno = 0
				grCot.Row = i
				grCot.Col = 0
				grCot.ColAlignment(0) = AlignmentSettings.flexAlignCenterBottom
				' Type 1 is shown with the CNPJ format, and any other type with the CPF format.
				If .tpInscricao = 1 Then
					grCot.Text = Format6(.nrInscricao, CGCFormat, 0, 0)
				Else
					grCot.Text = Format6(.nrInscricao, CPFFormat, 0, 0)
				End If
				
				grCot.Col = 1
				grCot.ColAlignment(1) = AlignmentSettings.flexAlignLeftBottom
				grCot.Text = .NmContratante
				
				grCot.Col = 2
				grCot.ColAlignment(2) = AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .Serie
				
				grCot.Col = 3
				grCot.ColAlignment(3) = AlignmentSettings.flexAlignCenterBottom
				grCot.Text = .NumDocto
				
				grCot.Col = 4
				grCot.ColAlignment(4) = AlignmentSettings.flexAlignCenterBottom
				grCot.Text = Format6(.dtEmissaoNF, "dd/mm/yyyy", 0, 0)
				
				grCot.Col = 5
				grCot.ColAlignment(5) = AlignmentSettings.flexAlignLeftBottom
				' Codes other than 2, 3, 7, 8 and 9 leave the cell empty.
				If .indComercializacao = 2 Then
					grCot.Text = "2-Com. da prod. por PF/Seg.Esp. a cons.final ou PF"
				ElseIf .indComercializacao = 3 Then 
					grCot.Text = "3-Com. da prod. por PF/Seg.Esp. a PJ ou interm.PF"
				ElseIf .indComercializacao = 7 Then 
					grCot.Text = "7-Comercialização da Produção Isenta de acordo com a Lei nº 13.606/2018"
				ElseIf .indComercializacao = 8 Then  
					grCot.Text = "8-Com. da Prod. da PF/Seg.Esp. a entidade do PAA"
				ElseIf .indComercializacao = 9 Then  
					grCot.Text = "9-Comerc. da prod. no mercado externo"
				End If
				
				grCot.Col = 6
				grCot.ColAlignment(6) = AlignmentSettings.flexAlignRightCenter
				grCot.Text = Format6(.vlrBruto, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 7
				grCot.ColAlignment(7) = AlignmentSettings.flexAlignRightCenter
				grCot.Text = Format6(.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 8
				grCot.ColAlignment(8) = AlignmentSettings.flexAlignRightCenter
				grCot.Text = Format6(.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 9
				grCot.ColAlignment(9) = AlignmentSettings.flexAlignRightCenter
				grCot.Text = Format6(.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 10
				grCot.Text = .nrInscricao
				
				grCot.Col = 11
				grCot.Text = CStr(.tpInscricao)
				grCot.Col = 12
				If .tpProc = 1 Then
					grCot.Text = "Administrativo"
				ElseIf .tpProc = 2 Then 
					grCot.Text = "Judicial"
				Else
					grCot.Text = ""
				End If
				
				grCot.Col = 13
				grCot.Text = .nrProcJud
				
				grCot.Col = 14
				grCot.Text = Format6(.vrCPSusp, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 15
				grCot.Text = Format6(.vrRatSusp, "###,###,###,##0.00", 0, 0)
				
				grCot.Col = 16
				grCot.Text = Format6(.vrSenarSusp, "###,###,###,##0.00", 0, 0)
				
				' Each total adds the same two-decimal formatted figure written to its cell.
				' Option Strict Off lets that text convert back to Double.
				Total1 += Format6(.vlrBruto, "###,###,###,##0.00", 0, 0)
				Total2 += Format6(.vlrContribDescPR, "###,###,###,##0.00", 0, 0)
				Total3 += Format6(.vlrGilratDescPR, "###,###,###,##0.00", 0, 0)
				Total4 += Format6(.vlrSenarDescPR, "###,###,###,##0.00", 0, 0)
				Total5 += Format6(.vrCPSusp, "###,###,###,##0.00", 0, 0)
				Total6 += Format6(.vrRatSusp, "###,###,###,##0.00", 0, 0)
				Total7 += Format6(.vrSenarSusp, "###,###,###,##0.00", 0, 0)
				
				i = i + 1
				' When the next row index passes the last row, the grid grows so row i exists on
				' the next pass.
				If i > grCot.Rows - 1 Then
					grCot.Rows = i + 1
				End If
				.LeProximo()
			Loop 
		End With
		
		' i is above 1 only if at least one record was read. The totals row goes three rows below
		' the next free row, so with two records it lands on row 6 and rows 3 to 5 stay blank.
		If i > 1 Then
			
			i = i + 3
			If i > grCot.Rows - 1 Then
				grCot.Rows = i + 1
			End If
			
			grCot.Row = i
			' The totals row leaves column 0 empty, so grCot_Click and grCot_DblClick ignore it.
			grCot.Col = 5
			grCot.ColAlignment(5) = AlignmentSettings.flexAlignCenterBottom
			grCot.Text = "Total:"
			
			grCot.Col = 6
			grCot.ColAlignment(6) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total1, "###,###,###,##0.00", 0, 0)
			
			grCot.Col = 7
			grCot.ColAlignment(7) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total2, "###,###,###,##0.00", 0, 0)
			
			grCot.Col = 8
			grCot.ColAlignment(8) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total3, "###,###,###,##0.00", 0, 0)
			
			grCot.Col = 9
			grCot.ColAlignment(9) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total4, "###,###,###,##0.00", 0, 0)
			
			grCot.Col = 14
			grCot.ColAlignment(14) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total5, "###,###,###,##0.00", 0, 0)
			
			grCot.Col = 15
			grCot.ColAlignment(15) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total6, "###,###,###,##0.00", 0, 0)
			
			grCot.Col = 16
			grCot.ColAlignment(16) = AlignmentSettings.flexAlignRightCenter
			grCot.Text = Format6(Total7, "###,###,###,##0.00", 0, 0)
			
		End If
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L_ERR: 
		' If the handler returns vbIgnore, execution resumes at the statement after the failure.
		' Otherwise the fill stops with the rows written so far.
		iAux = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Exibição da Tela")
		If iAux = vbIgnore Then
			Resume Next
		End If
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub grCot_Click() Handles grCot.Click
		' Column 0 is empty for blank rows and the totals row, so only record rows update the
		' selection.
		grCot.Col = 0
		If Trim(grCot.Text) <> "" Then
			grCot.Col = 11
			' The key is read from the hidden columns, so the number arrives without the display
			' mask.
			mtpInscricao = grCot.Text
			grCot.Col = 10
			mnrInscricao = grCot.Text
			grCot.Col = 2
			mSerie = grCot.Text
			grCot.Col = 3
			mNumDocto = grCot.Text
			P_grpCompet = llCompetencia
			P_grpCompetTx = txeCompet.Text
			' Enables the toolbar buttons for the selected row. The competence globals are
			' refreshed here too, for forms opened from the selection.
			Call CRTBAR1.CR_SetBarra(("2110100"))
		End If
	End Sub
	
	Private Sub grCot_DblClick() Handles grCot.DblClick
		
		On Error GoTo L_ERR
		
		grCot.Col = 0
		If Trim(grCot.Text) <> "" Then
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
			' A double-click goes through the toolbar's EDITA path, so the same privilege check
			' and edit-form setup apply.
			Call CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.CR_TB_EDITA)
		End If
		
L_EXIT: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L_ERR: 
		Call oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Atualização")
		Resume L_EXIT
	End Sub
	
	Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
	End Sub
	
	Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
	End Sub
End Class
