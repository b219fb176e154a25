' Form-level state and handlers for this screen. The fields hold branch parameters, address and
' contact strings and text buffers shared by other members of the class. fPesqPrRmgFil fills five
' of those parameters for the company in sCodEmp and returns -1 when any is blank or an error
' aborts. The event handlers toggle grid marks, keep llCompetencia and lsDtCompet in step with the
' masked period box, and reload the area or collaborator lists on tab changes. Tab 4 reloads
' collaborators only while IdInicio is 0, so handlers that change the selection reset it to force
' a fresh load.
Option Strict Off
Option Explicit On

Imports ADODB

Partial Friend Class f77Grrf
	Inherits VBLibrary.VB6Form

#Region "Declarações"
	Dim oEstCUs As New o76EstrutExtCadastro
	
	Dim lsDtCompet As String = ""
	
	Dim CategTrab As String = ""
	Dim vrOcorrencia As String = ""
	
	Dim tipo_inscr As String = ""
	Dim filial_resp As String = ""
	Dim inscr_empr_resp As String = ""
	Dim Telefone As String = ""
	Dim contato As String = ""
	Dim endEMail As String = ""
	Dim simples As String = ""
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
	
	Dim Reg00Tx As String = ""
	Dim Reg10Tx As String = ""
	Dim Reg40Tx As String = ""
	Dim Reg41Tx As String = ""
	Dim Reg42Tx As String = ""
	Dim Reg90Tx As String = ""
	
	Dim sListaEmp As String = ""
	Dim sCodEmp As String = ""
	
	Dim SGrupo69N As String = ""
	Dim SGrupo70N As String = ""
	Dim SGrupo71N As String = ""
	Dim SGrupo72N As String = ""
	Dim SGrupo73N As String = ""
	Dim SGrupo74N As String = ""
	Dim SGrupo75N As String = ""
	
#End Region

	'Required by the Windows Form Designer

	
	' Finalidade: Traz os parâmetros da filial da empresa selecionada,
	'             pois a empresa pode ser diferente da do usuário.
	Private Function fPesqPrRmgFil(ByVal PNroFilial As Short) As Short
		Dim SQLSt As String = ""
		Dim RSt As Recordset
		Dim iResp As Short
		
		Dim CodEmpresa As String = ""
		' Any runtime error jumps to the handler at L1, which can retry, skip or abort.
		On Error GoTo L1
		
		' These are cleared first so that values from a previous branch cannot survive when rows
		' are missing, and so the completeness check below sees blanks.
		cod_empcef = ""
		cod_central = ""
		cod_ativ = ""
		alt_ender = ""
		alt_CNAE = ""

		CodEmpresa = sCodEmp

		' Parâmetros da filial
		SQLSt = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(CodEmpresa, "'", "''") & "'"
		SQLSt = SQLSt & " AND parFilNroFilial = " & PNroFilial
		' Only sequences 1 to 8 are fetched. Rows with sequences 4 to 6 still reach the Select
		' below but match no case and are ignored.
		SQLSt = SQLSt & " AND parFilNroSequencial > 0 AND parFilNroSequencial < 9"
		
		RSt = CR77LibLogin.HSIS.BDConexao.Execute(SQLSt, , 0)
		Do While Not RSt.EOF
			
			Select Case RSt.Fields("parFilNroSequencial").Value
				Case 1 ' Cód Empresa CEF
					cod_empcef = Trim(RSt.Fields("parFilConteudoParam").Value)
					
				Case 2 ' Cód Central
					cod_central = Trim(RSt.Fields("parFilConteudoParam").Value)
					
				Case 3 ' Cód Atividade
					cod_ativ = Trim(RSt.Fields("parFilConteudoParam").Value)
					
				Case 7 ' Alteração Ender.
					alt_ender = Trim(RSt.Fields("parFilConteudoParam").Value)
					
				Case 8 ' Alteração do CNAE
					alt_CNAE = Trim(RSt.Fields("parFilConteudoParam").Value)
			End Select 
			
			RSt.MoveNext()
		Loop 
		
		' If any of the five parameters is still blank, message 261 is shown and -1 is returned
		' after the recordset is closed.
		If cod_empcef = "" Or cod_central = "" Or cod_ativ = "" Or alt_ender = "" Or alt_CNAE = "" Then
			iResp = CR77Lib.oErr.CR_Msg(261, 16, "grrf")
			fPesqPrRmgFil = -1
			
			If Not RSt Is Nothing Then
				RSt.Close()
			End If
			RSt = Nothing
			SQLSt = ""
			
			Exit Function
		End If
		fPesqPrRmgFil = 0
		
L0:
		If Not RSt Is Nothing Then
			RSt.Close()
		End If
		RSt = Nothing
		SQLSt = ""
		
		Exit Function
		
' The error-handler result picks the path. 4 retries the failing statement, 5 resumes after it,
' and any other value returns -1 through the cleanup at L0.
L1: iResp = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "grrf" & " - " & "PesquisaParFilial" & "  " & CodEmpresa & "-" & PNroFilial)
		Select Case iResp
			Case 4 ' Tenta Novamente
				Resume 
				
			Case 5 ' Pula
				Resume Next 
				
			Case Else '6-Aborta; 3-SQL-Aborta 
				fPesqPrRmgFil = -1
				Resume L0
		End Select 
	End Function
	
	
	Private Sub grCot_Click() Handles grCot.Click
		' A blank column 0 marks an empty row, so the click is ignored.
		grCot.Col = 0
		If Trim(grCot.Text) = "" Then Exit Sub
		
		' Column 2 toggles the "X" mark, drawn bold in QBColor 12.
		grCot.Col = 2
		If Trim(grCot.Text) <> "" Then
			grCot.Text = ""
		Else
			grCot.CellFontBold = True
			grCot.CellForeColor = VBLibrary.VB6Support.FromOleColor6(QBColor(12))
			grCot.Text = "X"
		End If
		
		' The marked set has changed, so collaborators must be reloaded on tab 4.
		IdInicio = 0
		lstColab.Clear()
	End Sub
	
	Private Sub lstArea_Click() Handles lstArea.Click
		IdInicio = 0
	End Sub
	
	Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
		If Status = True Then
			Select Case Indice
				Case 1 : txIdProc.Text = PL1.Retorno1
				' Val returns 0 for non-numeric text, so a bad return value gives group code 0.
				Case 4 : wgCodGrupo = CShort(Val(PL1.Retorno1)) : txDenomGrupo.Text = PL1.Retorno2 : opGrupo(1).Value = True
			End Select 
			
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			
		Else
			
			Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		End If 
	End Sub
	
	Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
		CR77Lib.oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		' Tab 3 reloads areas only when iAltGlobal is 1, and then clears the flag so later visits
		' keep the list.
		If SSTab1.Tab = 4 Then
			If IdInicio = 0 Then
				sCarregaColab(lstColab)
			End If
		Else
			If SSTab1.Tab = 3 Then
				If iAltGlobal = 1 Then
					sCarregaArea(lstArea)
					iAltGlobal = 0
				End If
			End If
		End If
	End Sub
	
	Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus
		' The mask shows four digits, a slash and two digits. ClipText drops the slash, giving the
		' six digits that CInt converts.
		txeCompet.Mask = "####\/##"
	End Sub
	
	Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress
		' Enter applies the same period update as LostFocus and then runs the payroll search.
		If KeyAscii = 13 Then
			If txeCompet.ClipText <> "" Then
				llCompetencia = CInt(txeCompet.ClipText)
				lsDtCompet = txeCompet.ClipText
			Else
				llCompetencia = 0
				lsDtCompet = ""
			End If
			
			cmdBuscaFolhas_Click()
		End If
	End Sub
	
	Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
		If txeCompet.ClipText <> "" Then
			llCompetencia = CInt(txeCompet.ClipText)
			lsDtCompet = txeCompet.ClipText
		Else
			llCompetencia = 0
			lsDtCompet = ""
		End If
	End Sub
	
	Private Sub sCarregaArea(ByRef pLstArea As VBLibrary.VB6CheckedListBox)
		Dim sSql As String
		Dim rSis As Recordset
		Dim IL As Short
		
		sSql = "Select * from CAD_AREA "
		
		pLstArea.Clear()
		
		If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
			sSql = sSql & " WHERE CodEmpresa='" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "' "
		End If
		
		sSql = sSql & " ORDER BY Denominacao ASC "
		
		rSis = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
		
		IL = 0
		
		' The first pass finds the longest trimmed CodArea so that codes pad to a common width.
		' For example, codes "7" and "123" give iMLen 3, and "7" becomes "7  ". iMLen is not reset
		' here.
		Do While Not rSis.EOF
			If iMLen < VBLibrary.VB6Methods.Len6(Trim(CStr(rSis.Fields("CodArea").Value))) Then
				iMLen = VBLibrary.VB6Methods.Len6(Trim(CStr(rSis.Fields("CodArea").Value)))
			End If
			
			rSis.MoveNext()
		Loop 
		
		rSis.Close()
		' The query is executed again for the second pass, which builds the list items.
		rSis = CR77LibLogin.HSIS.BDConexao.Execute(sSql, , 0)
		
		Do While Not rSis.EOF
			IL = IL + 1
			
			' When the lotação company is not "000", each item is prefixed with its company code.
			If CR77Lib.P_EmpLotac <> "000" Then
				pLstArea.AddItem(rSis.Fields("CodEmpresa").Value & " - " & Strings.Left(Trim(CStr(rSis.Fields("CodArea").Value)) & Space(CInt(iMLen)), CInt(iMLen)) & " - " & rSis.Fields("Denominacao").Value)
			Else
				pLstArea.AddItem(Strings.Left(Trim(CStr(rSis.Fields("CodArea").Value)) & Space(CInt(iMLen)), CInt(iMLen)) & " - " & rSis.Fields("Denominacao").Value)
			End If
			
			' Setting ListIndex on every row leaves the last added item selected.
			pLstArea.ListIndex = IL - 1
			
			rSis.MoveNext()
		Loop 
		
		rSis.Close()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponents()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
		Me.opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opTpProc_000, Me.opTpProc_001})
		Me.cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdPLst_001, Me.cmdPLst_004})
		Me.opGrupo = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opGrupo_001, Me.opGrupo_000})
		ObjectIsInitializing = False
	End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		' Finally makes sure the base form is disposed even if disposing the components throws.
		Try
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
End Class
