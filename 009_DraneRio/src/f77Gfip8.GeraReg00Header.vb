' Builds the SEFIP header line (record type "00") and saves it through oSefip, alongside helpers
' that clear REMAG_LOG, fill a combo with branch parameter values and fill a checklist with
' employees. fGeraReg00 fills the form-level Reg00 structure, taking data either from global
' parameter 77 or from form-level fields such as contato, rua, cep and inscr_empr_resp, together
' with the option buttons. It then passes Reg00 to sAjustaRegFixo, joins the fields into Reg00Tx
' and splits that text into the two parts that oSefip stores. Each name and address text goes
' through fElimMaiEsp first. Those form fields and sCodEmp must be set before the generation and
' loading routines run.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports ADODB
Partial Friend Class f77Gfip8
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Deletes every row of REMAG_LOG, for all companies, with no WHERE clause. This happens only
	''' when the user answers OK (return 1); Cancel, which DefaultButton2 makes the default, leaves
	''' the table untouched.
	''' </summary>
	Private Sub cmdInicTabHist_Click() Handles cmdInicTabHist.Click
		
		Dim lRetorno As Short
		Dim lMens As String
		Dim sComm As String
		sComm = ""
		
		On Error GoTo TrataErro
		lMens = "Tem Certeza ? Esta operação provocará a inicialização"
		lMens = lMens & " da Tabela de Históricos(SEFIP) de todas as"
		lMens = lMens & " empresas !"
		lRetorno = CShort(VB6Methods.MsgBox6(lMens, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton2, "Inicialização"))
		If lRetorno = 1 Then
			sComm = "DELETE FROM REMAG_LOG"
			HSIS.BDConexao.Execute(sComm)
		End If
		Exit Sub
		
' CR_TrataErros picks the recovery: 4 retries the failing statement and 5 skips it. Any other
' value leaves the Select and ends the Sub.
TrataErro: 
		lRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip")
		Select Case lRetorno
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
	End Sub
	
	''' <summary>
	''' Returns 0 after loading the distinct values of parameter sequence 6 for the company in
	''' sCodEmp. On any error it returns -1 after showing message 260.
	''' </summary>
	Private Function fCarregaGrpFilSefip(ByVal pCbFil As VB6ComboBox) As Short
		
		Dim sQuery As String
		'UPGRADE_NOTE: rs foi atualizado para rs_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim rs_Renamed As ADODB.Recordset

		sQuery = ""
		
		On Error GoTo TrataErro
		
		pCbFil.Clear()
		
		sQuery = "SELECT DISTINCT parFilConteudoParam"
		sQuery = sQuery & " FROM PARAMETRO_FILIAL WHERE"
		' Single quotes are doubled so that the company code cannot end the SQL literal early.
		sQuery = sQuery & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
		sQuery = sQuery & " AND parFilNroSequencial = " & 6
		
		rs_Renamed = HSIS.BDConexao.Execute(sQuery, , 0)
		
		Do While Not rs_Renamed.EOF
			pCbFil.AddItem(rs_Renamed.Fields("parFilConteudoParam").Value, -1)
			rs_Renamed.MoveNext()
		Loop 
		
		pCbFil.ListIndex = 0
		
		fCarregaGrpFilSefip = 0
		
' Sair is the exit for both the success and the error path, and it closes the recordset only if it
' was opened.
Sair: 
		If Not rs_Renamed Is Nothing Then
			rs_Renamed.Close()
		End If
		'UPGRADE_NOTE: O objeto rs poderá ser destruído em um coletor de lixo futuro. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rs_Renamed = Nothing
		
		sQuery = ""
		
		Exit Function
		
TrataErro: 
		fCarregaGrpFilSefip = -1
		CR77Lib.oErr.CR_Msg(260, 16, "Crítica")
		Resume Sair
	End Function
	
	''' <summary>
	''' Lists the non-candidate natural persons (tppTipoFisJur = 1) of HSIS.CodEmpresa, which
	''' differs from the sCodEmp used by fCarregaGrpFilSefip. Each item shows the registration, the
	''' name and the branch. It then adds 200 spaces and the person code formatted by
	''' CR_fAjustaDireita to width 10, so the code rides at the end of the item text.
	''' </summary>
	Private Sub sCarregaColab(ByRef pLstColab As VB6CheckedListBox)
		Dim lRetorno As Short
		Dim lQuery As String
		'UPGRADE_NOTE: rs foi atualizado para rs_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim rs_Renamed As ADODB.Recordset
		
		lQuery = ""
		
		On Error GoTo TrataErro
		
		lQuery = "SELECT mteNomeExtenso, mteNroMatrExterno, mteCodPessoa, mteNroFilial"
		lQuery = lQuery & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS "
		lQuery = lQuery & " WHERE mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		
		lQuery = lQuery & " AND mteCodPessoa = pesCodPessoa"
		lQuery = lQuery & " AND pesTipoPessoa = tppCodTipoPessoa"
		lQuery = lQuery & " AND tppTipoFisJur = 1"
		lQuery = lQuery & " AND mteCandidato = 0"
		
		' When the checkbox is unchecked, people whose last situation is '3' are left out; when it
		' is checked, they are included.
		If chkInclResc.Value = 0 Then
			lQuery = lQuery & " AND mteUltSituacao <> '3'"
		End If
		
		lQuery = lQuery & " ORDER BY mteNroFilial, mteNroMatrExterno ASC"
		
		rs_Renamed = HSIS.BDConexao.Execute(lQuery, , 0)
		
		pLstColab.Clear()
		Do While Not rs_Renamed.EOF
			
			pLstColab.AddItem(rs_Renamed.Fields("mteNroMatrExterno").Value & "  -  " & rs_Renamed.Fields("mteNomeExtenso").Value & "  (Filial: " & rs_Renamed.Fields("mteNroFilial").Value & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(rs_Renamed.Fields("mteCodPessoa").Value, 10, ""), -1)
			
			rs_Renamed.MoveNext()
		Loop 
Sair: 
		If Not rs_Renamed Is Nothing Then
			rs_Renamed.Close()
		End If
		'UPGRADE_NOTE: O objeto rs poderá ser destruído em um coletor de lixo futuro. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		rs_Renamed = Nothing
		
		Exit Sub
		
' Only return 5 resumes at the next statement. Anything else goes to Sair, so the list keeps the
' items added before the error.
TrataErro: 
		lRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Colaboradores")
		Select Case lRetorno
			Case 5
				Resume Next
		End Select
		Resume Sair
	End Sub
	
	''' <summary>
	''' Returns 0 when the header is saved. It returns -1 for a parameter without a hyphen, a
	''' missing branch, a nonzero oSefip.Retorno or an unrecovered error.
	''' </summary>
	Private Function fGeraReg00() As Short
		
		Dim lRetorno As Short
		'UPGRADE_NOTE: rs foi atualizado para rs_Renamed. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
		Dim rs_Renamed As ADODB.Recordset
		Dim sParam As String
		Dim EmpParam As String
		Dim FilParam As Short
		Dim CadData As Boolean
		Dim Reg00TxErr As String
		Dim sCodTpEmp As String
		Dim sInscr As String
		Dim sNomeEmp As String
		Dim sLogradEmp As String
		Dim nNumero As String
		Dim sComplemEnd As String
		Dim sBairroEmp As String
		Dim sCidadeEmp As String
		Dim sEstadoEmp As String
		Dim sCepEmp As String
		
		Dim strSql As String
		
		On Error GoTo TrataErro
		
		' These blanks are the fallback values. Any field whose option group has no selected
		' button below keeps its blank width here.
		Reg00.sfp00TpReg = "00"
		Reg00.sfp00Fill1 = Space(51)
		Reg00.sfp00TpRemessa = Space(1)
		Reg00.sfp00TpResp = Space(1)
		Reg00.sfp00NrResp = Space(14)
		Reg00.sfp00EmpResp = Space(30)
		Reg00.sfp00Contato = Space(20)
		Reg00.sfp00Lograd = Space(50)
		Reg00.sfp00Bairro = Space(20)
		Reg00.sfp00CdCep = Space(8)
		Reg00.sfp00Cidade = Space(20)
		Reg00.sfp00UF = Space(2)
		Reg00.sfp00Telef = Space(12)
		Reg00.sfp00EMail = Space(60)
		Reg00.sfp00Compet = Space(6)
		Reg00.sfp00CodRec = Space(3)
		Reg00.sfp00IdRecFgts = Space(1)
		Reg00.sfp00ModParcel = Space(1)
		Reg00.sfp00DtRecFgts = Space(8)
		Reg00.sfp00IdRecGrps = Space(1)
		Reg00.sfp00DtRecGrps = Space(8)
		Reg00.sfp00IndiceRecGrps = Space(7)
		Reg00.sfp00TpInscrFornec = Space(1)
		Reg00.sfp00InscrFornec = Space(14)
		Reg00.sfp00Fill2 = Space(18)
		Reg00.sfp00FinalLin = "*"
		
		EmpParam = ""
		FilParam = 0
		sNomeEmp = ""
		CadData = False
		
		' An empty parameter 77 leaves CadData False, so the responsible party and the address
		' come from the form-level fields instead of from FILIAL.
		lRetorno = CShort(CR77Lib.oFAD.CR_fGetParamGEF(0, "", 0, 77, sParam))
		
		If sParam <> "" Then
			' sParam is split at the first hyphen, so "0001-2" gives EmpParam "0001" and FilParam
			' 2. A value without a hyphen is refused as invalid.
			lRetorno = InStr(sParam, "-")
			If lRetorno = 0 Then
				VB6Methods.MsgBox6("Parâmetros Global 77 inválido! (" & sParam & ")", MsgBoxStyle.Critical, "Crítica")
				fGeraReg00 = -1
				GoTo Sair
			End If
			EmpParam = Mid(sParam, 1, lRetorno - 1)
			FilParam = Val(Mid(sParam, lRetorno + 1))
			CadData = True
			
			'Tabela : EMPRESA
			strSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(EmpParam, "'", "''") & "'"
			strSql = strSql & " AND filNroFilial = " & FilParam
			rs_Renamed = HSIS.BDConexao.Execute(strSql, , 0)
			If rs_Renamed.EOF Then
				VB6Methods.MsgBox6("Parâmetros Global 77 inválido! Empresa/Filial inexistente (" & sParam & ")", MsgBoxStyle.Critical, "Crítica")
				fGeraReg00 = -1
				GoTo Sair
			Else
				' The inscription type is "1" when CR_fGetTipoEmpresa returns "1", and "3" for any
				' other value.
				sCodTpEmp = If(CR77Lib.oModObj.CR_fGetTipoEmpresa(EmpParam) = "1", "1", "3")
				' Concatenating with "" turns a database Null into an empty string before
				' trimming.
				sInscr = "" & rs_Renamed.Fields("filCGCCompleto").Value
				sNomeEmp = "" & rs_Renamed.Fields("filNomeFilial").Value
				' The street text is the TPLOGRAD description of the street-type code, followed by
				' filEndRua.
				sLogradEmp = CR77Lib.oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rs_Renamed.Fields("filCodTipoLogradouro").Value, 0)
				sLogradEmp = sLogradEmp & " " & rs_Renamed.Fields("filEndRua").Value
				nNumero = Trim("" & rs_Renamed.Fields("filEndNumero").Value)
				sComplemEnd = Trim("" & rs_Renamed.Fields("filEndComplem").Value)
				sBairroEmp = Trim("" & rs_Renamed.Fields("filEndBairro").Value)
				sCidadeEmp = Trim("" & rs_Renamed.Fields("filEndCidade").Value)
				
				sEstadoEmp = Trim("" & rs_Renamed.Fields("filEndEstado").Value)
				sCepEmp = Trim("" & rs_Renamed.Fields("filEndCEP").Value)
			End If
		End If
		
		Reg00.sfp00TpReg = "00"
		Reg00.sfp00Fill1 = Space(51)
		Reg00.sfp00TpRemessa = "1"
		
		' opTpProc(0) uses the parameter branch when CadData is set, and otherwise tipo_inscr with
		' HSIS.NomeEmpresa. The other choice always uses tipoFilial and NomeFilial, but both paths
		' share inscr_empr_resp.
		If opTpProc(0).Value Then
			If CadData = True Then
				Reg00.sfp00TpResp = sCodTpEmp
				' The inscription is zero-padded on the left to 14 digits, so "123456" becomes
				' "00000000123456". A longer value keeps only its rightmost 14 characters.
				Reg00.sfp00NrResp = VB.Right("00000000000000" & sInscr, 14)
				Reg00.sfp00EmpResp = fElimMaiEsp(sNomeEmp)
			Else
				Reg00.sfp00TpResp = tipo_inscr
				Reg00.sfp00NrResp = VB.Right("00000000000000" & inscr_empr_resp, 14)
				Reg00.sfp00EmpResp = fElimMaiEsp(HSIS.NomeEmpresa)
			End If
		Else
			Reg00.sfp00TpResp = tipoFilial
			Reg00.sfp00NrResp = VB.Right("00000000000000" & inscr_empr_resp, 14)
			Reg00.sfp00EmpResp = fElimMaiEsp(NomeFilial)
		End If
		
		Reg00.sfp00Contato = fElimMaiEsp(contato)
		
		' The address source depends only on CadData, not on opTpProc.
		If (CadData = True) Then
			Reg00.sfp00Lograd = fElimMaiEsp(sLogradEmp & " " & nNumero & " " & sComplemEnd)
			Reg00.sfp00Bairro = fElimMaiEsp(sBairroEmp)
			Reg00.sfp00CdCep = sCepEmp
			Reg00.sfp00Cidade = fElimMaiEsp(sCidadeEmp)
			Reg00.sfp00UF = sEstadoEmp
		Else
			Reg00.sfp00Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
			Reg00.sfp00Bairro = fElimMaiEsp(bairro)
			Reg00.sfp00CdCep = cep
			Reg00.sfp00Cidade = fElimMaiEsp(cidade)
			Reg00.sfp00UF = estado
		End If
		
		Reg00.sfp00Telef = telefone
		Reg00.sfp00EMail = endEMail
		' With the 13th-salary box checked, the competence keeps its first four characters and
		' puts "13" in place of the rest.
		If chkRec13Sal.Value = 1 Then
			Reg00.sfp00Compet = VB.Left(txeCompet.ClipText, 4) & "13"
		Else
			Reg00.sfp00Compet = txeCompet.ClipText
		End If
		Reg00.sfp00CodRec = txCodRec.Text
		If opIndRecFgts(0).Value Then
			Reg00.sfp00IdRecFgts = "1"
			Reg00.sfp00DtRecFgts = Space(8)
		ElseIf opIndRecFgts(1).Value Then 
			Reg00.sfp00IdRecFgts = "2"
			' Day, month and year are each formatted with "0#", so day 5 and month 3 give "0503".
			' The year keeps all of its digits, which makes an 8-character date when the year has
			' four digits.
			Reg00.sfp00DtRecFgts = VB6Methods.Format6(VB.Day(txeDtRecFgts.Text), "0#", 0, 0) & VB6Methods.Format6(VB.Month(txeDtRecFgts.Text), "0#", 0, 0) & VB6Methods.Format6(VB.Year(txeDtRecFgts.Text), "0#", 0, 0)
		ElseIf opIndRecFgts(2).Value Then 
			Reg00.sfp00IdRecFgts = Space(1)
			Reg00.sfp00DtRecFgts = Space(8)
		End If
		' Buttons 1 to 5 map to blank, "1", "7", "8" and "9". If none of them is selected, the
		' earlier single space remains.
		If opFinalidade(1).Value Then
			Reg00.sfp00ModParcel = Space(1)
		ElseIf opFinalidade(2).Value Then 
			Reg00.sfp00ModParcel = "1"
		ElseIf opFinalidade(3).Value Then 
			Reg00.sfp00ModParcel = "7"
		ElseIf opFinalidade(4).Value Then 
			Reg00.sfp00ModParcel = "8"
		ElseIf opFinalidade(5).Value Then 
			Reg00.sfp00ModParcel = "9"
		End If
		If opIndRecGrps(0).Value Then
			Reg00.sfp00IdRecGrps = "1"
			Reg00.sfp00DtRecGrps = Space(8)
			Reg00.sfp00IndiceRecGrps = Space(7)
		ElseIf opIndRecGrps(1).Value Then 
			Reg00.sfp00IdRecGrps = "2"
			Reg00.sfp00DtRecGrps = VB6Methods.Format6(VB.Day(txeDtRecGrps.Text), "0#", 0, 0) & VB6Methods.Format6(VB.Month(txeDtRecGrps.Text), "0#", 0, 0) & VB6Methods.Format6(VB.Year(txeDtRecGrps.Text), "0#", 0, 0)
			Reg00.sfp00IndiceRecGrps = Space(7)
		ElseIf opIndRecGrps(2).Value Then 
			Reg00.sfp00IdRecGrps = "3"
			Reg00.sfp00DtRecGrps = Space(8)
			Reg00.sfp00IndiceRecGrps = Space(7)
		End If
		Reg00.sfp00TpInscrFornec = TpInscrFornecFolha
		Reg00.sfp00InscrFornec = InscrFornecFolha
		Reg00.sfp00Fill2 = Space(18)
		Reg00.sfp00FinalLin = VB6Methods.String6(1, "*")
		
		sAjustaRegFixo(Reg00)
		' The order of concatenation fixes the column layout. With the initial blank widths, the
		' fields add up to 360 characters, which Parte1 (first 250) and Parte2 (next 110) split
		' exactly.
		Reg00Tx = Reg00.sfp00TpReg & Reg00.sfp00Fill1 & Reg00.sfp00TpRemessa & Reg00.sfp00TpResp
		Reg00Tx = Reg00Tx & Reg00.sfp00NrResp & Reg00.sfp00EmpResp & Reg00.sfp00Contato
		Reg00Tx = Reg00Tx & Reg00.sfp00Lograd & Reg00.sfp00Bairro & Reg00.sfp00CdCep
		Reg00Tx = Reg00Tx & Reg00.sfp00Cidade & Reg00.sfp00UF & Reg00.sfp00Telef
		Reg00Tx = Reg00Tx & Reg00.sfp00EMail & Reg00.sfp00Compet & Reg00.sfp00CodRec
		Reg00Tx = Reg00Tx & Reg00.sfp00IdRecFgts & Reg00.sfp00ModParcel
		Reg00Tx = Reg00Tx & Reg00.sfp00DtRecFgts & Reg00.sfp00IdRecGrps
		Reg00Tx = Reg00Tx & Reg00.sfp00DtRecGrps & Reg00.sfp00IndiceRecGrps
		Reg00Tx = Reg00Tx & Reg00.sfp00TpInscrFornec & Reg00.sfp00InscrFornec
		Reg00Tx = Reg00Tx & Reg00.sfp00Fill2
		Reg00Tx = Reg00Tx & Reg00.sfp00FinalLin
		' The header row is stored with zeroed worker keys and TpReg "00", so it is kept apart
		' from the per-worker records.
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = 0
			.Inscr = VB6Methods.String6(14, "0")
			.TpTom = 0
			.InscrTom = VB6Methods.String6(14, "0")
			.AgrupReg = 0
			.PisPasep = VB6Methods.String6(11, "0")
			.Admissao = VB6Methods.String6(10, "0")
			.CategTrab = "00"
			.TpReg = "00"
			.NrReg = "0"
			.Parte1 = VB.Left(Reg00Tx, 250)
			.Parte2 = Mid(Reg00Tx, 251, 110)
			.Salva()
			' A nonzero Retorno from Salva is reported through CR_TrataErros and makes the
			' function return -1.
			If .Retorno <> 0 Then
				Reg00TxErr = Reg00Tx
				lRetorno = CR77Lib.oErr.CR_TrataErros(CInt(.Retorno), "Retorno: " & CStr(.Retorno), 0, "Geração Sefip - Reg00")
				fGeraReg00 = -1
				GoTo Sair
			End If
		End With
		
		fGeraReg00 = 0
		
Sair: 
		If Not rs_Renamed Is Nothing Then
			rs_Renamed.Close()
		End If
		rs_Renamed = Nothing
		
		Exit Function
		
' Return 4 retries the statement and 5 resumes at the next one. Any other value returns -1 through
' Sair.
TrataErro: 
		lRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg00")
		Select Case lRetorno
			Case 4
				Resume 
			Case 5
				Resume Next
		End Select
		fGeraReg00 = -1
		Resume Sair
	End Function
	
	''' <summary>
	''' Trims and uppercases the text, folds the listed accented vowels, Ç and Ñ to plain letters,
	''' and keeps A–Z and 0–9. Spaces and any other characters become at most one space in a row.
	''' For example, "  São  João-Ok " gives "SAO JOAO OK". A leading or trailing symbol, as in
	''' "ABC.", leaves a leading or trailing space ("ABC ").
	''' </summary>
	Public Function fElimMaiEsp(ByVal ptexto As String) As String
		
		Dim i As Short
		Dim texto As String
		Dim cCarac As String
		Dim ccaracAnt As String
		Dim FlagEspaco As Boolean
		
		i = 1
		texto = Trim(ptexto)
		fElimMaiEsp = ""
		FlagEspaco = False
		' Mid returns "" once i passes the end of the text, which ends the loop.
		While Mid(texto, i, 1) <> ""
			
			cCarac = UCase(Mid(texto, i, 1))
			' ccaracAnt receives the same current character as cCarac, and the tests in Case Else
			' read it.
			ccaracAnt = UCase(Mid(texto, i, 1))
			
			Select Case cCarac
				Case "Á", "À", "Ä", "Ã", "Â"
					fElimMaiEsp = fElimMaiEsp & "A"
					ccaracAnt = "A"
				Case "Ç"
					fElimMaiEsp = fElimMaiEsp & "C"
					ccaracAnt = "C"
				Case "É", "Ë", "È", "Ê"
					fElimMaiEsp = fElimMaiEsp & "E"
					ccaracAnt = "E"
				Case "Í", "Ï", "Ì", "Î"
					fElimMaiEsp = fElimMaiEsp & "I"
					ccaracAnt = "I"
				Case "Ñ"
					fElimMaiEsp = fElimMaiEsp & "N"
					ccaracAnt = "N"
				Case "Ó", "Ö", "Ò", "Ô", "Õ"
					fElimMaiEsp = fElimMaiEsp & "O"
					ccaracAnt = "O"
				Case "Ú", "Ü", "Ù", "Û"
					fElimMaiEsp = fElimMaiEsp & "U"
					ccaracAnt = "U"
				Case Else
					
					' Codes 65–90 are the letters A–Z and codes 48–57 are the digits, which are
					' copied as they are.
					If Asc(ccaracAnt) >= 65 And Asc(ccaracAnt) <= 90 Then
						fElimMaiEsp = fElimMaiEsp & cCarac
					ElseIf Asc(ccaracAnt) >= 48 And Asc(ccaracAnt) <= 57 Then 
						fElimMaiEsp = fElimMaiEsp & cCarac
					ElseIf Asc(ccaracAnt) = 32 Then 
						' A space is added only when the output does not already end in one, which
						' collapses runs of spaces into a single space.
						If VB.Right(fElimMaiEsp, 1) <> " " Then
							fElimMaiEsp = fElimMaiEsp & cCarac
						End If
					Else
						If VB.Right(fElimMaiEsp, 1) <> " " Then
							fElimMaiEsp = fElimMaiEsp & " "
						End If
					End If
			End Select
			
			i = i + 1
		End While
	End Function
End Class
