' Supports the CAGED generation form with three lookups: a job's CBO code, whether a person has a
' movement after the period end, and a per-branch parameter that can exclude a branch from
' processing. Each lookup builds its SQL by concatenation, runs it on HSIS.BDConexao, and closes
' its recordset at a shared exit label. Errors go to oErr.CR_TrataErros, where -1 retries the
' failing line and 1 continues past it. Two checkbox handlers keep global and unified processing
' from both being ticked, and a button clears every selection in lstTpPes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB.CursorOptionEnum
Partial Friend Class f77Caged40Port768
	Inherits VBLibrary.VB6Form

	Private Function fGetCBOCargo(ByVal pCodcargo As String) As String
		
		Dim sSql As String
		sSql = ""
		
		
		On Error GoTo Trata_Erro
		
		' When P_EmpCargo is "000", the job table is filtered by that code. Otherwise it is
		' filtered by sCodEmp, with its quotes doubled.
		If P_EmpCargo = "000" Then 
			sSql = "SELECT * FROM CES_CARGO WHERE CodEmpresa = '" & P_EmpCargo & "'"
		Else
			sSql = "SELECT * FROM CES_CARGO WHERE CodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		End If 
		sSql = sSql & " and CodCargo = '" & Replace(pCodcargo, "'", "''") & "'"
		
		Dim dSetCBO As ADODB.Recordset
		dSetCBO = HSIS.BDConexao.Execute(sSql)
		
		If dSetCBO.EOF Then
			fGetCBOCargo = ""
		Else
			' Prefixing "" turns a Null CodCBO into an empty string, so the caller gets "" both
			' when no row matches and when the job has no code.
			fGetCBOCargo = "" & dSetCBO.Fields("CodCBO").Value
		End If 
		
Sai_GetCBOCargo: 
		'FECHAR RECORDSET
		If Not dSetCBO Is Nothing Then dSetCBO.Close()
		dSetCBO = Nothing
		
		sSql = ""
		
		Exit Function
		
Trata_Erro: 
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, True, "Geração CAGED-CboCargo Matr.: " & dsetcgo.Fields("pesMatrExterna").Value & " Sql: " & sSql)
			Case -1
				Resume
			Case 1
				Resume Next
		End Select
		
		' Any other handler answer makes the function return "" and leave through the cleanup
		' label.
		fGetCBOCargo = ""
		
		Resume Sai_GetCBOCargo
	End Function
	
	Private Function fVerifTransf() As Short
		'Verifica se a pessoa foi transferida no mês
		
		Dim sssql As String
		sssql = ""
		
		
		On Error GoTo Trata_Erro
		
		sssql = "SELECT * FROM HIST_MOVIMENTACAO" & " WHERE hmvCodPessoa=" & dsetmte.Fields("pesCodPessoa").Value
		
		If chkProcUnif.Value = 0 Then 
			sssql = sssql & " AND hmvCodEmpresa ='" & Replace(sCodEmp, "'", "''") & "' and hmvNroFilial = " & dsetmte.Fields("mteNroFilial").Value
		Else
			sssql = sssql & " AND hmvCodEmpresa ='" & Replace(sCodEmpUnif, "'", "''") & "'"
			Dim cont As Short
			' In unified mode, each entry of tbEmp/tbFil from index 1 that matches the current
			' record adds a filter on its mapped tbFilUni branch. Several matches would add
			' several AND clauses.
			For cont = 1 To UBound(tbEmp)
				If dsetmte.Fields("mteCodEmpresa").Value = tbEmp(cont) And dsetmte.Fields("mteNroFilial").Value = tbFil(cont) Then
					sssql = sssql & " AND hmvNroFilial = " & tbFilUni(cont)
				End If 
			Next 
		End If 
		
		sssql = sssql & " AND hmvDataMovimentacao > " & oLib.CR_FormatData(dtFim, HSIS.BDClasse)
		
		sssql = sssql & " AND (hmvTipoMovimentacao ='CE' OR hmvTipoMovimentacao ='FE'"
		sssql = sssql & " Or hmvTipoMovimentacao ='IE' OR hmvTipoMovimentacao ='TE')"
		
		sssql = sssql & " ORDER BY hmvDataMovimentacao DESC"
		
		'Abre o Recordset
		Dim dSetVerif As ADODB.Recordset
		dSetVerif = HSIS.BDConexao.Execute(sssql)
		
		' The result is 0 when any CE, FE, IE or TE movement exists after dtFim, 1 when none
		' exists, and -1 after an unhandled error.
		If Not dSetVerif.EOF Then
			fVerifTransf = 0
		Else
			fVerifTransf = 1
		End If 
		
Sai_fVerifTransf: 
		'FECHAR RECORDSET
		If Not dSetVerif Is Nothing Then dSetVerif.Close()
		dSetVerif = Nothing
		sssql = ""
		Exit Function
		
Trata_Erro: 
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, True, "Verif. Transferência")
			Case -1
				Resume
			Case 1
				Resume Next
		End Select
		
		fVerifTransf = -1
		Resume Sai_fVerifTransf
	End Function
	
	Private Function fVrfProcFil(ByRef pNroFilial As Short) As Short
		Dim sSql As String
		sSql = ""
		
		On Error GoTo Trata_Erro
		
		' The default of 1 means the branch is processed unless parameter 35 exists and holds "N",
		' ignoring case and spaces. For example, " n " gives 0. An unhandled error gives -1.
		fVrfProcFil = 1
		
		sSql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		sSql = sSql & " AND parFilNroFilial = " & pNroFilial
		sSql = sSql & " AND parFilNroSequencial = " & 35
		
		Dim dSetParFil As ADODB.Recordset
		dSetParFil = HSIS.BDConexao.Execute(sSql)
		
		If Not dSetParFil.EOF Then
			If UCase(Trim("" & dSetParFil.Fields("parFilConteudoParam").Value)) = "N" Then
				fVrfProcFil = 0
			End If 
		End If 
		
Sai_fVrfProcFil: 
		'FECHAR RECORDSET
		If Not dSetParFil Is Nothing Then dSetParFil.Close()
		dSetParFil = Nothing
		sSql = ""
		Exit Function
		
Trata_Erro: 
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString, True, "Verif. Partic. Filial")
			Case -1
				Resume
			Case 1
				Resume Next
		End Select
		
		fVrfProcFil = -1
		Resume Sai_fVrfProcFil
	End Function
	
	Private Sub chkGlobal_Click() Handles chkGlobal.Click
		If chkGlobal.Value = 1 Then 
			' If the other option is already ticked, message 561 is shown and this click is
			' undone.
			If chkProcUnif.Value = 1 Then 
				Call oErr.CR_Msg(561, 16, "Crítica")
				chkGlobal.Value = 0
				Exit Sub
			End If 
		End If 
	End Sub
	
	Private Sub chkProcUnif_Click() Handles chkProcUnif.Click
		If chkProcUnif.Value = 1 Then 
			If chkGlobal.Value = 1 Then 
				Call oErr.CR_Msg(561, 16, "Crítica")
				chkProcUnif.Value = 0
				Exit Sub
			End If 
		End If 
	End Sub
	
	Private Sub cmdDesmTodos_Click() Handles cmdDesmTodos.Click
		Dim i As Short
		For i = 0 To lstTpPes.ListCount - 1
			lstTpPes.Selected(i) = False
		Next 
	End Sub
End Class
