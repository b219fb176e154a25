' Edits or inserts one company parameter for the eSocial module and hands the result back to the
' caller through global variables. Form_Load reads P_ModoOperacao: 0 means edit, which loads the
' number, name and content from the P_EmpES* globals and locks the number. Any other value means
' insert, which starts with blank fields and lets the user choose a number by typing it or by
' picking it from the list form. Choosing a number fills the description and the help panel. The
' toolbar's SALVA checks the fields and closes the form, and Form_Unload then publishes the values
' and sets P_CodRetorno, unless lfCancela says the user backed out.
Option Strict Off
Option Explicit On
Imports VBLibrary
Partial Friend Class f77ParametroEmpresaESocialEdita
	Inherits VB6Form
	' = = = = = = = = = = = = = = = = = = = = = = = = = = = = = = = = =
	' Programa....: f77ParametroEmpresaESocial
	' Tipo........: Formulário
	' Versão......: 7.7-000
	' Objetivo....: Cadastra Parametro especifico de Empresa
	'               mdoulo eSocial
	'
	' Data........: 03/01/14
	' = = = = = = = = = = = = = = = = = = = = = = = = = = = = = = = = =
	
	Dim lfCancela As Boolean
	''' <summary>
	''' Set only while edit mode loads the fields, so the Change handlers leave the toolbar in its
	''' initial state during that load.
	''' </summary>
	Dim lfLoading As Boolean
	
	Private Sub cmdPlist_Click() Handles cmdPList.Click
		' -----------------------------------------------------------------
		' Abre a lista de Parametros Empresa
		' -----------------------------------------------------------------
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		' The list form is modal, so the next line runs only after it closes and reads the number
		' it left in P_ListNrPrEmp.
		f77ParametroEmpresaESocialLista.Show(1, Nothing)
		
		txNroParam.Text = CStr(P_ListNrPrEmp)
		
		' Lets pending paint events finish before the description and panel are filled.
		VB6Methods.DoEvents6()
		
		Me.Refresh()
		
		' Val of empty text gives 0, which falls to Case Else and clears the description. The
		' Double from Val is narrowed to the Short parameter because Option Strict is Off.
		sDescrParam(Val(txNroParam.Text))
		
		sDescrPnl(Val(txNroParam.Text))
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub CRTBAR1_Clicado(ByVal button As VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo ERR_CRTBAR1
		
		' Any runtime error in these checks, such as CDbl on non-numeric text in the number box,
		' jumps to ERR_CRTBAR1. That shows the error and leaves the form open.
		Select Case button.Key
			Case "SAI"
				' SAI counts as a cancel in both modes: only SALVA, after its checks, hands the
				' values back.
				lfCancela = True
				Me.Close()
				Exit Sub
				
			Case "SALVA"
				If Trim(txNroParam.Text) = "" Then
					Call oErr.CR_Msg(13, vbInformation, "Crítica")
					txNroParam.SetFocus()
					Exit Sub
				End If
				
				If Trim(txDenom.Text) = "" Then
					Call oErr.CR_Msg(14, vbInformation, "Crítica")
					txDenom.SetFocus()
					Exit Sub
				End If
				
				' ----------------------------------------------------------
				' Insere critica para esocial 7.7
				' ----------------------------------------------------------
				
				If CDbl(txNroParam.Text) <> 1 And CDbl(txNroParam.Text) <> 29 Then
					If (Trim(txContParam.Text) = "") Then
						Call oErr.CR_Msg(24, vbInformation, "Crítica")
						txContParam.SetFocus()
						Exit Sub
					End If
				End If
				
				If CDbl(txNroParam.Text) = 1 Then
					' Parameter 1 must name an existing branch. For example, content "1" is passed
					' as 1 to the branch-name lookup, and an empty name rejects the save.
					If (Trim(oModObj.CR_fGetNomeFilial(Val(txContParam.Text))) = "") Then
						Call oErr.CR_Msg(24, vbInformation, "Crítica")
						txContParam.SetFocus()
						Exit Sub
					End If
				End If
				
				If CDbl(txNroParam.Text) = 4 Then
					' Folder paths must end in a backslash. "C:\eSocialXML" is rejected and
					' "C:\eSocialXML\" is accepted.
					If Microsoft.VisualBasic.Right(txContParam.Text, 1) <> "\" Then
						Call VB6Methods.MsgBox6("Finalize o caminho da pasta com uma 'contra-barra', conforme o exemplo!", vbInformation, "Crítica")
						txContParam.SetFocus()
						Exit Sub
					End If
				End If
				
				If CDbl(txNroParam.Text) = 5 Then
					If Microsoft.VisualBasic.Right(txContParam.Text, 1) <> "\" Then
						Call VB6Methods.MsgBox6("Finalize o caminho da pasta com uma 'contra-barra', conforme o exemplo!", vbInformation, "Crítica")
						txContParam.SetFocus()
						Exit Sub
					End If
				End If
				
				If txNroParam.Text = "7" Then
					If (Trim(txContParam.Text) = "") Then
						Call oErr.CR_Msg(24, vbInformation, "Crítica")
						txContParam.SetFocus()
						Exit Sub
					End If
				End If
				
				' lfCancela is still False here, so Form_Unload publishes the fields and returns
				' -1.
				Me.Close()
				Exit Sub
			Case "CANCELA"
				lfCancela = True
				Me.Close()
				Exit Sub
		End Select
		
SAIDA_CRTBAR1: 
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
ERR_CRTBAR1: 
		' Shows the error, then resumes at SAIDA_CRTBAR1 to restore the mouse pointer.
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume SAIDA_CRTBAR1
		
	End Sub
	
	Private Sub Form_Load() Handles MyBase.Load
		' -----------------------------------------------------------------
		' Inicializa a tabela
		' -----------------------------------------------------------------
		
		Me.Icon = FMDI.Icon
		
		Call CR_s76CenterForm(Me)
		
		Call CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
		
		' Initial toolbar state. Editing the name or content switches it to the state set in the
		' Change handlers.
		CRTBAR1.CR_SetBarra("0002100")
		
		' Edit mode keeps the stored denomination from the global rather than recomputing it, and
		' only fills the help panel.
		If P_ModoOperacao = 0 Then
			lfLoading = True
			
			lblTitulo.Caption = "Edita Parâmetros Empresa"
			
			txNroParam.Enabled = False
			cmdPList.Enabled = False
			
			txNroParam.Text = CStr(P_EmpESNroSeql)
			txDenom.Text = P_EmpESNomeParam
			
			frGeral.Visible = True
			txContParam.Text = P_EmpESContParam
			
			Call sDescrPnl(P_EmpESNroSeql)
			
		Else
			lblTitulo.Caption = "Inclui Parâmetros Empresa"
			
			' In insert mode the number is typed or chosen from the list, and the description and
			' help text follow that choice.
			txNroParam.Enabled = True
			cmdPList.Enabled = True
			
			txNroParam.Text = ""
			txDenom.Text = ""
			
			frGeral.Visible = True
			txContParam.Text = ""
		End If
		
		' Both flags are reset here, so a form shown again starts uncancelled and reacts to edits.
		lfCancela = False
		lfLoading = False
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
		' Cancel, exit and a close with no number return 0 and leave the P_EmpES* globals
		' untouched. Every other close, such as a successful SALVA, publishes the three fields and
		' returns -1.
		If lfCancela OrElse Trim(txNroParam.Text) = "" Then
			P_CodRetorno = 0
			Exit Sub
		End If
		
		' Only a non-cancelled close with a number gets here. The text is converted implicitly to
		' the numeric global.
		P_EmpESNroSeql = txNroParam.Text
		P_EmpESNomeParam = txDenom.Text
		P_EmpESContParam = txContParam.Text
		
		P_CodRetorno = -1
	End Sub
	
	''' <summary>
	''' Numbers 1 to 7 have a fixed description. Any other number clears it, so SALVA then rejects
	''' the save unless a name is typed.
	''' </summary>
	Private Sub sDescrParam(ByRef pNroParam As Short)
		' -----------------------------------------------------------------
		' DESCRIÇÃO DO PARÂMETRO
		' -----------------------------------------------------------------
		
		Select Case pNroParam
			Case 1
				txDenom.Text = "eSocial(Filial Responsável/Matriz/Empregador)"
			Case 2
				txDenom.Text = "Primeira competência sem movimento"
			Case 3
				txDenom.Text = "Repasse financeiro para os sócios no ano anterior"
			Case 4
				txDenom.Text = "Caminho para geração do arquivo XML"
			Case 5
				txDenom.Text = "Caminho para armazenamento do arquivo XML enviado"
			Case 6
				txDenom.Text = "Envio automático de XML gerado ao ambiente do eSocial"
			Case 7
				txDenom.Text = "Busca observação da tela dos Dados Funcionais"
			Case Else
				txDenom.Text = ""
		End Select
		
	End Sub
	
	''' <summary>
	''' Builds the help text shown for the chosen number by appending fragments to the panel
	''' caption. Unknown numbers blank the panel.
	''' </summary>
	Private Sub sDescrPnl(ByRef pNroParam As Short)
		' --------------------------------------------------------------------------------
		' ROTINA DE DESCRIÇÃO DO MSGPNL
		' --------------------------------------------------------------------------------
		
		
		Select Case pNroParam
			Case 1
				pnlMsg.Caption = "Número de ordem da filial matriz/responsável pelo eSocial, corresponde à identificação"
				pnlMsg.Caption = pnlMsg.Caption & " do empregador. Informe somente números, por exemplo,"
				pnlMsg.Caption = pnlMsg.Caption & " sendo a filial/estabelecimento responsável a de número 1, informe somente"
				pnlMsg.Caption = pnlMsg.Caption & " o número 1."
			Case 2
				pnlMsg.Caption = "Informar a primeira competência a partir da qual não houve movimento, cuja situação"
				pnlMsg.Caption = pnlMsg.Caption & " perdura até a competência atual. Validação: Preenchimento obrigatório se todos os Eventos a"
				pnlMsg.Caption = pnlMsg.Caption & " seguir mencionados não tiverem movimentação: Evento(S-1200), Evento(S-1202), Evento(S-1210),"
				pnlMsg.Caption = pnlMsg.Caption & " Evento(S-1220), Evento(S-1250), Evento(S-1260), Evento(S-1270) e Evento(S-1280). Ex. 2017-05"
			Case 3
				pnlMsg.Caption = "Houve repasse financeiro de qualquer natureza da empresa para"
				pnlMsg.Caption = pnlMsg.Caption & " os sócios no ano anterior?"
				pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
				pnlMsg.Caption = pnlMsg.Caption & " N - Não."
				pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."
			Case 4
				pnlMsg.Caption = "Caminho para geração do arquivo XML. Ex.: C:\eSocialXML\"
			Case 5
				pnlMsg.Caption = "Caminho para armazenamento do arquivo XML enviado. Ex.: C:\eSocialXML\Enviados\"
			Case 6
				pnlMsg.Caption = "Envio automático dos arquivos XML ao ambiente do eSocial"
				pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
				pnlMsg.Caption = pnlMsg.Caption & " N - Não."
				pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."
			Case 7
				pnlMsg.Caption = "Busca campo de observação da tela de Dados Funcionais para compor o campo Observações "
				pnlMsg.Caption = pnlMsg.Caption & "relacionado com informações do contrato de trabalho S-2200"
				pnlMsg.Caption = pnlMsg.Caption & " S - Sim;"
				pnlMsg.Caption = pnlMsg.Caption & " N - Não."
				pnlMsg.Caption = pnlMsg.Caption & " Valores Válidos: S, N."
			Case Else
				pnlMsg.Caption = ""
		End Select
		
	End Sub
	
	''' <summary>
	''' Any user edit of the content, outside the initial load, switches the toolbar state.
	''' </summary>
	Private Sub txContParam_Change() Handles txContParam.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("0001100")
		End If
	End Sub
	
	Private Sub txDenom_Change() Handles txDenom.Change
		If Not lfLoading Then
			CRTBAR1.CR_SetBarra("0001100")
		End If
	End Sub
	
	Private Sub txNroParam_KeyPress(ByRef KeyAscii As Short) Handles txNroParam.KeyPress
		' -----------------------------------------------------------------
		' verifica o tipo de registro selecionado
		' -----------------------------------------------------------------
		
		If KeyAscii = 13 Then
			' Setting KeyAscii to 0 swallows the Enter key, so it is not passed on to the text
			' box.
			KeyAscii = 0
			
			If VB6Methods.IsNumeric6(txNroParam.Text) Then
				sDescrParam(Val(txNroParam.Text))
				
				sDescrPnl(Val(txNroParam.Text))
				
				' Numbers 1 and 29 keep focus on the number box. Other numbers move focus to the
				' content, and that move also fires LostFocus, which repeats the same lookup.
				If CDbl(txNroParam.Text) <> 1 And CDbl(txNroParam.Text) <> 29 Then
					txContParam.SetFocus()
				End If
			End If
		End If
	End Sub
	
	Private Sub txNroParam_LostFocus() Handles txNroParam.LostFocus
		' -----------------------------------------------------------------
		' verifica o tipo de registro selecionado ao perder o foco
		' -----------------------------------------------------------------
		
		If VB6Methods.IsNumeric6(txNroParam.Text) Then
			sDescrParam(Val(txNroParam.Text))
			
			sDescrPnl(Val(txNroParam.Text))
			
			If CDbl(txNroParam.Text) <> 1 And CDbl(txNroParam.Text) <> 29 Then
				txContParam.SetFocus()
			End If
		End If
	End Sub

    
    <System.Diagnostics.DebuggerNonUserCode()> _
    Sub New()
        ' The base constructor runs before InitializeComponents, which builds the controls while
        ' ObjectIsInitializing is set.
        MyBase.New()
        Me.InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
