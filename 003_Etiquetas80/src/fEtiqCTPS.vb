' A form for printing CTPS labels. The user picks branches (filiais), lotações and collaborators
' from three multi-select lists, an optional range of contract start dates and a situation option,
' and then a report is run. Form_Load fills the branch and lotação lists, gives the three shared
' code arrays their placeholder slot, and creates Report1, so it must run before cmdGera_Click.
' Switching to tab 3 rebuilds the branch and lotação arrays and reloads the collaborator list,
' filtered by them. cmdGera_Click turns all the selections into the report's selection formula and
' then prints.
Option Strict Off
Option Explicit On

Imports CRCfgMgr80
Imports CRCalUnv80.FuncoesUniversais
Imports CRRelMgr80
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Friend Class fEtiqCTPS
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' The report manager is created in Form_Load and is used by cmdGera_Click to log on, filter
	''' and run EtiqCTPS.rpt.
	''' </summary>
	Dim Report1 As CRGerenciadorRelatorios

	''' <summary>
	''' Slot 0 of each array is an unused placeholder, and the selected codes sit at indexes 1 to
	''' UBound. So UBound equals the number of selected items, and 0 means nothing was selected.
	''' </summary>
	Dim vtColab() As Integer
	Dim vtFiliais() As Short
	Dim vtLotacoes() As String
	
	''' <summary>
	''' Index 0 clears the lotações list, 1 clears the branches and 2 clears the collaborators. The
	''' same mapping is used in CmdSelTodos_Click.
	''' </summary>
	Private Sub CmdDesTodos_Click(ByRef Index As Short)
		Dim i As Short
		
		Select Case Index
			Case 0
				LstLotacoes.Visible = False
				For i = 0 To LstLotacoes.ListCount - 1
					LstLotacoes.Selected(i) = False
				Next 
				LstLotacoes.Visible = True
			Case 1
				LstFiliais.Visible = False
				For i = 0 To LstFiliais.ListCount - 1
					LstFiliais.Selected(i) = False
				Next 
				LstFiliais.Visible = True
			Case 2
				LstColaboradores.Visible = False
				For i = 0 To LstColaboradores.ListCount - 1
					LstColaboradores.Selected(i) = False
				Next 
				LstColaboradores.Visible = True
		End Select
	End Sub
	
	
	Private Sub cmdGera_Click() Handles cmdGera.Click
		On Error GoTo Trata_Erro
		
		Dim vFiltro As String
		Dim vFilAux As String
		Dim i, k, ErrNum As Short
		
		vFiltro = ""
		vFilAux = ""
		
		If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(MskData1)) <> "" Then
			If IsDate6(MskData1.Text) = False Then
				MsgBox6("Data Inválida!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Crítica")
				MskData1.SetFocus()
				Exit Sub
			End If
			
			' Both dates are formatted as yyyy/mm/dd before they are compared as strings. Putting
			' the year first at a fixed width makes text order the same as date order.
			If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(MskData2)) <> "" AndAlso Format6(MskData1.Text, "yyyy/mm/dd", 0, 0) > Format6(MskData2.Text, "yyyy/mm/dd", 0, 0) Then
				MsgBox6("Data Inicial não pode ser maior que a Final !", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Crítica")
				MskData1.SetFocus()
				Exit Sub
			End If
		End If
		
		If Trim(CRLib80.CRBiblioteca.GetTextBoxValue(MskData2)) <> "" Then
			If IsDate6(MskData2.Text) = False Then
				MsgBox6("Data Inválida!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Crítica")
				MskData2.SetFocus()
				Exit Sub
			End If
		End If
		
		' Each array is rebuilt from scratch on every run, so selections left over from an earlier
		' click or tab change never leak into this report.
		k = 0
		ReDim Preserve vtFiliais(k)
		For i = 0 To LstFiliais.ListCount - 1
			If LstFiliais.Selected(i) = True Then
				k = k + 1
				ReDim Preserve vtFiliais(k)
				' The branch code is the first four characters of each item, as sCarregaFiliais
				' wrote it through CR_fAjustaDireita with width 4.
				vtFiliais(k) = CShort(Mid(LstFiliais.List(i), 1, 4))
			End If
		Next i
		
		k = 0
		ReDim Preserve vtLotacoes(k)
		For i = 0 To LstLotacoes.ListCount - 1
			If LstLotacoes.Selected(i) = True Then
				k = k + 1
				ReDim Preserve vtLotacoes(k)
				' The lotação code is the text before " - ". For example, in "ABC - Name" the
				' InStr of "-" is 5, so Mid takes 5 − 2 = 3 characters, giving "ABC".
				vtLotacoes(k) = Mid(LstLotacoes.List(i), 1, InStr(LstLotacoes.List(i), "-") - 2)
			End If
		Next i
		
		k = 0
		ReDim Preserve vtColab(k)
		For i = 0 To LstColaboradores.ListCount - 1
			If LstColaboradores.Selected(i) = True Then
				k = k + 1
				ReDim Preserve vtColab(k)
				vtColab(k) = CInt(Mid(LstColaboradores.List(i), 1, 8))
			End If
		Next i
		
		' At least one list must have a selection, or the report would cover the whole company.
		If UBound6(vtFiliais, 1) = 0 And UBound6(vtLotacoes, 1) = 0 And UBound6(vtColab, 1) = 0 Then
			MsgBox6("Escolha filial, lotação ou colaborador!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Crítica")
			Exit Sub
		End If
		
		VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
		
		CR_s77SetRPreviewDim(Report1, Me.Caption)
		Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
		Report1.WindowTitle = "Etiquetas de CTPS"
		
		vFiltro = "{MATRICULA_EXTERNA.mteCodEmpresa} = '" & HSIS.CodEmpresa & "'"
		
		vFiltro = vFiltro & " AND {MATRICULA_EXTERNA.mteCandidato} = 0"
		
		' The date clause is added only when both dates are filled. A single date is validated
		' above but is not used as a filter.
		If CRLib80.CRBiblioteca.GetTextBoxValue(MskData1) <> "" And CRLib80.CRBiblioteca.GetTextBoxValue(MskData2) <> "" Then
			vFiltro = vFiltro & " AND ({PESSOA_FUNC.pfuDtInicioContrato} >= "
			' The mask gives dd/mm/yyyy text. Right(4) takes the year, Mid(4,2) the month and
			' Left(2) the day, which become the formula's Date(year, month, day).
			vFiltro = vFiltro & "Date(" & Strings.Right(MskData1.Text, 4) & "," & Mid(MskData1.Text, 4, 2) & ","
			vFiltro = vFiltro & Strings.Left(MskData1.Text, 2) & ") AND {PESSOA_FUNC.pfuDtInicioContrato} <="
			vFiltro = vFiltro & " Date(" & Strings.Right(MskData2.Text, 4) & "," & Mid(MskData2.Text, 4, 2) & ","
			vFiltro = vFiltro & Strings.Left(MskData2.Text, 2) & "))"
		End If
		
		' Carrega Filiais
		If UBound6(vtFiliais, 1) > 0 And UBound6(vtFiliais, 1) < LstFiliais.ListCount Then
			' A clause is added only when some, but not all, items are chosen. With 3 of 10
			' branches, UBound is 3 and "In [a,b,c]" is added. With all 10 chosen, 10 is not below
			' 10, so no restriction is written.
			For i = 1 To UBound6(vtFiliais, 1)
				If i = 1 Then
					vFiltro = vFiltro & " AND {MATRICULA_EXTERNA.mteNroFilial} In [" & vtFiliais(i)
				Else
					vFiltro = vFiltro & "," & vtFiliais(i)
				End If
			Next i
			vFiltro = vFiltro & "]"
		End If
		
		' Carrega Lotações
		If UBound6(vtLotacoes, 1) > 0 And UBound6(vtLotacoes, 1) < LstLotacoes.ListCount Then
			For i = 1 To UBound6(vtLotacoes, 1)
				If i = 1 Then
					vFiltro = vFiltro & " AND {PESSOA_FUNC.pfuCodLotacao} In ['" & vtLotacoes(i) & "'"
				Else
					vFiltro = vFiltro & ",'" & vtLotacoes(i) & "'"
				End If
			Next i
			vFiltro = vFiltro & "]"
		End If
		
		' Carrega Colaboradores
		If UBound6(vtColab, 1) > 0 And UBound6(vtColab, 1) < LstColaboradores.ListCount Then
			For i = 1 To UBound6(vtColab, 1)
				If i = 1 Then
					vFiltro = vFiltro & " AND {MATRICULA_EXTERNA.mteCodPessoa} In [" & vtColab(i)
				Else
					vFiltro = vFiltro & "," & vtColab(i)
				End If
			Next i
			vFiltro = vFiltro & "]"
		End If
		
		' The first option excludes situation '3' and the second keeps only '3'. Any other option
		' adds no situation clause. sCarregaColaboradores applies the same rule to its SQL.
		If OptSit(0).Value = True Then
			vFiltro = vFiltro & " AND {MATRICULA_EXTERNA.mteUltSituacao} <> '3'"
		Else
			If OptSit(1).Value = True Then
				vFiltro = vFiltro & " AND {MATRICULA_EXTERNA.mteUltSituacao} = '3'"
			End If
		End If

		Report1.SelectionFormula = vFiltro

		' Formulas 0 and 1 are set only when the checkbox is unchecked. Otherwise the report's own
		' defaults for them stay in place.
		If chkNaoImpEtiq.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
			Report1.SetFormula("CustomID = '" & HSIS.CustomID & "'", 0)

			oFAD.CR_fGetParamGEF(1, HSIS.CodEmpresa, 0, 39, vFilAux)

			Report1.SetFormula("RamoAtiv = '" & vFilAux & "'", 1)
		End If

		Report1.ReportFileName = CR_f76MontaNomeExterno("EtiqCTPS.rpt", True, 0)

		' Action(1) returns False on failure, and the report's error code and message are then
		' shown.
		If Not Report1.Action(1) Then
			ErrNum = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, vbCritical, "Impressão", 0)
		End If
		
Saida: 
		VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
Trata_Erro: 
		ErrNum = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: cmdGera_Click")
		' A handler result of 5 resumes at the statement after the failing one. Any other result
		' goes to Saida, which restores the mouse pointer.
		If ErrNum = 5 Then
			Resume Next
		End If
		Resume Saida
	End Sub
	
	
	Private Sub cmdOK_Click() Handles cmdOk.Click
		Unload6(Me)
	End Sub
	
	
	''' <summary>
	''' Selecting every item makes UBound equal ListCount, so cmdGera_Click and
	''' sCarregaColaboradores then add no filter for that list.
	''' </summary>
	Private Sub CmdSelTodos_Click(ByRef Index As Short)
		Dim i As Short
		
		Select Case Index
			Case 0
				LstLotacoes.Visible = False
				For i = 0 To LstLotacoes.ListCount - 1
					LstLotacoes.Selected(i) = True
				Next 
				LstLotacoes.Visible = True
			Case 1
				LstFiliais.Visible = False
				For i = 0 To LstFiliais.ListCount - 1
					LstFiliais.Selected(i) = True
				Next 
				LstFiliais.Visible = True
			Case 2
				LstColaboradores.Visible = False
				For i = 0 To LstColaboradores.ListCount - 1
					LstColaboradores.Selected(i) = True
				Next 
				LstColaboradores.Visible = True
		End Select
	End Sub
	
	
	
	''' <summary>
	''' k is never assigned, so it stays 0 and each array gets only its placeholder slot.
	''' </summary>
	Private Sub Form_Load() Handles MyBase.Load
		Dim k As Short
		
		Me.Top = 50
		Me.Left = 50
		
		sCarregaFiliais(LstFiliais, HSIS.CodEmpresa)
		sCarregaLotacoes(LstLotacoes, P_EmpLotac)

		ReDim Preserve vtFiliais(k)
		ReDim Preserve vtLotacoes(k)
		ReDim Preserve vtColab(k)
		
		Report1 = New CRRelMgr80.CRGerenciadorRelatorios
		
		Call CR_s77SetRPreviewDim(Report1, Me.Caption)
		
	End Sub

	''' <summary>
	''' The mask is applied on focus, which gives the dd/mm/yyyy shape that cmdGera_Click slices by
	''' position.
	''' </summary>
	Private Sub MskData1_GotFocus() Handles MskData1.GotFocus
		MskData1.Mask = "##/##/####"
	End Sub

	Private Sub MskData2_GotFocus() Handles MskData2.GotFocus
		MskData2.Mask = "##/##/####"
	End Sub

	''' <summary>
	''' The collaborator list is re-queried so it matches the newly chosen situation option.
	''' </summary>
	Private Sub OptSit_Click(ByRef Index As Short)
		sCarregaColaboradores(LstColaboradores, HSIS.CodEmpresa)
	End Sub
	
	Private Sub SSTab1_Click(ByRef PreviousTab As Short) Handles SSTab1.Click
		' Only tab 3 triggers this rebuild. The branch and lotação arrays are reset to their
		' placeholder here, but vtColab is left as it is.
		If SSTab1.Tab = 3 Then
			Dim i As Short
			Dim k As Short
			
			k = 0
			ReDim Preserve vtFiliais(k)
			ReDim Preserve vtLotacoes(k)
			For i = 0 To LstFiliais.ListCount - 1
				If LstFiliais.Selected(i) = True Then
					k = k + 1
					ReDim Preserve vtFiliais(k)
					vtFiliais(k) = CShort(Mid(LstFiliais.List(i), 1, 4))
				End If
			Next i
			
			k = 0
			For i = 0 To LstLotacoes.ListCount - 1
				If LstLotacoes.Selected(i) = True Then
					k = k + 1
					ReDim Preserve vtLotacoes(k)
					vtLotacoes(k) = Mid(LstLotacoes.List(i), 1, InStr(LstLotacoes.List(i), "-") - 2)
				End If
			Next i
			
			' sCarregaColaboradores reads vtFiliais and vtLotacoes, so they must be filled before
			' this call.
			sCarregaColaboradores(LstColaboradores, HSIS.CodEmpresa)
		End If
	End Sub
	
	''' <summary>
	''' Lists collaborators for the company, joined to PESSOA_FUNC. The list is narrowed by the
	''' situation option and by the current branch and lotação arrays, using the same "some but not
	''' all" rule as the report filter.
	''' </summary>
	Private Sub sCarregaColaboradores(ByRef pLstCol As VBLibrary.VB6ListBox, ByRef pEmp As String)
		On Error GoTo Trata_Erro
		
		Dim rs As Recordset = Nothing
		Dim vSql As String
		Dim i As Short
		Dim ErrNum As Short
		
		vSql = "SELECT mteNroMatrExterno, mteCodPessoa, mteNomeExtenso"
		vSql = vSql & " FROM "
		vSql = vSql & "MATRICULA_EXTERNA, PESSOA_FUNC"
		vSql = vSql & " WHERE "
		vSql = vSql & "mteCodPessoa = pfuCodPessoa"
		vSql = vSql & " AND "
		' Single quotes are doubled so the value stays inside its SQL string literal.
		vSql = vSql & "mteCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		
		' Situação
		If OptSit(0).Value = True Then
			vSql = vSql & " AND mteUltSituacao <> '3'"
		Else
			If OptSit(1).Value = True Then
				vSql = vSql & " AND mteUltSituacao = '3'"
			End If
		End If
		
		' Filiais
		If UBound6(vtFiliais, 1) > 0 And UBound6(vtFiliais, 1) < LstFiliais.ListCount Then
			For i = 1 To UBound6(vtFiliais, 1)
				If i = 1 Then
					vSql = vSql & " AND mteNroFilial In (" & vtFiliais(i)
				Else
					vSql = vSql & "," & vtFiliais(i)
				End If
			Next i
			vSql = vSql & ")"
		End If
		
		' Lotações
		If UBound6(vtLotacoes, 1) > 0 And UBound6(vtLotacoes, 1) < LstLotacoes.ListCount Then
			For i = 1 To UBound6(vtLotacoes, 1)
				If i = 1 Then
					vSql = vSql & " AND pfuCodLotacao In ('" & Replace(vtLotacoes(i), "'", "''") & "'"
				Else
					vSql = vSql & ",'" & Replace(vtLotacoes(i), "'", "''") & "'"
				End If
			Next i
			vSql = vSql & ")"
		End If
		
		vSql = vSql & " ORDER BY mteNroMatrExterno ASC"
		
		rs = HSIS.BDConexao.Execute(vSql, , 0)
		
		pLstCol.Clear()
		If Not rs.EOF Then
			Do Until rs.EOF
				' Each item reads "code - registration - name", with the code and registration
				' each run through CR_fAjustaDireita with width 8 and "0". cmdGera_Click depends
				' on this layout when it reads the first eight characters.
				pLstCol.AddItem(oLib.CR_fAjustaDireita(rs.Fields("mteCodPessoa").Value, 8, "0") & " - " & oLib.CR_fAjustaDireita(rs.Fields("mteNroMatrExterno").Value, 8, "0") & " - " & rs.Fields("mteNomeExtenso").Value, -1)
				rs.MoveNext()
			Loop 
			' The first item is selected only when there are rows. An empty result leaves the list
			' cleared with no selection and shows no message.
			pLstCol.ListIndex = 0
		End If
		
Saida: 
		' Saida runs on both success and error, so the recordset is closed whenever one was
		' opened.
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Sub
		
Trata_Erro: 
		ErrNum = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaColaboradores")
		If ErrNum = 5 Then
			Resume Next
		End If
		Resume Saida
	End Sub
	
	''' <summary>
	''' Lists the company's branches, ordered by branch number. Code 149 is shown when there are
	''' none.
	''' </summary>
	Private Sub sCarregaFiliais(ByRef pLstFil As VBLibrary.VB6ListBox, ByRef pEmp As String)
		On Error GoTo Trata_Erro
		
		Dim rs As Recordset = Nothing
		Dim sSQL As String
		Dim ErrNum As Short
		
		sSQL = "SELECT filNroFilial, filNomeFilial"
		sSQL = sSQL & " FROM "
		sSQL = sSQL & "FILIAL"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & "filCodEmpresa = '" & Replace(pEmp, "'", "''") & "'"
		sSQL = sSQL & " ORDER BY "
		sSQL = sSQL & "filNroFilial ASC"
		
		rs = HSIS.BDConexao.Execute(sSQL, , 0)
		
		pLstFil.Clear()
		If rs.EOF Then
			' When the company has no branches, the list is left empty and message 149 is shown.
			ErrNum = oErr.CR_Msg(149, vbCritical, "Filiais")
		Else
			Do Until rs.EOF
				pLstFil.AddItem(oLib.CR_fAjustaDireita(rs.Fields("FilNroFilial").Value, 4, "0") & " - " & rs.Fields("filNomeFilial").Value, -1)
				rs.MoveNext()
			Loop 
			
			pLstFil.ListIndex = 0
		End If
		
Saida: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Sub
		
Trata_Erro: 
		ErrNum = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaFiliais")
		If ErrNum = 5 Then
			Resume Next
		End If
		Resume Saida
	End Sub
	
	''' <summary>
	''' Lists the lotações for the given company code. Form_Load passes P_EmpLotac here, not
	''' HSIS.CodEmpresa.
	''' </summary>
	Private Sub sCarregaLotacoes(ByRef pLstLot As VBLibrary.VB6ListBox, ByRef pCodEmp As String)
		On Error GoTo Trata_Erro
		
		Dim rs As Recordset = Nothing
		Dim sSQL As String
		Dim ErrNum As Short
		
		sSQL = "SELECT lotCodLotacao, lotDenominacao"
		sSQL = sSQL & " FROM "
		sSQL = sSQL & "LOTACAO"
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & "lotCodEmpresa = '" & Replace(pCodEmp, "'", "''") & "'"
		sSQL = sSQL & " ORDER BY "
		sSQL = sSQL & "lotCodLotacao ASC"
		
		rs = HSIS.BDConexao.Execute(sSQL, , 0)
		
		pLstLot.Clear()
		If rs.EOF Then
			ErrNum = oErr.CR_Msg(149, vbCritical, "Lotações")
		Else
			Do Until rs.EOF
				' The item format "code - name" is what cmdGera_Click and SSTab1_Click rely on
				' when they take the text before " - ".
				pLstLot.AddItem(rs.Fields("lotCodlotacao").Value & " - " & rs.Fields("lotDenominacao").Value, -1)
				rs.MoveNext()
			Loop 
			
			pLstLot.ListIndex = 0
		End If
		
Saida: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Sub
		
Trata_Erro: 
		ErrNum = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: sCarregaLotacoes")
		If ErrNum = 5 Then
			Resume Next
		End If
		Resume Saida
	End Sub
End Class
