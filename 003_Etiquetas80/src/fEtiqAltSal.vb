' Lets the user choose branches, lotações and collaborators, plus an optional date range and a
' situation option, then builds a report selection formula and runs the report EtiqSal.rpt through
' Report1. Form_Load fills the branch and lotação lists and creates Report1. Activating tab 3, or
' clicking a situation option, reloads the collaborator list, limited to the branches and lotações
' captured in the arrays. The arrays vtFiliais, vtLotacoes and vtColab are shared state: slot 0 is
' never filled, so an upper bound of 0 means nothing was selected. cmdGera_Click rebuilds all
' three arrays from the current list selections before composing the formula.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports CRLib80

Friend Class fEtiqAltSal
	Inherits VB6Form
	'''Objeto Relatório declarado no Form Level
	'''para poder ser acessado por todos os procedimentos
	Dim Report1 As CRRelMgr80.CRGerenciadorRelatorios
	
	'''Array de Filiais
	Dim vtFiliais() As Short
	'''Array de Lotacoes
	Dim vtLotacoes() As String
	'''Array de Colaboradores - Codigo da empresa
	Dim vtColab() As Integer

	''' <summary>
	''' Clears every selection in the list picked by Index (0 lotações, 1 branches, 2
	''' collaborators). The list is hidden while the loop runs, so it is redrawn once at the end
	''' rather than for every item.
	''' </summary>
	Private Sub CmdDesTodos_Click(ByRef Index As Short)
		
		Dim Lin As Short
		
		Select Case Index
			'*CmdDesTodos
			Case 0 'Lotacoes
				LstLotacoes.Visible = False
				For Lin = 0 To LstLotacoes.ListCount - 1
					LstLotacoes.set_Selected(Lin, False)
				Next Lin
				LstLotacoes.Visible = True
			Case 1 'Filiais
				LstFiliais.Visible = False
				For Lin = 0 To LstFiliais.ListCount - 1
					LstFiliais.set_Selected(Lin, False)
				Next Lin
				LstFiliais.Visible = True
			Case 2 'Colaboradores
				LstColaboradores.Visible = False
				For Lin = 0 To LstColaboradores.ListCount - 1
					LstColaboradores.set_Selected(Lin, False)
				Next Lin
				LstColaboradores.Visible = True
				
		End Select
		
	End Sub

	Private Sub cmdGera_Click() Handles cmdGera.Click
		
		On Error GoTo PROC_ERR
		
		Dim Cont As Short
		Dim Rtn As Short
		
		Dim sSelect As String
		Dim Tamanho As Short
		
		sSelect = ""
		
		' An empty date field is not validated. The order check formats both dates year-first, so
		' comparing the strings follows calendar order.
		If Trim(CStr(CRBiblioteca.GetTextBoxValue(MskData1))) <> "" Then
			If Not VB6Methods.IsDate6(MskData1.Text) Then
				VB6Methods.MsgBox6("Data Inválida!", MsgBoxStyle.Critical, "Crítica")
				MskData1.SetFocus()
				Exit Sub
			Else
				If Trim(CStr(CRBiblioteca.GetTextBoxValue(MskData2))) <> "" AndAlso VB6Methods.Format6(MskData1.Text, "yyyy/mm/dd") > VB6Methods.Format6(MskData2.Text, "yyyy/mm/dd") Then
					VB6Methods.MsgBox6("Data Inicial não pode ser maior que a Final !", MsgBoxStyle.Critical, "Crítica")
					MskData1.SetFocus()
					Exit Sub
				End If
			End If
		End If
		
		If Trim(CStr(CRBiblioteca.GetTextBoxValue(MskData2))) <> "" Then
			If Not VB6Methods.IsDate6(MskData2.Text) Then
				VB6Methods.MsgBox6("Data Inválida!", MsgBoxStyle.Critical, "Crítica")
				MskData2.SetFocus()
				Exit Sub
			End If
		End If
		
		'** Carga das filiais selecionadas para o array
		Tamanho = 0
		' ReDim Preserve to size 0 drops the previous selections but keeps the unused slot 0. Each
		' selected item then grows the array by one. For example, selecting items 2 and 5 gives an
		' upper bound of 2, with the values at indexes 1 and 2.
		ReDim Preserve vtFiliais(Tamanho)
		For Cont = 0 To LstFiliais.ListCount - 1
			If LstFiliais.get_Selected(Cont) Then
				Tamanho = Tamanho + 1
				ReDim Preserve vtFiliais(Tamanho)
				' sCarregaFiliais pads the branch number to four digits at the start of each line,
				' so "0012 - name" parses to 12.
				vtFiliais(Tamanho) = CShort(Mid(LstFiliais.get_List(Cont), 1, 4))
			End If
		Next Cont
		
		'*** Carga das lotações selecionadas para o array
		Tamanho = 0
		ReDim Preserve vtLotacoes(Tamanho)
		For Cont = 0 To LstLotacoes.ListCount - 1
			If LstLotacoes.get_Selected(Cont) Then
				Tamanho = Tamanho + 1
				ReDim Preserve vtLotacoes(Tamanho)
				' The length is the hyphen position minus 2, which drops the space before the
				' hyphen. For "AB1 - Name", InStr returns 5 and Mid takes 3 characters, giving
				' "AB1".
				vtLotacoes(Tamanho) = Mid(LstLotacoes.get_List(Cont), 1, InStr(LstLotacoes.get_List(Cont), "-", CompareMethod.Binary) - 2)
			End If
		Next Cont
		
		'** Carga dos colaboradores selecionados para o Array
		Tamanho = 0
		ReDim Preserve vtColab(Tamanho)
		For Cont = 0 To LstColaboradores.ListCount - 1
			If LstColaboradores.get_Selected(Cont) Then
				Tamanho = Tamanho + 1
				ReDim Preserve vtColab(Tamanho)
				' sCarregaColaboradores starts each line with mteCodPessoa padded to eight digits,
				' so this reads the person code, not the registration number that follows it.
				vtColab(Tamanho) = CInt(Mid(LstColaboradores.get_List(Cont), 1, 8))
			End If
		Next Cont
		
		' An upper bound of 0 in all three arrays means nothing was picked in any list. At least
		' one selection is required.
		If VB6ArrayMethods.UBound6(vtFiliais, 1) = 0 And VB6ArrayMethods.UBound6(vtLotacoes, 1) = 0 And VB6ArrayMethods.UBound6(vtColab, 1) = 0 Then
			VB6Methods.MsgBox6("Escolha filial, lotação ou colaborador!", MsgBoxStyle.Critical, "Crítica")
			Exit Sub
		End If
		
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.Hourglass
		
		'Salva as configurações de preview do Win Global para a
		'variável local
		Call CR_s77SetRPreviewDim(Report1, Me.Caption)
		
		' Uses the data source, user and password held in CR_oRegConexao.
		Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
					
		' The base filter is the current company, a cargo company that is either null or
		' P_EmpCargo, and only rows with mteCandidato = 0.
		sSelect = "{MATRICULA_EXTERNA.mteCodEmpresa} = '" & HSIS.CodEmpresa & "'"
		sSelect = sSelect & " AND (IsNull({CES_CARGO.CodEmpresa})" & " OR {CES_CARGO.CodEmpresa} = '" & P_EmpCargo & "')"
           sSelect = sSelect & " AND {MATRICULA_EXTERNA.mteCandidato} = 0"
		
		'Datas
		If CRBiblioteca.GetTextBoxValue(MskData1) <> "" And CRBiblioteca.GetTextBoxValue(MskData2) <> "" Then
			sSelect = sSelect & " AND ({RGL_HISTORICO_SALARIAL.DataAlteracao} >= "
			sSelect = sSelect & "Date(" & Microsoft.VisualBasic.Right(MskData1.Text, 4) & "," & Mid(MskData1.Text, 4, 2) & ","
			sSelect = sSelect & Microsoft.VisualBasic.Left(MskData1.Text, 2) & ") AND {RGL_HISTORICO_SALARIAL.DataAlteracao} <="
			sSelect = sSelect & " Date(" & Microsoft.VisualBasic.Right(MskData2.Text, 4) & "," & Mid(MskData2.Text, 4, 2) & ","
			sSelect = sSelect & Microsoft.VisualBasic.Left(MskData2.Text, 2) & "))"
		End If
		
		'** Gerando Range para filiais
		If VB6ArrayMethods.UBound6(vtFiliais, 1) > 0 And VB6ArrayMethods.UBound6(vtFiliais, 1) < LstFiliais.ListCount Then
			For Cont = 1 To VB6ArrayMethods.UBound6(vtFiliais, 1)
				If Cont = 1 Then
					sSelect = sSelect & " AND {MATRICULA_EXTERNA.mteNroFilial} In [" & vtFiliais(Cont)
				Else
					sSelect = sSelect & "," & vtFiliais(Cont)
				End If
			Next Cont
			sSelect = sSelect & "]"
		End If
		
		'** Gerando Range para lotações
		If VB6ArrayMethods.UBound6(vtLotacoes, 1) > 0 And VB6ArrayMethods.UBound6(vtLotacoes, 1) < LstLotacoes.ListCount Then
			For Cont = 1 To VB6ArrayMethods.UBound6(vtLotacoes, 1)
				If Cont = 1 Then
					sSelect = sSelect & " AND {PESSOA_FUNC.pfuCodLotacao} In ['" & vtLotacoes(Cont) & "'"
				Else
					sSelect = sSelect & ",'" & vtLotacoes(Cont) & "'"
				End If
			Next Cont
			sSelect = sSelect & "]"
		End If
		
		'** Gerando Range para colaboradores
		If VB6ArrayMethods.UBound6(vtColab, 1) > 0 And VB6ArrayMethods.UBound6(vtColab, 1) < LstColaboradores.ListCount Then
			For Cont = 1 To VB6ArrayMethods.UBound6(vtColab, 1)
				If Cont = 1 Then
					sSelect = sSelect & " AND {MATRICULA_EXTERNA.mteCodPessoa} In [" & vtColab(Cont)
				Else
					sSelect = sSelect & "," & vtColab(Cont)
				End If
			Next Cont
			sSelect = sSelect & "]"
		End If
		
		' OptSit(0) excludes situation '3' and OptSit(1) keeps only '3'; any other option adds
		' nothing. sCarregaColaboradores applies the same rule, so the list and the report agree.
		If OptSit(0).Value = True Then
			sSelect = sSelect & " AND {MATRICULA_EXTERNA.mteUltSituacao} <> '3'"
		ElseIf OptSit(1).Value = True Then 
			sSelect = sSelect & " AND {MATRICULA_EXTERNA.mteUltSituacao} = '3'"
		End If
		
		Report1.SelectionFormula = sSelect
		
		' Passes the current CustomID into the report's formula of that name.
		Report1.SetFormula("CustomID = '" & HSIS.CustomID & "'")
		
		' *** Abre o arquivo *.rpt do relatório
		Report1.ReportFileName = CR_f76MontaNomeExterno("EtiqSal.rpt", True, 0)
		
		' When Action(1) returns False, the report manager's error code and message are shown
		' through oErr.
		If Not Report1.Action(1) Then
			Rtn = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical, "Impressão", False)
		End If
		
		'**
		PROC_EXIT: 
		
		' Reached by both the normal path and the error path, so the hourglass cursor is always
		' restored.
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.[Default]
		
		Exit Sub
		
		'***
		PROC_ERR: 
		
		' vbIgnore resumes at the statement after the one that failed. Any other answer jumps to
		' PROC_EXIT.
		Rtn = oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Sub: cmdGera_Click")
		
		If Rtn = vbIgnore Then
			Resume Next
		End If
		Resume PROC_EXIT
	End Sub
	
	''' <summary>
	''' Closes the form.
	''' </summary>
	Private Sub cmdOK_Click() Handles cmdOk.Click
		VB6Methods.Unload6(Me)
	End Sub

	''' <summary>
	''' Mirror of CmdDesTodos_Click, selecting every item of the chosen list instead of clearing it.
	''' </summary>
	Private Sub CmdSelTodos_Click(ByRef Index As Short)
		
		Dim Lin As Short
		
		Select Case Index
			'* CmdSelTodos
			Case 0 'Lotacoes
				LstLotacoes.Visible = False
				For Lin = 0 To LstLotacoes.ListCount - 1
					LstLotacoes.set_Selected(Lin, True)
				Next Lin
				LstLotacoes.Visible = True
			Case 1 'Filiais
				LstFiliais.Visible = False
				For Lin = 0 To LstFiliais.ListCount - 1
					LstFiliais.set_Selected(Lin, True)
				Next Lin
				LstFiliais.Visible = True
			Case 2 'Colaboradores
				LstColaboradores.Visible = False
				For Lin = 0 To LstColaboradores.ListCount - 1
					LstColaboradores.set_Selected(Lin, True)
				Next Lin
				LstColaboradores.Visible = True
				
		End Select
		
	End Sub

	''' <summary>
	''' Fills the branch and lotação lists, sizes the arrays and creates the report object.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		
		Dim IndexPesq As Short
		
		'*Ajuste da posição Top e Left
		Me.Top = 50
		Me.Left = 50
		
		'*** Carrega as filiais
		sCarregaFiliais(LstFiliais, HSIS.CodEmpresa)
		
		'*** Carrega Lotações
           sCarregaLotacoes(LstLotacoes, P_EmpLotac)
		
		' IndexPesq is never assigned, so it is 0 and each array gets only the empty slot 0. The
		' UBound6 checks in sCarregaColaboradores then see "nothing selected" before any capture
		' has run.
		ReDim Preserve vtFiliais(IndexPesq)
		ReDim Preserve vtLotacoes(IndexPesq)
		ReDim Preserve vtColab(IndexPesq)
		
		'**Objeto Relatório
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		'** Seta a dimensão do Preview para o centro do Form
           Call CR_s77SetRPreviewDim(Report1, Me.Caption)
		
	End Sub

	''' <summary>
	''' The date mask is applied when the field gains focus.
	''' </summary>
	Private Sub MskData1_GotFocus() Handles MskData1.GotFocus
           MskData1.Mask = "##/##/####"
	End Sub
	
	Private Sub MskData2_GotFocus() Handles MskData2.GotFocus
           MskData2.Mask = "##/##/####"
	End Sub

	''' <summary>
	''' Reloads collaborators for the clicked situation, using the branch and lotação arrays from
	''' the last capture on tab 3 or in cmdGera_Click.
	''' </summary>
	Private Sub OptSit_Click(ByRef Index As Short)
		sCarregaColaboradores(LstColaboradores, HSIS.CodEmpresa)
	End Sub

	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		
		Dim Cont As Short
		Dim Tamanho As Short
		
		' On tab 3, captures the branch and lotação selections and reloads collaborators
		' restricted to them. vtColab is not touched here.
		If SSTab1.Tab = 3 Then
			Tamanho = 0
			ReDim Preserve vtFiliais(Tamanho)
			ReDim Preserve vtLotacoes(Tamanho)
			For Cont = 0 To LstFiliais.ListCount - 1
				If LstFiliais.get_Selected(Cont) Then
					Tamanho = Tamanho + 1
					ReDim Preserve vtFiliais(Tamanho)
					vtFiliais(Tamanho) = CShort(Mid(LstFiliais.get_List(Cont), 1, 4))
				End If
			Next Cont
			
			'*** Carga das lotações selecionadas para o array
			Tamanho = 0
			' vtLotacoes was already reset to slot 0 above, together with vtFiliais.
			For Cont = 0 To LstLotacoes.ListCount - 1
				If LstLotacoes.get_Selected(Cont) Then
					Tamanho = Tamanho + 1
					ReDim Preserve vtLotacoes(Tamanho)
					vtLotacoes(Tamanho) = Mid(LstLotacoes.get_List(Cont), 1, InStr(LstLotacoes.get_List(Cont), "-", CompareMethod.Binary) - 2)
				End If
			Next Cont
			
			'***Seleciona os colaboradores
			Call sCarregaColaboradores(LstColaboradores, HSIS.CodEmpresa)
		End If
	End Sub

	''' <summary>
	''' Joins MATRICULA_EXTERNA to PESSOA_FUNC by person code and filters by company, situation and
	''' the captured arrays, with the same all-or-some rule as the report. It fills lines of the
	''' form "person - registration - name", each number padded to eight digits.
	''' </summary>
	Private Sub sCarregaColaboradores(ByRef pLstCol As VB6ListBox, ByRef pEmp As String)

           On Error GoTo PROC_ERR

           '**Usado para cursores (Conexões e Resultsets)
           Dim oRs As ADODB.Recordset

           Dim Cont As Short
           Dim sSql As String
           Dim Rtn As Short
           '**Montagem do Select
           sSql = "SELECT mteNroMatrExterno, mteCodPessoa, mteNomeExtenso"
           sSql = sSql & " FROM "
           sSql = sSql & "MATRICULA_EXTERNA, PESSOA_FUNC"
           sSql = sSql & " WHERE "
           sSql = sSql & "mteCodPessoa = pfuCodPessoa"
           sSql = sSql & " AND "
           ' Apostrophes are doubled so that a quote inside the value cannot end the SQL string
           ' literal.
           sSql = sSql & "mteCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"

           If OptSit(0).Value = True Then
               sSql = sSql & " AND mteUltSituacao <> '3'"
           ElseIf OptSit(1).Value = True Then
               sSql = sSql & " AND mteUltSituacao = '3'"
           End If

           '**Gerando Range para filiais
           If VB6ArrayMethods.UBound6(vtFiliais, 1) > 0 And VB6ArrayMethods.UBound6(vtFiliais, 1) < LstFiliais.ListCount Then
               For Cont = 1 To VB6ArrayMethods.UBound6(vtFiliais, 1)
                   If Cont = 1 Then
                       sSql = sSql & " AND mteNroFilial In (" & vtFiliais(Cont)
                   Else
                       sSql = sSql & "," & vtFiliais(Cont)
                   End If
               Next Cont
               sSql = sSql & ")"
           End If

           '**Gerando Range para lotações
           If VB6ArrayMethods.UBound6(vtLotacoes, 1) > 0 And VB6ArrayMethods.UBound6(vtLotacoes, 1) < LstLotacoes.ListCount Then
               For Cont = 1 To VB6ArrayMethods.UBound6(vtLotacoes, 1)
                   If Cont = 1 Then
                       sSql = sSql & " AND pfuCodLotacao In ('" & Replace(vtLotacoes(Cont), "'", "''") & "'"
                   Else
                       sSql = sSql & ",'" & Replace(vtLotacoes(Cont), "'", "''") & "'"
                   End If
               Next Cont
               sSql = sSql & ")"
           End If

           sSql = sSql & " ORDER BY mteNroMatrExterno ASC"

           oRs = HSIS.BDConexao.Execute(sSql)

           ' Clearing the list discards any earlier collaborator selections.
           pLstCol.Clear()

           If Not oRs.EOF Then
               Do While Not oRs.EOF
                   pLstCol.AddItem((oLib.CR_fAjustaDireita(CStr(oRs.Fields("mteCodPessoa").Value), 8, "0") & " - " & oLib.CR_fAjustaDireita(CStr(oRs.Fields("mteNroMatrExterno").Value), 8, "0") & " - ") & oRs.Fields("mteNomeExtenso").Value)
                   oRs.MoveNext()
               Loop
               ' When rows exist, the first item becomes the current one.
               pLstCol.ListIndex = 0
           End If

exit_sub:
           ' Runs on both the normal path and the error path, closing the recordset only if one
           ' was obtained.
           If Not oRs Is Nothing Then oRs.Close()
           oRs = Nothing

           Exit Sub

           '**
PROC_ERR:
           ' Same handling as cmdGera_Click: vbIgnore continues after the failing statement;
           ' anything else goes to cleanup.
           Rtn = oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Sub: sCarregaColaboradores")
           If Rtn = vbIgnore Then
               Resume Next
           End If
           Resume exit_sub
       End Sub

       ''' <summary>
       ''' Fills the list with lines of the form "nnnn - name", with the branch number padded to
       ''' four digits, which is the format cmdGera_Click and SSTab1_Click parse.
       ''' </summary>
       Private Sub sCarregaFiliais(ByRef pLstFil As VB6ListBox, ByRef pEmp As String)
		
		On Error GoTo PROC_ERR
		
		'**Usado para cursores (Conexões e Resultsets)
		Dim oRs As ADODB.Recordset
		
		Dim sSql As String
		Dim Rtn As Short
		
		'**Montagem do Select
		sSql = "SELECT filNroFilial, filNomeFilial"
		sSql = sSql & " FROM "
		sSql = sSql & "FILIAL"
		sSql = sSql & " WHERE "
		sSql = sSql & "filCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSql = sSql & " ORDER BY "
		sSql = sSql & "filNroFilial ASC"
		
		oRs = HSIS.BDConexao.Execute(sSql)
		
		pLstFil.Clear()
		
		' With no branches, message 149 is shown and the list stays empty, so no branch can be
		' selected.
		If oRs.EOF Then
			Rtn = oErr.CR_Msg(149, vbCritical, "Filiais")
			GoTo exit_sub
		End If
		
		Do While Not oRs.EOF
			pLstFil.AddItem((oLib.CR_fAjustaDireita(CStr(oRs.Fields("FilNroFilial").Value), 4, "0") & " - ") & oRs.Fields("filNomeFilial").Value)
			oRs.MoveNext()
		Loop
		
		pLstFil.ListIndex = 0
		
		exit_sub: 
		If Not oRs Is Nothing Then oRs.Close()
		oRs = Nothing
		
		Exit Sub
		
		'**
		PROC_ERR: 
		
		Rtn = oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Sub: sCarregaFiliais")
		
		If Rtn = vbIgnore Then
			Resume Next
		End If
		
		Resume exit_sub
	End Sub

	''' <summary>
	''' Loads the company's lotações as "code - description". When chkSomenteAtivas is checked, only
	''' rows with lotHabilitado=0 are kept.
	''' </summary>
	Private Sub sCarregaLotacoes(ByRef pLstLot As VB6ListBox, ByRef pCodEmp As String)
		
		On Error GoTo PROC_ERR
		
		Dim oRs As ADODB.Recordset
		Dim sSql As String
		Dim Rtn As Short
		
		'** Montagem do Select
		sSql = "SELECT lotCodLotacao, lotDenominacao"
		sSql = sSql & " FROM "
		sSql = sSql & "LOTACAO"
		sSql = sSql & " WHERE "
		sSql = sSql & "lotCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
		If chkSomenteAtivas.Value = VBRUN.CheckBoxConstants.Checked Then
			sSql = sSql & " AND lotHabilitado=0"
		End If
		sSql = sSql & " ORDER BY "
		sSql = sSql & "lotCodLotacao ASC"
		
		oRs = HSIS.BDConexao.Execute(sSql)
		
		pLstLot.Clear()
		
		If oRs.EOF Then
			Rtn = oErr.CR_Msg(149, vbCritical, "Lotações")
			GoTo exit_sub
		End If
		
		Do While Not oRs.EOF
               ' The code is not padded, so readers of this list locate the code by the first
               ' hyphen instead of a fixed width.
               pLstLot.AddItem(oRs.Fields("lotCodlotacao").Value & " - " & oRs.Fields("lotDenominacao").Value)
               oRs.MoveNext()
           Loop

           pLstLot.ListIndex = 0

exit_sub:
           If Not oRs Is Nothing Then oRs.Close()
           oRs = Nothing

           Exit Sub

           '**
PROC_ERR:

           Rtn = oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Sub: sCarregaLotacoes")

           If Rtn = vbIgnore Then
               Resume Next
           End If

           Resume exit_sub
       End Sub

       ''' <summary>
       ''' Toggling the checkbox reloads the list, which clears any lotações already selected.
       ''' </summary>
       Private Sub chkSomenteAtivas_Click() Handles chkSomenteAtivas.Click
           sCarregaLotacoes(Me.LstLotacoes, P_EmpLotac)
       End Sub
   End Class
