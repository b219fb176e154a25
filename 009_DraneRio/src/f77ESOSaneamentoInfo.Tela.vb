' A form that lists eSocial-related data on tabs and lets the user pick persons, choose a rubric
' group and check or clear list entries in bulk. Form_Load points every data object at the login's
' database connection and class, then configures and starts the person selector and fills the
' first three lists. Each person chosen in CRMATR1 is appended to list 3 unless it is already
' there. A group button sets up the PL1 picklist, and PL1_Change handles the pick, optionally
' printing the incidence report for the company.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB
Imports DraneRio.ModApp
Imports DraneRio.L_A_LIB
Imports CR77Lib.HMIS
Imports CR77Lib.TD
Imports DraneRio.ModFac
Imports DraneRio.ModPrv
Imports DraneRio.ModSaud
Imports CR77Lib

Partial Friend Class f77ESOSaneamentoInfo
	Inherits VBLibrary.VB6Form
    ''' <summary>
    ''' Configured with the connection, class and temp path in Form_Load and released in
    ''' Form_Unload.
    ''' </summary>
    Public oEmp As New CREmpMgr80.CRGerenciadorEmpresas
    Private oFilial As New o76Filial

    Private lsUsrPrivInd As String = ""

    Private sTipoEmpresa As String = ""
    Private sNrInEmpresa As String = ""

    ''' <summary>
    ''' Each of these objects gets its connection (and, for most, the database class) in Form_Load
    ''' before any use.
    ''' </summary>
    Private oParFil As New o77ParametroFilialEsocial
    Private oParGlo As New o77ParametroGlobalESocial
    Private oParEmp As New o77ParametroEmpresaESocial
    Private oTpPess As New o77TipoPessoa
    Private oDep As New o76Dependente
    Private oHorar As New o76Horarios
    Private oHorarDia As New o76HorarioDia

#Region "Windows Form Designer generated code "

    '17/05/2007 - TK 117

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		' The control arrays are built in reverse order, so chkTipo(0) is chkTipo_016 and
		' chkTipo(16) is chkTipo_000, and lstDados(3) is lstDados_000.
		MyBase.New()
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		chkTipo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)(New VBLibrary.VB6CheckBox() {chkTipo_016, chkTipo_015, chkTipo_014, chkTipo_013, chkTipo_012, chkTipo_011, chkTipo_010, chkTipo_009, chkTipo_008, chkTipo_007, chkTipo_006, chkTipo_005, chkTipo_004, chkTipo_003, chkTipo_002, chkTipo_001, chkTipo_000})
		cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001})
		optSelecao = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {optSelecao_001, optSelecao_000})
		cmdTodDes = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodDes_003, cmdTodDes_002, cmdTodDes_001, cmdTodDes_000})
		cmdTodSel = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdTodSel_003, cmdTodSel_002, cmdTodSel_001, cmdTodSel_000})
		lstDados = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)(New VBLibrary.VB6CheckedListBox() {lstDados_003, lstDados_002, lstDados_001, lstDados_000})
		MyBase.ObjectIsInitializing = False
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
#End Region 

	Private Sub cmdPlst_Click(ByRef Index As Short)
		
		' PL1_Change puts the pointer back to default whether or not a group was chosen. The
		' empty-description branch there resets it before returning.
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		'Define o BD que será consultado
		PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
		PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
		PL1.Tipo = CRPLst80.crEnumTipoPickList.plTipoSimples
		
		'Preenche informações para pesquisa
		PL1.Indice = Index
		' Indexes 0 and 1 set up the same rubric-group picklist; any other index keeps whatever
		' title, fields and SQL PL1 already held.
		Select Case Index
			Case 0 To 1
				PL1.Titulo = "Grupos de Rubricas"
				PL1.Campo1 = "grpCodGrupo"
				PL1.Campo2 = "grpDenominacao"
				PL1.Sql = "GRUPO"
				PL1.SqlOrdCod = "ORDER BY grpCodGrupo ASC"
		End Select
		
		'Ativa a picklist
		PL1.Ativa()
		
	End Sub
	
	''' <summary>
	''' The button index selects the list with the same index in lstDados, so button 2 clears list
	''' 2.
	''' </summary>
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		Dim sMarcar As Boolean
		
		' Desmarca Topico do Dialogo a abaixo
		sMarcar = False
		Call sMarcaDesmarcaTodos(lstDados.Item(Index), sMarcar)
		
		
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		Dim sMarcar As Boolean
		
		' Marca Topico do selecao dialogo abaixo
		sMarcar = True
		Call sMarcaDesmarcaTodos(lstDados.Item(Index), sMarcar)
		
		
	End Sub
	
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim i As Short
		
		i = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
		
	End Sub
	
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		Dim iIndex As Short
		Dim iIndexTpPessoa As Short
			
		' An entry in list 2 with no "-" makes InStr return 0 and Left get length -1; the
		' resulting error is skipped and the loop continues.
		On Error Resume Next
		VBLibrary.VB6Methods.DoEvents6()
			
		If Status = True Then
			With CRMATR1
				
				For iIndexTpPessoa = 0 To lstDados.Item(2).ListCount - 1
					' For an entry "A - B", the text left of the dash, trimmed, gives "A" to
					' compare with the selected person type code.
					If .CR_oTpPessoaCodigo = VB.Trim(VB.Left(lstDados.Item(2).List(iIndexTpPessoa), InStr(lstDados.Item(2).List(iIndexTpPessoa), "-") - 1)) Then Exit For
				Next 
				
				' Duplicate guard: the person code is read back from the last 10 characters of
				' each entry, so a person already listed is never added twice.
				For iIndex = 0 To lstDados.Item(3).ListCount - 1
					If .CR_oCodPessoa = Val(VB.Right(lstDados.Item(3).List(iIndex), 10)) Then
						Exit Sub
					End If
				Next 
				' Space(200) pushes the code out of view, and the code is formatted to 10
				' characters and placed last so the Right(...,10) check above can recover it.
				lstDados.Item(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita((.CR_oCodPessoa), 10, ""), -1)
				
			End With
		End If
			
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo Trata_Erro
		
		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
			Case "SALVA"
			Case "CANCELA"
				CRTBAR1.CR_SetBarra("000220")
			Case Else
				
		End Select
		
Sai: 
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
' The error is shown, and then Resume Sai returns the mouse pointer to default.
Trata_Erro: 
		Dim i As Short
		
		i = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		
		Resume Sai
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		On Error Resume Next
		' Releases the company manager set up in Form_Load.
		oEmp = Nothing
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		'tk117
		Me.Icon = CR77LibView.FMDI.Icon
		Me.Top = 45
		Me.Left = 45
		
		lsUsrPrivInd = L_LIB.P_Priv.InfEmpreg
		
		CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)
		CRTBAR1.CR_SetBarra("2222200")
		
		With oEmp
			.CR_BDClasse = CR77LibLogin.HSIS.BDClasse
			.CR_BDConexao = CR77LibLogin.HSIS.BDConexao
			.CR_TempPath = CR77LibLogin.HSIS.DiretorioTemp
		End With
		
		With oFilial
			.BDConexao = CR77LibLogin.HSIS.BDConexao
			.BDClasse = CR77LibLogin.HSIS.BDClasse
		End With
		
		oParFil.BD = CR77LibLogin.HSIS.BDConexao
		oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse
		
		oParGlo.BD = CR77LibLogin.HSIS.BDConexao
		oParGlo.TipoBanco = CR77LibLogin.HSIS.BDClasse
		
		oParEmp.BD = CR77LibLogin.HSIS.BDConexao
		oParEmp.TipoBanco = CR77LibLogin.HSIS.BDClasse
		
		oRub = New o76Rubricas
		oRub.BD = CR77LibLogin.HSIS.BDConexao
		
		oDep.BD = CR77LibLogin.HSIS.BDConexao
		oDep.TipoBanco = CR77LibLogin.HSIS.BDClasse
		
		oHorar.BDConexao = CR77LibLogin.HSIS.BDConexao
		oHorar.BDClasse = CR77LibLogin.HSIS.BDClasse
		
		oHorarDia.BDConexao = CR77LibLogin.HSIS.BDConexao
		oHorarDia.BDClasse = CR77LibLogin.HSIS.BDClasse
		
		oTpPess.BD = CR77LibLogin.HSIS.BDConexao
		
		' The shared selector settings are assigned before CR_fStartMATRIC is called with CRMATR1.
		With CRLibMatric.MATRIC
			.Cadastro = CRSelMat80.crEnumTipoCadastro.egOpcional
			.Pessoa = CRSelMat80.crEnumTipoPessoa.eMsCheck
			.Situacao = CRSelMat80.crEnumUltimaSituacao.eMsCheck
			.PermiteSelecao = True
			.TituloQuadro = "Seleção Individual"
		End With
		
		CRLibMatric.CR_fStartMATRIC(CRMATR1)
		
		SSTab2.Tab = 0
		SSTab2.TabVisible(0) = True
		SSTab2.TabVisible(1) = True
		SSTab2.TabVisible(2) = True
		SSTab2.TabVisible(3) = True
		
		' All four tabs were just made visible, so these checks pass; only lists 0 to 2 are loaded
		' here, and list 3 is filled by CRMATR1_Resposta.
		If SSTab2.TabVisible(0) Then
			sCarregaDados((0))
		End If
		
		If SSTab2.TabVisible(1) Then
			sCarregaDados((1))
		End If
		
		If SSTab2.TabVisible(2) Then
			sCarregaDados((2))
		End If
		
	End Sub
	
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		Dim vCr077 As String = ""
		
		If Status = True Then
			
			Select Case Indice
				
				Case 1
					vrCodGrupoES = PL1.Retorno1
					txDenomGrupoES.Text = PL1.Retorno2
					
					' An empty description means no valid group came back: a message is shown,
					' focus returns to the button, and the pointer is reset.
					If VB.Trim(txDenomGrupoES.Text) = "" Then
						X = CR77Lib.oErr.CR_Msg(24, 16, "Crítica")
						cmdPLst(1).SetFocus()
						Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
						Exit Sub
					End If
					
					If VBLibrary.VB6Methods.MsgBox6("Deseja Visualizar o Relatório de Incidências eSocial?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "AVISO") = MsgBoxResult.Yes Then
						Report1 = New CRRelMgr80.CRGerenciadorRelatorios
						Report1.LogOnServer(CR77Lib.CR_oRegConexao.FonteDados, CR77Lib.CR_oRegConexao.UserID, CR77Lib.CR_oRegConexao.UserPWD)
						
						' The report is limited to rubrics of the current company; in the company
						' name, single quotes are doubled, so A'B becomes A''B inside the formula
						' literal.
						vCr077 = "{RUBRICA.rubCodEmpresa} = '" & CR77Lib.P_EmpRubrica & "'"
						
						Report1.SelectionFormula = vCr077
						Report1.SetFormula("NomEmpr= '" & VB.Replace(CR77LibLogin.HSIS.NomeEmpresa, "'", "''") & "'", 1)
						Report1.ReportFileName = CR77Lib.CR_f76MontaNomeExterno("rrines", False, 0)
						
						' Action(1) returning False reports the report's own error code and
						' message.
						If Not Report1.Action(1) Then
							X = CR77Lib.oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
						End If
						
					End If
				Case Else
			End Select
		Else
			' A cancelled pick clears only the description; vrCodGrupoES keeps its earlier value.
			txDenomGrupoES.Text = ""
		End If
		
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		
	End Sub
	
	''' <summary>
	''' The group description is cleared first; option 1 then checks all 17 type boxes and option 0
	''' clears them, using indexes 0 to 16.
	''' </summary>
	Private Sub optSelecao_Click(ByRef Index As Short)
		Dim i As Integer
		
		txDenomGrupoES.Text = ""
		
		If optSelecao(1).Value Then
			For i = 0 To 16
				chkTipo(i).Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
			Next 
		End If
		
		If optSelecao.Item(0).Value Then
			For i = 0 To 16
				chkTipo(i).Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
			Next 
		End If
	End Sub

End Class
