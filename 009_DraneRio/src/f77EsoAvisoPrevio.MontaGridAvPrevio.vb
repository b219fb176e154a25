' Drives a prior-notice event screen. sMontaGridAvPrevio lays out a 37-column grid with a header
' row. Choosing an event type or changing the competence text rebuilds that grid and reloads the
' list through sCarregaLista. Clicking a row copies its key columns into the shared o77AvPrv
' object, loads it with MontaSet for the current mTipoEvento, and shows four of its values in
' txCampo. Double-clicking opens the communication summary for the row's event id. The form-level
' values mTipoEvento, iExclGeracao and the toolbar state strings tie these handlers together.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Partial Friend Class f77EsoAvisoPrevio
	Inherits VB6Form
	
	Dim midEvento As String = ""
	Dim oSelRsc As o77SelecRescisaoNew = New o77SelecRescisaoNew
	''' <summary>
	''' Reused for every click: GridHeader_Click overwrites its key properties before each MontaSet,
	''' so it holds the last row that loaded without error.
	''' </summary>
	Dim o77AvPrv As o77EsoAvisoPrevio = New DraneRio.o77EsoAvisoPrevio
	Dim oParGlo As o77ParametroGlobalESocial = New o77ParametroGlobalESocial
	Dim oParFil As o77ParametroFilialEsocial = New DraneRio.o77ParametroFilialEsocial
	Dim oExclEventos As o77EsoExclEventos = New o77EsoExclEventos
	Dim lsUsrPrivInd As String = ""
	Public oEmp As CREmpMgr80.CRGerenciadorEmpresas = New CREmpMgr80.CRGerenciadorEmpresas
	Dim oFilial As o76Filial = New o76Filial
	Dim sTipoEmpresa As String = ""
	Dim sNrInEmpresa As String = ""
	Dim iIdentifAmbiente As String = ""
	Dim sNatJuridica As String = ""
	
	Private Sub GridHeader_Click() Handles GridHeader.Click
		
		' A runtime error jumps to L1, which reports it and resumes at L0 so the mouse pointer is
		' reset.
		On Error GoTo L1
		
		Dim sMatrHum As String
		
		' An empty Data cell in column 1 marks a blank row; clicking it acts as pressing the
		' toolbar exit button.
		With GridHeader
			.Col = 1
			If Trim(.Text) = "" Then
				
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBTSair)
				Exit Sub
				
			End If
		End With
		
		
		' In exclusion mode a row's selection is the picOk image in column 0, so clicking the same
		' valid row twice turns the mark on and then off again.
		If idEvExcl And cmdExcluiEvento.Enabled = True Then
			GridHeader.Col = 1
			If (GridHeader.Text = "") Then Exit Sub
			
			' Column 36 holds a receipt number; with column 17 it gates selection, e.g. a row with
			' "S" but an empty receipt gets the critical message and its picture cleared.
			GridHeader.Col = 36
			sMatrHum = GridHeader.Text
			
			GridHeader.Col = 17
			If (GridHeader.Text <> "S" Or sMatrHum = "") Then
				MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
				GridHeader.Col = 0
				GridHeader.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			Else
				GridHeader.Col = 0
				' The cell holds an image, not a flag, so its state is tested by comparing picture
				' handles.
				If VB6Support.GetPictureHandle6(GridHeader.CellPicture) = VB6Support.GetPictureHandle6(picOk.Picture) Then
					GridHeader.CellPicture = LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
				Else 
					GridHeader.CellPicture = picOk.Picture
				End If
			End If
			
		End If
		cmdExcluiEvento.Enabled = True
		
		If mTipoEvento = 1 Then
			With o77AvPrv
				' The key is read from RowSel, so the Col moves above do not change which record
				' is loaded.
				.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
				.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
				.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
				.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
				.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
				' The MontaSet argument always equals mTipoEvento here; a nonzero Retorno exits
				' before txCampo is touched, leaving the previous values on screen.
				.TotalSet = False
				.MontaSet(1)
				If .Retorno <> 0 Then Exit Sub
				txCampo(0).Text = .IndExportacao
				txCampo(1).Text = .Exportado
				txCampo(8).Text = CStr(.indRetificacao)
				txCampo(9).Text = .nrRecibo
			End With
			' The digit string sets the toolbar button states for a loaded record;
			' GridHeader_DblClick and lstLista_Click pass other strings.
			CRTBAR1.CR_SetBarra("2122200")
		ElseIf mTipoEvento = 2 Then 
			With o77AvPrv
				.DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
				.HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
				.CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
				.NroFilial = CShort(GridHeader.TextMatrix(GridHeader.RowSel, 4))
				.chvIdentificacao = GridHeader.TextMatrix(GridHeader.RowSel, 9)
				' Type 2 records also need column 29, which the grid layout gives zero width.
				.dtOcorrencia = GridHeader.TextMatrix(GridHeader.RowSel, 29)
				.TotalSet = False
				.MontaSet(2)
				If .Retorno <> 0 Then Exit Sub
				txCampo(0).Text = .IndExportacao
				txCampo(1).Text = .Exportado
				txCampo(8).Text = CStr(.indRetificacao)
				txCampo(9).Text = .nrRecibo
			End With
			CRTBAR1.CR_SetBarra("2122200")
		End If
		
		
L0: 
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
		' Tratamento de erros
L1: 
		
		' X is not declared in this method, so the display result lands in a form-level X.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "GridHeader_Click", 0)
		
		
		Resume L0
		
	End Sub
	
	Private Sub GridHeader_DblClick() Handles GridHeader.DblClick
		
		With GridHeader
			.Col = 1
			If Trim(.Text) = "" Then
				
				CRTBAR1.CR_ClicaBotao(CRToolBar80.crEnumTBBotoes.crBTSair)
				Exit Sub
				
			End If
			
			' Column 20 is the Id.Evento column; its trimmed text is passed to the summary form
			' before it is shown.
			.Col = 20
			f77ESOPainelComunicacaoResumo.CR_IdEvento = Trim(.Text)
			.Col = 0
			
		End With
		
		' Style 0 shows the summary modeless, so the lines below run at once.
		f77ESOPainelComunicacaoResumo.Show(0, Nothing)
		
		' The flag is never assigned, so it stays False and sBloqueiaCampos unlocks the four
		' fields.
		Dim iLimpaPictureColuna As Boolean
		sBloqueiaCampos(iLimpaPictureColuna)
		CRTBAR1.CR_SetBarra("2211100")
		iExclGeracao = False
	End Sub
	
	
	Private Sub lstLista_Click() Handles lstLista.Click
		
		sLimpaCampos()
		cmdExportacao.Enabled = False
		' The search only runs when the list has entries; the export button stays disabled in both
		' cases.
		If lstLista.ListCount > 0 Then
			CmdBusca_Click()
			CRTBAR1.CR_SetBarra("2212200")
			iExclGeracao = True
		End If
		
	End Sub
	
	Private Sub sBloqueiaCampos(ByRef pTipo As Boolean)
		
		' Errors are ignored so a missing array index does not stop the remaining assignments.
		On Error Resume Next
		
		With txCampo
			.Item(0).Locked = pTipo
			.Item(1).Locked = pTipo
			.Item(8).Locked = pTipo
			.Item(9).Locked = pTipo
		End With
		
	End Sub
	
	
	Public Sub sDefineTamCampo()
		
		With txCampo
			' Indexes 0, 1 and 8 take one character; index 8 shows indRetificacao as text, index 9
			' the receipt number up to 40.
			.Item(0).MaxLength = 1
			.Item(1).MaxLength = 1
			.Item(8).MaxLength = 1
			.Item(9).MaxLength = 40
		End With
		
	End Sub
	
	Private Sub sLimpaCampos()
		
		With txCampo
			.Item(0).Text = ""
			.Item(1).Text = ""
			.Item(8).Text = ""
			.Item(9).Text = ""
		End With
		
	End Sub
	
	Public Sub sMontaGridAvPrevio()
		
		' Errors are ignored, so a failing step leaves a partial layout instead of stopping the
		' form.
		On Error Resume Next
		
		Dim X As Short
		
		'// Inicializa grid
		GridHeader.Clear()
		' Rows are derived from control height at 230 twips per row, e.g. a height of 4600 gives
		' 20 rows; Option Strict Off lets the division result be assigned to Rows.
		GridHeader.Rows = GridHeader.Height / 230
		
		' Columns run 0 to 36; the click handlers read columns 1 to 4, 9, 17, 20, 29 and 36 by
		' these positions.
		GridHeader.Cols = 37
		
		GridHeader.set_ColWidth(0, 0)
		GridHeader.set_ColWidth(1, 1000)
		GridHeader.set_ColWidth(2, 1000)
		GridHeader.set_ColWidth(3, 1000)
		GridHeader.set_ColWidth(4, 1000)
		GridHeader.set_ColWidth(5, 2500)
		GridHeader.set_ColWidth(6, 1300)
		GridHeader.set_ColWidth(7, 1300)
		GridHeader.set_ColWidth(8, 1300)
		GridHeader.set_ColWidth(9, 1800)
		GridHeader.set_ColWidth(10, 1500)
		GridHeader.set_ColWidth(11, 2500)
		GridHeader.set_ColWidth(12, 2500)
		GridHeader.set_ColWidth(13, 1800)
		GridHeader.set_ColWidth(14, 1800)
		' Zero width hides columns 15, 19 and 29 while code can still read their cells.
		GridHeader.set_ColWidth(15, 0)
		GridHeader.set_ColWidth(16, 1300)
		GridHeader.set_ColWidth(17, 1300)
		GridHeader.set_ColWidth(18, 1000)
		GridHeader.set_ColWidth(19, 0)
		GridHeader.set_ColWidth(20, 3500)
		GridHeader.set_ColWidth(21, 1500)
		GridHeader.set_ColWidth(22, 4000)
		GridHeader.set_ColWidth(23, 1400)
		GridHeader.set_ColWidth(24, 1400)
		GridHeader.set_ColWidth(25, 1600)
		GridHeader.set_ColWidth(26, 1300)
		GridHeader.set_ColWidth(27, 1700)
		GridHeader.set_ColWidth(28, 3000)
		GridHeader.set_ColWidth(29, 0)
		GridHeader.set_ColWidth(30, 1700)
		GridHeader.set_ColWidth(31, 1700)
		GridHeader.set_ColWidth(32, 5000)
		GridHeader.set_ColWidth(33, 1700)
		GridHeader.set_ColWidth(34, 5000)
		GridHeader.set_ColWidth(35, 5000)
		GridHeader.set_ColWidth(36, 4000)
		
		X = 0
		' Centers the fixed-row text of every column, 0 through 36.
		Do While X <= 36
			GridHeader.set_FixedAlignment(X, MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter)
			X = X + 1
		Loop 
		' Header captions go in row 0, the fixed row.
		GridHeader.Row = 0
		GridHeader.Col = 0
		GridHeader.Text = "Sel."
		GridHeader.Col = 1
		GridHeader.Text = "Data"
		GridHeader.Col = 2
		GridHeader.Text = "Hora"
		GridHeader.Col = 3
		GridHeader.Text = "Cód.Emp."
		GridHeader.Col = 4
		GridHeader.Text = "Nro.Filial"
		GridHeader.Col = 5
		GridHeader.Text = "Nome Filial"
		GridHeader.Col = 6
		GridHeader.Text = "CPF"
		GridHeader.Col = 7
		GridHeader.Text = "NIS"
		GridHeader.Col = 8
		GridHeader.Text = "Matr.Mitadex"
		GridHeader.Col = 9
		GridHeader.Text = "Identificação Pessoa"
		GridHeader.Col = 10
		GridHeader.Text = "Matr.eSocial"
		GridHeader.Col = 11
		GridHeader.Text = "Tipo Categoria"
		GridHeader.Col = 12
		GridHeader.Text = "Tipo Vínculo"
		GridHeader.Col = 13
		GridHeader.Text = "Início Intervalo Geração"
		GridHeader.Col = 14
		GridHeader.Text = "Final Intervalo Geração"
		GridHeader.Col = 15
		GridHeader.Text = ""
		GridHeader.Col = 16
		GridHeader.Text = "Selecionado"
		GridHeader.Col = 17
		GridHeader.Text = "Exportado"
		GridHeader.Col = 18
		GridHeader.Text = "Evento"
		GridHeader.Col = 19
		GridHeader.Text = ""
		GridHeader.Col = 20
		GridHeader.Text = "Id.Evento"
		GridHeader.Col = 21
		GridHeader.Text = "Retificação"
		GridHeader.Col = 22
		GridHeader.Text = "Nro. Recibo"
		GridHeader.Col = 23
		GridHeader.Text = "Id.Ambiente"
		GridHeader.Col = 24
		GridHeader.Text = "Proc.Emissão"
		GridHeader.Col = 25
		GridHeader.Text = "Versão Proc.Emissão"
		GridHeader.Col = 26
		GridHeader.Text = "Tp.Inscr."
		GridHeader.Col = 27
		GridHeader.Text = "Nr.Inscrição"
		GridHeader.Col = 28
		GridHeader.Text = "Nome Trabalhador"
		GridHeader.Col = 29
		GridHeader.Text = ""
		GridHeader.Col = 30
		GridHeader.Text = "Dt.Aviso Prévio"
		GridHeader.Col = 31
		GridHeader.Text = "Dt.Proj.Afastamento"
		GridHeader.Col = 32
		GridHeader.Text = "Tipo Aviso"
		GridHeader.Col = 33
		GridHeader.Text = "Dt.Canc.Av.Prévio"
		GridHeader.Col = 34
		GridHeader.Text = "Motivo Cancelamento"
		GridHeader.Col = 35
		GridHeader.Text = "Observação"
		GridHeader.Col = 36
		GridHeader.Text = "Nro. Recibo"
	End Sub
	
	Private Sub opTipoEvento_Click(ByRef Index As Short)
		
		' Index 0 gives type 1 and index 1 gives type 2; both branches rebuild the grid and reload
		' the list in the same way.
		mTipoEvento = Index + 1
		If mTipoEvento = 1 Then
			sMontaGridAvPrevio()
			sCarregaLista()
		ElseIf mTipoEvento = 2 Then 
			sMontaGridAvPrevio()
			sCarregaLista()
		End If
		
	End Sub
	
	Private Sub txeCompet_Change() Handles txeCompet.Change
		
		' A change of the competence text reloads the list for the current type; with mTipoEvento
		' outside 1 and 2 nothing happens.
		If mTipoEvento = 1 Then
			sMontaGridAvPrevio()
			sCarregaLista()
		ElseIf mTipoEvento = 2 Then 
			sMontaGridAvPrevio()
			sCarregaLista()
		End If
		
	End Sub
#Region "Windows Form Designer generated code "
	''' <summary>
	''' Builds the controls and the control arrays through InitializeComponents.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		opTipoEvento = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opTipoEvento_001, opTipoEvento_000})
		txCampo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)(New VBLibrary.VB6TextBox() {txCampo_009, txCampo_008, txCampo_001, txCampo_000})
		opRet = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {opRet_000, opRet_001})
		lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_003, lstDados_002, lstDados_001, lstDados_000, lstDados_004})
		cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_003, cmdTodDes_002, cmdTodDes_001, cmdTodDes_000})
		cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_003, cmdTodSel_002, cmdTodSel_001, cmdTodSel_000})
		MyBase.ObjectIsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Finally makes the base Dispose run even if disposing the components throws.
		Try
			If disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	
	Public WithEvents opTipoEvento As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	''' <summary>
	''' The four text boxes handled by sBloqueiaCampos, sDefineTamCampo and sLimpaCampos belong to
	''' this array, built in InitializeComponents.
	''' </summary>
	Public WithEvents txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
	Public WithEvents opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
	Public WithEvents lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
	Public WithEvents cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	Public WithEvents cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
	
#End Region 
End Class
