' Builds the fixed-width SEFIP record of type 00 from form options, module-level company data and,
' when set, a branch named by global parameter 77. fGeraReg00 blanks every Reg00 field, reads that
' parameter and branch, then fills each field from either source and normalizes names through
' fElimMaiEsp. It joins the fields into Reg00Tx and stores the line through oSefip in two parts.
' The other two routines fill a branch combo and a checked list of people from the database.
Imports VBLibrary.VB6Methods

Partial Friend Class f77Gfip8Rateio
	Inherits VBLibrary.VB6Form
	
    ''' <summary>
    ''' Date typed by the user; fGeraReg00 reads it only when opIndRecFgts(1) is selected.
    ''' </summary>
    Public WithEvents txeDtRecFgts As VBLibrary.VB6MaskEdBox
    ''' <summary>
    ''' Date read only when opIndRecGrps(1) is selected.
    ''' </summary>
    Public WithEvents txeDtRecGrps As VBLibrary.VB6MaskEdBox
	
    ''' <summary>
    ''' Returns 0 on success, or -1 after showing message 260 when any step raises an error. The
    ''' combo ends up holding the distinct parameter-6 values for company sCodEmp, with the first
    ''' one selected.
    ''' </summary>
    Private Function fCarregaGrpFilSefip(ByVal pCbFil As VBLibrary.VB6ComboBox) As Short
        Dim wtvarSql As String
        Dim tmpAdoRs As ADODB.Recordset
        Dim wlintConta As Short
        On Error GoTo RotErro
        pCbFil.Clear()
        wtvarSql = "SELECT DISTINCT parFilConteudoParam"
        wtvarSql = wtvarSql & " FROM PARAMETRO_FILIAL WHERE"
        ' Single quotes are doubled so the company code stays inside the SQL literal.
        wtvarSql = wtvarSql & " parFilCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        wtvarSql = wtvarSql & " AND parFilNroSequencial = 6"
        tmpAdoRs = HSIS.BDConexao.Execute(wtvarSql)
        Do While tmpAdoRs.EOF = False
            pCbFil.AddItem(tmpAdoRs.Fields("parFilConteudoParam").Value)
            tmpAdoRs.MoveNext()
        Loop
        pCbFil.ListIndex = 0
        fCarregaGrpFilSefip = 0
TrataSai: 
        ' Both the success path and the error path (through Resume) end here. The Nothing check
        ' covers an error raised before Execute returned.
        If Not tmpAdoRs Is Nothing Then tmpAdoRs.Close()
        tmpAdoRs = Nothing
        wtvarSql = ""
        Exit Function
RotErro: 
        fCarregaGrpFilSefip = -1
        Call oErr.CR_Msg(260, vbCritical, "Crítica")
        Resume TrataSai
    End Function
	
	''' <summary>
	''' Lists people of company HSIS.CodEmpresa whose person type has tppTipoFisJur = 1 and who are
	''' not candidates, sorted by branch then external number. People with last situation '3' are
	''' left out unless chkInclResc is checked.
	''' </summary>
	Private Sub sCarregaColab(ByRef pLstColab As VBLibrary.VB6CheckedListBox)
		Dim wtvarSql As String
		Dim tmpAdoRs As ADODB.Recordset
		Dim wlintConta As Short
		On Error GoTo RotErro
		
		wtvarSql = "SELECT mteNomeExtenso, mteNroMatrExterno, mteCodPessoa, mteNroFilial"
		wtvarSql = wtvarSql & " FROM MATRICULA_EXTERNA, TIPO_PESSOA, PESSOA_PESS "
		wtvarSql = wtvarSql & " WHERE mteCodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
		wtvarSql = wtvarSql & " AND mteCodPessoa = pesCodPessoa"
		wtvarSql = wtvarSql & " AND pesTipoPessoa = tppCodTipoPessoa"
		wtvarSql = wtvarSql & " AND tppTipoFisJur = 1"
		wtvarSql = wtvarSql & " AND mteCandidato = 0"
		If chkInclResc.Value = 0 Then
			wtvarSql = wtvarSql & " AND mteUltSituacao <> '3'"
		End If
		wtvarSql = wtvarSql & " ORDER BY mteNroFilial, mteNroMatrExterno ASC"
		
		tmpAdoRs = HSIS.BDConexao.Execute(wtvarSql)
		
		pLstColab.Clear()
		
		Do While tmpAdoRs.EOF = False
            ' After the visible "number - name (Filial: n)" text, 200 spaces push the person code
            ' (formatted by CR_fAjustaDireita to width 10) to the end of the item.
            pLstColab.AddItem(tmpAdoRs.Fields("mteNroMatrExterno").Value & "  -  " & tmpAdoRs.Fields("mteNomeExtenso").Value & "  (Filial: " & tmpAdoRs.Fields("mteNroFilial").Value & ")" & Space(200) & oLib.CR_fAjustaDireita(tmpAdoRs.Fields("mteCodPessoa").Value, 10, ""))
			tmpAdoRs.MoveNext()
		Loop 
		
TrataSai: 
		If Not tmpAdoRs Is Nothing Then tmpAdoRs.Close()
		tmpAdoRs = Nothing
		Exit Sub
RotErro: 
		' Handler result 5 resumes at the line after the failing one; any other result goes to
		' cleanup.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), , "Carrega Colaboradores")
			Case 5
				Resume Next
			Case Else
				Resume TrataSai
		End Select
	End Sub
	
	''' <summary>
	''' Returns 0 when the record is saved. Every failure path assigns True, which becomes -1 in
	''' this Short.
	''' </summary>
	Private Function fGeraReg00() As Short
		Dim newFrase As Object
		Dim wintReposiciona As Object
		Dim wlngCnpj As Object
		Dim wvarSql As String
		Dim wvarSqlFil As String
        Dim tmpAdoRs As ADODB.Recordset
		Dim tmpRetorno As Short
		Dim tmpCodEmpresa As String
		Dim wintCodFilial As Short
		Dim wstrNomeFilial As String
		Dim wstrTpInscr As String
		Dim wstrInscr As String
		Dim wstrNomeEmpresa As String
		Dim wlogParamGlobais As Boolean
		Dim wstrCodPaisPesFil As String
		Dim wstrNroInciFil As String
		Dim wstrNomeRuaFil As String
		Dim wstrNumeroFil As String
		Dim wstrComplFil As String
		Dim wstrNomeBairroFil As String
		Dim wstrNomeCidadeFil As String
		Dim wstrNomeEstadoFil As String
		Dim wstrNumCEPFil As String
		
		On Error GoTo TrataErro
		
		' Sets each field to its blank width first, so a field no branch below assigns still has
		' the right length.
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
		
		' Parameter 77 is expected as "company-branch". For example, "ABC-12" gives InStr 4, so
		' tmpCodEmpresa is "ABC" and wintCodFilial is Val("12") = 12.
		tmpRetorno = oFAD.CR_fGetParamGEF(0, "", 0, 77, wvarSql)
		
		If wvarSql <> "" Then
			
			tmpRetorno = InStr(wvarSql, "-")
			' A value without a dash is rejected before any query runs.
			If tmpRetorno = 0 Then
                Call MsgBox6("Parâmetros Global 77 inválido! (" & wvarSql & ")", MsgBoxStyle.Critical, "Crítica")
				fGeraReg00 = True
				Exit Function
			End If
			tmpCodEmpresa = Mid(wvarSql, 1, tmpRetorno - 1)
			wintCodFilial = Val(Mid(wvarSql, tmpRetorno + 1))
			
			wlogParamGlobais = True
			
			wvarSqlFil = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(tmpCodEmpresa, "'", "''") & "'"
			wvarSqlFil = wvarSqlFil & " AND filNroFilial = " & wintCodFilial
			
			tmpAdoRs = HSIS.BDConexao.Execute(wvarSqlFil)
			
			' No matching FILIAL row means the parameter points nowhere, so generation stops with
			' -1.
			If tmpAdoRs.EOF Then
                Call MsgBox6("Parâmetros Global 77 inválido! Empresa/Filial inexistente (" & wvarSql & ")", MsgBoxStyle.Critical, "Crítica")
				tmpAdoRs.Close()
				tmpAdoRs = Nothing
				fGeraReg00 = True
				Exit Function
			End If
			
			' Inscription type is "1" when the company type lookup returns "1", and "3" otherwise.
			wstrTpInscr = If(oModObj.CR_fGetTipoEmpresa(tmpCodEmpresa) = "1", "1", "3")
			wstrInscr = "" & tmpAdoRs.Fields("filCGCCompleto").Value
			wstrNomeEmpresa = "" & tmpAdoRs.Fields("filNomeFilial").Value
			
			wstrCodPaisPesFil = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & tmpAdoRs.Fields("filCodTipoLogradouro").Value, 0)
			wstrCodPaisPesFil = wstrCodPaisPesFil & " " & tmpAdoRs.Fields("filEndRua").Value
			wstrNumeroFil = Trim("" & tmpAdoRs.Fields("filEndNumero").Value)
			wstrComplFil = Trim("" & tmpAdoRs.Fields("filEndComplem").Value)
			wstrNomeBairroFil = Trim("" & tmpAdoRs.Fields("filEndBairro").Value)
			wstrNomeCidadeFil = Trim("" & tmpAdoRs.Fields("filEndCidade").Value)
			wstrNomeEstadoFil = Trim("" & tmpAdoRs.Fields("filEndEstado").Value)
			wstrNumCEPFil = Trim("" & tmpAdoRs.Fields("filEndCEP").Value)
			tmpAdoRs.Close()
			tmpAdoRs = Nothing
			
		End If
		
		Reg00.sfp00TpReg = "00"
		Reg00.sfp00Fill1 = Space(51)
		Reg00.sfp00TpRemessa = "1"
		' With opTpProc(0) selected, the responsible party comes from the parameter-77 branch when
		' one was found, otherwise from tipo_inscr, inscr_empr_resp and HSIS.NomeEmpresa. Any
		' other choice uses tipoFilial and NomeFilial.
		If opTpProc(0).Value = True Then
			If wlogParamGlobais = True Then
				Reg00.sfp00TpResp = wstrTpInscr
				' Left-pads with zeros and keeps the rightmost 14 characters: "12345" becomes
				' "00000000012345".
				Reg00.sfp00NrResp = Strings.Right("00000000000000" & wstrInscr, 14)
				Reg00.sfp00EmpResp = fElimMaiEsp(wstrNomeEmpresa)
			Else
				Reg00.sfp00TpResp = tipo_inscr
                'NUMERO INSCRIÇÃO DA EMPRESA RESPONSÁVEL/CONTRATANTE
                Reg00.sfp00NrResp = Strings.Right("00000000000000" & inscr_empr_resp, 14)
				Reg00.sfp00EmpResp = fElimMaiEsp(HSIS.NomeEmpresa)
			End If
		Else
			Reg00.sfp00TpResp = tipoFilial
            'NUMERO INSCRIÇÃO DA EMPRESA RESPONSÁVEL/CONTRATANTE
            Reg00.sfp00NrResp = Strings.Right("00000000000000" & inscr_empr_resp, 14)
			Reg00.sfp00EmpResp = fElimMaiEsp(NomeFilial)
		End If
		Reg00.sfp00Contato = fElimMaiEsp(contato)
		' The address follows the same source as the responsible party: the parameter-77 branch if
		' read, otherwise the module-level address fields.
		If wlogParamGlobais = True Then
			Reg00.sfp00Lograd = fElimMaiEsp(wstrCodPaisPesFil & " " & wstrNumeroFil & " " & wstrComplFil)
			Reg00.sfp00Bairro = fElimMaiEsp(wstrNomeBairroFil)
			Reg00.sfp00CdCep = wstrNumCEPFil
			Reg00.sfp00Cidade = fElimMaiEsp(wstrNomeCidadeFil)
			Reg00.sfp00UF = wstrNomeEstadoFil
		Else
			Reg00.sfp00Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
			Reg00.sfp00Bairro = fElimMaiEsp(bairro)
			Reg00.sfp00CdCep = cep
			Reg00.sfp00Cidade = fElimMaiEsp(cidade)
			Reg00.sfp00UF = estado
		End If
		Reg00.sfp00Telef = telefone
		Reg00.sfp00EMail = endEMail
        ' For the 13th-salary option, the last two characters of the competence are replaced by
        ' "13". For example, ClipText "123456" becomes "123413".
        If chkRec13Sal.Value = 1 Then
            Reg00.sfp00Compet = Strings.Left(txeCompet.ClipText, 4) & "13"
        Else
            Reg00.sfp00Compet = txeCompet.ClipText
        End If
		Reg00.sfp00CodRec = txCodRec.Text
		' Option 0 gives "1" with a blank date, option 1 gives "2" with a date, and option 2
		' leaves both fields blank. If none is selected, the blanks set at the start remain.
		If opIndRecFgts(0).Value = True Then
			Reg00.sfp00IdRecFgts = "1"
            Reg00.sfp00DtRecFgts = Space(8)
		ElseIf opIndRecFgts(1).Value = True Then 
            Reg00.sfp00IdRecFgts = "2"
            ' The "0#" format pads day and month to two digits (5 becomes "05"), so a four-digit
            ' year yields the 8-character DDMMYYYY field.
            Reg00.sfp00DtRecFgts = Format6(Day(txeDtRecFgts.Text), "0#") & Format6(Month(txeDtRecFgts.Text), "0#") & Format6(Year(txeDtRecFgts.Text), "0#")
		ElseIf opIndRecFgts(2).Value = True Then 
			Reg00.sfp00IdRecFgts = Space(1)
			Reg00.sfp00DtRecFgts = Space(8)
		End If
		' opFinalidade(0) is not tested, so selecting it keeps the blank set at the start.
		If opFinalidade(1).Value = True Then
			Reg00.sfp00ModParcel = Space(1)
		ElseIf opFinalidade(2).Value = True Then 
			Reg00.sfp00ModParcel = "1"
		ElseIf opFinalidade(3).Value = True Then 
			Reg00.sfp00ModParcel = "7"
		ElseIf opFinalidade(4).Value = True Then 
			Reg00.sfp00ModParcel = "8"
		ElseIf opFinalidade(5).Value = True Then 
			Reg00.sfp00ModParcel = "9"
		End If
		' Same pattern as the FGTS indicator; only option 1 carries a date, and the index field
		' stays blank in every case.
		If opIndRecGrps(0).Value = True Then
			Reg00.sfp00IdRecGrps = "1"
			Reg00.sfp00DtRecGrps = Space(8)
			Reg00.sfp00IndiceRecGrps = Space(7)
		ElseIf opIndRecGrps(1).Value = True Then 
			Reg00.sfp00IdRecGrps = "2"
            Reg00.sfp00DtRecGrps = Format6(Day(txeDtRecGrps.Text), "0#") & Format6(Month(txeDtRecGrps.Text), "0#") & Format6(Year(txeDtRecGrps.Text), "0#")
			Reg00.sfp00IndiceRecGrps = Space(7)
		ElseIf opIndRecGrps(2).Value = True Then 
			Reg00.sfp00IdRecGrps = "3"
			Reg00.sfp00DtRecGrps = Space(8)
			Reg00.sfp00IndiceRecGrps = Space(7)
		End If
		Reg00.sfp00TpInscrFornec = TpInscrFornecFolha
		Reg00.sfp00InscrFornec = InscrFornecFolha
		Reg00.sfp00Fill2 = Space(18)
		Reg00.sfp00FinalLin = String6(1, "*")
		
		sAjustaRegFixo(Reg00)
		' The concatenation order fixes the column layout. With the blank widths set at the start,
		' the fields total 360 characters.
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
		
		' Record 00 is stored with zeroed key fields; only the company code and the text identify
		' it.
		With oSefip
			.CodEmpresa = sCodEmp
			.TpEmp = 0
			.Inscr = String6(14, "0")
			.TpTom = 0
			.InscrTom = String6(14, "0")
			.AgrupReg = 0
			.PisPasep = String6(11, "0")
			.Admissao = String6(10, "0")
			.CategTrab = "00"
			.TpReg = "00"
			.NrReg = "0"
			' Parte1 takes characters 1–250 and Parte2 takes 251–360, which together cover the
			' 360-character line.
			.Parte1 = Strings.Left(Reg00Tx, 250)
			.Parte2 = Mid(Reg00Tx, 251, 110)
			.Salva()
			' A nonzero Retorno from Salva is passed to the error handler and ends generation with
			' -1.
			If .Retorno <> 0 Then
				tmpRetorno = oErr.CR_TrataErros(CInt(.Retorno), "Retorno: " & CStr(.Retorno), , "Geração Sefip - Reg00")
				fGeraReg00 = True
				Exit Function
			End If
		End With
		
		Exit Function
		
TrataErro: 
		' Result 4 retries the failing line and result 5 skips it. Any other result closes the
		' recordset and returns -1.
		Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), , "Geração Sefip - Reg00")
			Case 4 : Resume 
			Case 5 : Resume Next
		End Select
		FechaRecordset(tmpAdoRs)
		tmpAdoRs = Nothing
		fGeraReg00 = True
		
	End Function
	
	''' <summary>
	''' Uppercases the trimmed text and maps accented vowels, Ç and Ñ to plain letters. Letters A–Z
	''' and digits are kept, and any other character becomes one space, with runs collapsed.
	''' Example: "São-Paulo" becomes "SAO PAULO"; "ABC." becomes "ABC " with a trailing space.
	''' </summary>
	Function fElimMaiEsp(ByVal ptexto As String) As String
		
		Dim Indice As Short
		Dim pTextoTrimeado As String
        Dim pTextoResult As String
        Dim L As String
        Dim A As String
		
		Indice = 1
		
		pTextoTrimeado = Trim(ptexto)
        L = ""
		' Mid returns "" once Indice passes the last character, which ends the loop.
		Do While Mid(pTextoTrimeado, Indice, 1) <> ""
			
			L = UCase(Mid(pTextoTrimeado, Indice, 1))
            A = UCase(Mid(pTextoTrimeado, Indice, 1)) 'São 2 Vars L/a pois acercentei novos caractares a filtrar
			
            Select Case L 'filtro caracteres especiais
                Case "Á", "À", "Ä", "Ã", "Â"
                    pTextoResult = pTextoResult & "A"
                    A = "A"
                Case "Ç"
                    pTextoResult = pTextoResult & "C"
                    A = "C"
                Case "É", "Ë", "È", "Ê"
                    pTextoResult = pTextoResult & "E"
                    A = "E"
                Case "Í", "Ï", "Ì", "Î"
                    pTextoResult = pTextoResult & "I"
                    A = "I"
                Case "Ñ"
                    pTextoResult = pTextoResult & "N"
                    A = "N"
                Case "Ó", "Ö", "Ò", "Ô", "Õ"
                    pTextoResult = pTextoResult & "O"
                    A = "O"
                Case "Ú", "Ü", "Ù", "Û"
                    pTextoResult = pTextoResult & "U"
                    A = "U"
                Case Else

                    ' Codes 65–90 are A–Z and 48–57 are 0–9, so these are copied unchanged.
                    If Asc(A) >= 65 And Asc(A) <= 90 Then
                        pTextoResult = pTextoResult & L

                    ElseIf Asc(A) >= 48 And Asc(A) <= 57 Then
                        pTextoResult = pTextoResult & L

                    ElseIf Asc(A) = 32 Then
                        If Strings.Right(pTextoResult, 1) <> " " Then
                            pTextoResult = pTextoResult & L
                        End If
                    Else
                        ' Symbols count as separators; a leading symbol yields a leading space
                        ' because the empty result does not end in a space.
                        If Strings.Right(pTextoResult, 1) <> " " Then
                            pTextoResult = pTextoResult & " "
                        End If
                    End If

            End Select

            Indice = Indice + 1
		Loop 

		fElimMaiEsp = pTextoResult
		
	End Function
	
	
End Class
