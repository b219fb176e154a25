' This partial form class holds the per-run state for building a record-based file: header and
' company strings, one structure per record type (Reg00 through Reg90), and a text buffer for
' each. It wires the option-button and command-button control arrays, takes picklist results into
' the entry fields, and loads data lazily when tabs 2 and 4 are opened. The competence field is
' converted into llCompetencia, and it decides whether the second competence field may be edited.
' Changing the competence drops any folhas that were already loaded.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
	
	Dim Report1 As New CRRelMgr80.CRGerenciadorRelatorios
	
	Dim CategTrab As String = ""
	Dim vrOcorrencia As String = ""
	
	Dim tipo_inscr As String = ""
	Dim filial_resp As String = ""
	Dim inscr_empr_resp As String = ""
	Dim telefone As String = ""
	Dim contato As String = ""
	Dim endEMail As String = ""
	Dim simples As String = ""
	
	Dim TpInscrFornecFolha As String = ""
	Dim InscrFornecFolha As String = ""
	Dim inscr_empr As String = ""
	Dim cod_empcef As String = ""
	Dim cod_central As String = ""
	Dim cod_ativ As String = ""
	Dim alt_ender As String = ""
	Dim alt_CNAE As String = ""
	
	Dim NomeFilial As String = ""
	Dim tipoFilial As String = ""
	Dim rua As String = ""
	Dim numero As String = ""
	Dim complem As String = ""
	Dim bairro As String = ""
	Dim cidade As String = ""
	Dim estado As String = ""
	Dim cep As String = ""
	
	Dim Reg00 As TD_Sefip400 = New TD_Sefip400()
	Dim Reg10 As TD_Sefip410 = New TD_Sefip410()
	Dim Reg12 As TD_Sefip412 = New TD_Sefip412()
	Dim Reg13 As TD_Sefip413 = New TD_Sefip413()
	Dim Reg14 As TD_Sefip414 = New TD_Sefip414()
	Dim Reg20 As TD_Sefip420 = New TD_Sefip420()
	Dim Reg21 As TD_Sefip421 = New TD_Sefip421()
	Dim Reg30 As TD_Sefip430 = New TD_Sefip430()
	Dim Reg32 As TD_Sefip432 = New TD_Sefip432()
	Dim Reg90 As TD_Sefip490 = New TD_Sefip490()
	
	''' <summary>
	''' Each RegNNTx string pairs with the RegNN structure of the same number above it.
	''' </summary>
	Dim Reg00Tx As String = ""
	Dim Reg10Tx As String = ""
	Dim Reg12Tx As String = ""
	Dim Reg13Tx As String = ""
	Dim Reg14Tx As String = ""
	Dim Reg20Tx As String = ""
	Dim Reg21Tx As String = ""
	Dim Reg30Tx As String = ""
	Dim Reg32Tx As String = ""
	Dim Reg90Tx As String = ""
	
	Dim sCodEmpUnif As String = ""
	Dim sListaEmp As String = ""
	Dim sCodEmp As String = ""
	Dim gpaCodCeiRecolhCei As String = ""
	Dim gpaCodCgcTomador As String = ""
	Dim gpaCodCeiTomador As String = ""
	Dim gpaCodRecolhimento As String = ""
	Dim gpaCodLotacao As String = ""
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
	End Sub
	
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		opIndRecFgts = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opIndRecFgts_000, Me.opIndRecFgts_001, Me.opIndRecFgts_002})
		opIndRecGrps = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opIndRecGrps_000, Me.opIndRecGrps_001, Me.opIndRecGrps_002})
		cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdPLst_001, Me.cmdPLst_002, Me.cmdPLst_000})
		opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opTpProc_001, Me.opTpProc_000})
		opFinalidade = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opFinalidade_005, Me.opFinalidade_001, Me.opFinalidade_002, Me.opFinalidade_003, Me.opFinalidade_004})
		ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' The Finally block makes sure base disposal still runs if disposing the components throws.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
	
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		' A false Status means no item was picked, so the fields are left as they were and only
		' the mouse pointer is reset.
		If Status = False Then
			MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		' Indice tells which picklist answered: 0 fills both the code and its label, while 1 and 2
		' fill only one text box each.
		Select Case Indice
			Case 0 'Cód.Recolhimento
				txCodRec.Text = PL1.Retorno1
				lbCodRec.Caption = PL1.Retorno2
			Case 1 'Cód.Categoria
				txCategTra.Text = PL1.Retorno1
			Case 2 'Cód.Movimentação
				txOcorrencia.Text = PL1.Retorno1
		End Select
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
		oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		
		'Verifica a aba escolhida
		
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
	
	Private Sub txeCompet_Change() Handles txeCompet.Change
		' Clearing the flag makes the next visit to tab 2, or the next Enter, search the folhas
		' again for the new competence.
		fFolhasCarregadas = False
		grCot.Clear()
		sMontaCabec()
	End Sub
	
	''' <summary>
	''' Enter (13) commits the competence the same way LostFocus does, and then searches the folhas
	''' right away.
	''' </summary>
	Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress
		If KeyAscii = 13 Then
			
			If txeCompet.ClipText <> "" Then
				' An empty ClipText maps to 0, because converting an empty string to a number
				' would fail.
				llCompetencia = txeCompet.ClipText
			Else
				llCompetencia = 0
			End If
			
			' The second field is enabled only when the text ends in "12" and chkRec13Sal is
			' unchecked. For example, text ending "12" with the box unchecked enables it, while
			' text ending "11" disables it whatever the box says.
			If VB.Right(txeCompet.ClipText, 2) <> "12" Then
				txeCompet13.Enabled = False
			Else
				If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
					txeCompet13.Enabled = False
				Else
					txeCompet13.Enabled = True 
				End If
			End If
			
			sBuscaFolhas()
			
		End If
	End Sub
	
	Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
		
		If txeCompet.ClipText <> "" Then
			llCompetencia = txeCompet.ClipText
		Else
			llCompetencia = 0
		End If
		
		If VB.Right(txeCompet.ClipText, 2) <> "12" Then
			txeCompet13.Enabled = False
		Else
			If chkRec13Sal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
				txeCompet13.Enabled = False
			Else
				txeCompet13.Enabled = True 
			End If
		End If
		
	End Sub
	
	
	Private Sub txeCompet13_LostFocus() Handles txeCompet13.LostFocus
		If txeCompet13.ClipText <> "" Then
			llCompetencia13 = txeCompet13.ClipText
		Else
			llCompetencia13 = 0
		End If
	End Sub
	
	Private Sub txeDtRecFgts_GotFocus() Handles txeDtRecFgts.GotFocus
		' The date mask is set on focus, so it is only in place once the user enters the field.
		txeDtRecFgts.Mask = "##/##/####"
	End Sub
	
	Private Sub txeDtRecGrps_GotFocus() Handles txeDtRecGrps.GotFocus
		txeDtRecGrps.Mask = "##/##/####"
	End Sub
End Class
