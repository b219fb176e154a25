' Prints the report and fills the fixed-width A and B records for the form. The A and B builders
' write into the shared RegA and RegB structures. They read form-level values (competence,
' identity, address, phone) that must be set before they are called. Both builders use the same
' error handling. A handler code of 4 retries the failing statement, 5 moves on to the next one,
' and any other code makes the function return -1. A run with no error returns the default 0.
Option Strict Off
Option Explicit On

Imports VBLibrary
Partial Friend Class f77Caged40Port768
	Inherits VBLibrary.VB6Form
	
	
	Private Sub cmdRelEsp_Click() Handles cmdRelEsp.Click
		Dim plCodErro As Short
		
		On Error GoTo Err_Trata
		
		Call CR_s77SetRPreviewDim(Report1, "Geração Caged")
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		Call Report1.LogOnServer(CR_oRegConexao.FonteDados, CR_oRegConexao.UserID, CR_oRegConexao.UserPWD)
		
		' A value of 1 clears the selection formula, so the report covers every company. Otherwise
		' rows are limited to the current sCodEmp.
		If Me.chkGlobal.Value = 1 Then
			Report1.SelectionFormula = "" 
		Else
			Report1.SelectionFormula = "{CAGED_ESPELHO.cgeCodEmpresa} = '" & sCodEmp & "'" 
		End If
		' Formula slots 0 and 1 pass the company name and the competence into the report.
		Report1.SetFormula("NomEmpr= '" & HSIS.NomeEmpresa & "'", 0)
		Report1.SetFormula("Compet= '" & lsDtCompet & "'", 1)
		Report1.ReportFileName = CR_f76MontaNomeExterno("rrescg", False, 0)
		
		' An Action result of 0 counts as a failure, and the report's own error code and message
		' are shown.
		If Report1.Action(1) = 0 Then
			plCodErro = oErr.CR_ExibeErros(Report1.CodErro, Report1.MsgErro, 16, "Impressão", 0)
		End If
		
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
' The hourglass must be reset here as well, because jumping to this label skips the normal reset.
Err_Trata: 
		Call oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Impressão")
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
	End Sub
	
	
	Private Sub CmdSelTodos_Click() Handles cmdSelTodos.Click
		Dim nCntList As Short
		
		For nCntList = 0 To Me.lstTpPes.ListCount - 1
			Me.lstTpPes.Selected(nCntList) = True
		Next nCntList
		
	End Sub
	Private Function fGeraRegA() As Short
		Dim nRetErro As Short
		
		On Error GoTo Err_Trata
		
		' Each field first gets a blank or zero filler of its width, then receives its real value
		' below.
		With RegA
			.cgaTpReg = Space(1)
			.cgaTpLayout = Space(5)
			.cgaFiller0 = Space(2)
			.cgaMeio = String6(1, "0")
			.cgaMes = String6(2, "0")
			.cgaAno = String6(4, "0")
			.cgaAltera = String6(1, "0")
			.cgaNumSeq = String6(5, "0")
			.cgaTpIdent = String6(1, "0")
			.cgaIdentif = String6(14, "0")
			.cgaNomEmp = Space(35)
			.cgaEndEmp = Space(40)
			.cgaCEP = String6(8, "0")
			.cgaEstado = Space(2)
			.cgaDDD = String6(4, "0")
			.cgaFone = String6(8, "0")
			.cgaRamal = String6(5, "0")
			.cgaTotRegB = String6(5, "0")
			.cgaTotRegC = String6(5, "0")
			.cgaFiller1 = Space(92)
			
			.cgaTpReg = "A"
			.cgaTpLayout = "L2009"
			.cgaFiller0 = Space(2)
			.cgaMeio = "2"
			' lsDtCompet is read as year in characters 1–4 and month in characters 5–6.
			.cgaMes = Mid(lsDtCompet, 5, 2)
			.cgaAno = Mid(lsDtCompet, 1, 4)
			' An alt_ender of "1" marks the record with "2". Any other value gives "1".
			If alt_ender = "1" Then
				.cgaAltera = "2"
			Else
				.cgaAltera = "1"
			End If
			.cgaNumSeq = Format6(vrNrSeq, "00000", 0, 0)
			' When the first processing option is chosen, the company's identity type and name are
			' used. Otherwise the branch's are used.
			If opTpProc(0).Value = True Then
				.cgaTpIdent = tipo_inscr
				.cgaNomEmp = oLib.CR_fEliminaAcentos(HSIS.NomeEmpresa, True)
			Else
				.cgaTpIdent = tipoFilial
				.cgaNomEmp = oLib.CR_fEliminaAcentos(NomeFilial, True)
			End If
			' Fourteen zeros are prepended and the rightmost 14 characters kept, so "123" becomes
			' "00000000000123". A longer value keeps only its last 14 characters.
			.cgaIdentif = Strings.Right("00000000000000" & inscr_filial_conv, 14)
			.cgaEndEmp = oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
			.cgaCEP = Format6(cep, "00000000", 0, 0)
			.cgaEstado = oLib.CR_fEliminaAcentos(estado, True)
			.cgaDDD = Format6(dddtelef, "0000", 0, 0)
			.cgaFone = Format6(nroTelef, "00000000", 0, 0)
			.cgaRamal = Format6(ramalTelef, "00000", 0, 0)
			.cgaTotRegB = String6(5, "0")
			.cgaTotRegC = String6(5, "0")
			.cgaFiller1 = Space(92)
		End With 
		Exit Function
		
' Codes 4 and 5 resume execution. Any other code falls through to return -1.
Err_Trata: 
		nRetErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Geração CAGED-A")
		Select Case nRetErro
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fGeraRegA = -1
		
	End Function
	Private Function fGeraRegB() As Short
		Dim nRetErro As Short
		Dim sEmprNome As String = ""
		
		On Error GoTo Err_Trata
		
		With RegB
			.cgbTpReg = Space(1)
			.cgbTpIdent = String6(1, "0")
			.cgbIdentif = String6(14, "0")
			.cgbNumSeq = String6(5, "0")
			.cgb1aDecla = String6(1, "0")
			.cgbAlteracao = String6(1, "0")
			.cgbCEP = String6(8, "0")
			.cgbFiller0 = Space(5)
			.cgbNomEmp = Space(40)
			.cgbEndEmp = Space(40)
			.cgbBairro = Space(20)
			.cgbEstado = Space(2)
			.cgb1Dia = String6(5, "0")
			.cgbEmprPeqMicro = Space(1)
			.cgbAtvEcSubClasse = String6(7, "0")
			.cgbDDD = String6(4, "0")
			.cgbFone = String6(8, "0")
			.cgbEmail = Space(50)
			.cgbFiller1 = Space(27)
			
			
			.cgbTpReg = "B"
			If opTpProc(0).Value = True Then
				.cgbTpIdent = tipo_inscr
			Else
				.cgbTpIdent = tipoFilial
			End If
			.cgbIdentif = Strings.Right("00000000000000" & inscr_empr, 14)
			.cgbNumSeq = Format6(vrNrSeq, "00000", 0, 0)
			.cgb1aDecla = prim_declar
			' ult_declar takes precedence: "3" if it is "1", then "2" if alt_ender is "1", else
			' "1".
			If ult_declar = "1" Then
				.cgbAlteracao = "3"
			ElseIf alt_ender = "1" Then 
				.cgbAlteracao = "2"
			Else
				.cgbAlteracao = "1"
			End If
			.cgbCEP = Format6(cep, "00000000", 0, 0)
			.cgbFiller0 = Space(5)
			If opTpProc(0).Value = True Then
				' With the global box unchecked the session's company name is used. In global mode
				' the name is looked up from sCodEmp.
				If Me.chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
					.cgbNomEmp = oLib.CR_fEliminaAcentos(HSIS.NomeEmpresa, True)
				Else
					sEmprNome = oModObj.CR_fBuscaEmpNome(sCodEmp)
					.cgbNomEmp = oLib.CR_fEliminaAcentos(sEmprNome, True)
				End If
			Else
				.cgbNomEmp = oLib.CR_fEliminaAcentos(NomeFilial, True)
			End If
			.cgbEndEmp = oLib.CR_fEliminaAcentos(rua & " " & numero & " " & complem, True)
			.cgbBairro = oLib.CR_fEliminaAcentos(bairro, True)
			.cgbEstado = oLib.CR_fEliminaAcentos(estado, True)
			.cgb1Dia = String6(5, "0")
			' Only the first character of emprPeqMicro is kept.
			.cgbEmprPeqMicro = Strings.Left(emprPeqMicro, 1)
			.cgbAtvEcSubClasse = Format6(cod_ativ, "0000000", 0, 0)
			' Phone and e-mail fields stay as zero or blank fillers in this record.
			.cgbDDD = String6(4, "0")
			.cgbFone = String6(8, "0")
			.cgbEmail = Space(50)
			.cgbFiller1 = Space(27)
		End With 
		Exit Function
		
Err_Trata: 
		nRetErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), False, "Geração CAGED-B")
		Select Case nRetErro
			Case 4
				Resume
			Case 5
				Resume Next
		End Select
		fGeraRegB = -1
		
	End Function
End Class
