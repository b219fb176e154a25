' Event handlers for a form that lists generated event records and edits their side lists.
' CmdBusca_Click reads the set chosen in lstLista through oEsoS2299Rem into GridHeader, turning
' codes into display text, and enables export only when a row was loaded. The detail buttons and
' cmdSelecionaTodos_Click read the selected row by fixed column index, so they all depend on the
' column order built in CmdBusca_Click. CRMATR1_Resposta adds a chosen person to lstDados(3) after
' checking the person type against lstDados(2), and fBuscaInfDepMV looks up a person's
' multiple-link indicator for a competence.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Class f77ESOS2299Deslig
    Inherits VB6Form

	Public Function fBuscaInfDepMV(pCodPess As Integer, pCompet As Integer, ByRef pIdMV As Short) As Boolean

		' Returns True only when a row is found; pIdMV is reset to 0 first, so callers see 0
		' whenever no row is found or an error occurs.
		On Error GoTo TrataErro
		Dim vSql As String
		Dim RdoBusca As ADODB.Recordset

		vSql = "SELECT  fihESIndMV"
		fBuscaInfDepMV = False
		pIdMV = 0

		vSql = vSql & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
		vSql = vSql & " fihCodPessoa=" & pCodPess
		vSql = vSql & " AND fihDataCompet = " & pCompet
		' The join keeps only headers whose secondary payroll type is a consolidating one; the
		' ordering makes the first row the one with the earliest validity start and, within it,
		' the latest payment date.
		vSql = vSql & " AND fihTipoFolhaSecund = tflCodFolha"
		vSql = vSql & " AND tflFolhaConsolidadora = 1"
		vSql = vSql & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"
		RdoBusca = HSIS.BDConexao.Execute(vSql, , 0)
		' Only the first row is read, so with several matches the ORDER BY decides which indicator
		' is returned.
		If Not RdoBusca.EOF Then
			pIdMV = RdoBusca.Fields("fihESIndMV").Value
			fBuscaInfDepMV = True
		End If

TrataSaida:
		' The Nothing check covers errors raised before the recordset was assigned, so the cleanup
		' path never closes a missing object.
		If Not RdoBusca Is Nothing Then RdoBusca.Close()
		RdoBusca = Nothing
		Exit Function

TrataErro:
		' The error is passed to oErr and execution resumes at TrataSaida, so the recordset is
		' still closed after a failure.
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Multiplos Vinculos")

		fBuscaInfDepMV = False

		Resume TrataSaida


	End Function

	Private Sub CmdBusca_Click() Handles CmdBusca.Click

		Dim vlReg As Short
		Dim vDescrTpVinc As String
		Dim vDescrTpCateg As String
		Dim vDescrMotDes As String
		Dim vDescrPensAlim As Object = Nothing
		Dim vDescrCumPrevio As String
		Dim vi As Short

		On Error GoTo TrataErro

		Call sMontaGrid()

		vlReg = 0

		SSTab1.Tab = 0

		With oEsoS2299Rem
			' lstLista.Text is read by fixed position: characters 1 to 10 give the date, 14 to 21
			' the time and 25 to 28 the branch number.
			.DataGeracao = VB.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa
			.Competencia = txeCompet.ClipText
			.NroFilial = Mid(lstLista.Text, 25, 4)

			'IDEVENTO DO EVENTO BEMCONSIG
			If midEvento <> "" Then
				.idEvento = midEvento
			End If

			.TotalSet = True
			' MontaSet opens the record set; Retorno 0 means a current record exists and LeProximo
			' moves on, so the loop ends when Retorno changes. If the first Retorno is not 0, the
			' grid is left as sMontaGrid built it and the export button keeps its state.
			.MontaSet()

			If .Retorno = 0 Then

				Call sAlinhaCamposDetalhe()

				GridHeader.Rows = 1
				Do While .Retorno = 0

					vlReg = vlReg + 1

					' The descriptions are cleared for each record so that a code with no match
					' shows blank instead of the previous row's text.
					vDescrTpCateg = ""
					vDescrTpVinc = ""
					vDescrMotDes = ""
					vDescrPensAlim = ""
					vDescrCumPrevio = ""

					'Exibe tipo do vinculo com código e descrição
					For vi = 1 To 10
						If .ESTipoCategoria = vtESTipoCategoria(vi).CodTipo Then
							vDescrTpCateg = vtESTipoCategoria(vi).DenTipo
							Exit For
						End If
					Next
					'Exibe tipo do vinculo com código e descrição
					For vi = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(vi).CodTipo Then
							vDescrTpVinc = vtESTipoVinculo(vi).DenTipo
							Exit For
						End If
					Next

					Select Case .mtvDeslig
						' Reasons 11, 12 and 13 are described from the MOVESOC characteristic
						' group, all others from TPRSESOC, each shown as code, hyphen,
						' description.
						Case "11", "12", "13"
							vDescrMotDes = .mtvDeslig & "-" & oModObj.CR_fGetDescrCarac("MOVESOC", (.mtvDeslig))
						Case Else
							vDescrMotDes = .mtvDeslig & "-" & oModObj.CR_fGetDescrCarac("TPRSESOC", (.mtvDeslig))
					End Select

					' Values outside 0 to 3 leave the text empty.
					Select Case .idPensaoAlim
						Case 0
							vDescrPensAlim = "0-Sem Pensão Alimentícia"
						Case 1
							vDescrPensAlim = "1-Percentual Pensão Alim."
						Case 2
							vDescrPensAlim = "2-Valor Pensão Alim."
						Case 3
							vDescrPensAlim = "3-Percentual e Valor Pensão Alim."
					End Select

					Select Case .idCumprParc
						Case 0
							vDescrCumPrevio = "0-Cumprimento Total"
						Case 1
							vDescrCumPrevio = "1-Parcial (novo emprego)"
						Case 2
							vDescrCumPrevio = "2-Parcial (inic. empregador)"
						Case 3
							vDescrCumPrevio = "3-Outras hipóteses de cumprimento parcial do aviso prévio"
						Case 4
							vDescrCumPrevio = "4-Aviso prévio indenizado ou não exigível"
					End Select

					' Column order used elsewhere: 0 selection picture, 1 date, 2 time, 3 company,
					' 4 competence, 9 person code, 10 identification key, 15 exported flag, 26
					' worker name, 45 return receipt number. Column 17 is always empty and
					' nrCertObito appears in both 35 and 43.
					GridHeader.AddItem("" & vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .Competencia & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .CodPessoa & vbTab & .chvIdentificacao & vbTab & .matricula & vbTab & vDescrTpCateg & vbTab & vDescrTpVinc & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & .nomeTrab & vbTab & .indMV & vbTab & vDescrMotDes & vbTab & Format6(.dtDeslig, "dd/mm/yyyy") & vbTab & .indPagtoAPI & vbTab & Format6(.dtProjFimAPI, "dd/mm/yyyy") & vbTab & vDescrPensAlim & vbTab & Format6(.percAliment, "#,##0.00") & vbTab & Format6(.vrPensaoAlim, "#,##0.00") & vbTab & .nrCertObito & vbTab & .nrProcTrab & vbTab & vDescrCumPrevio & vbTab & .observacao & vbTab & .cnpjSucessora & vbTab & Format6(.dtFimQuar, "dd/mm/yyyy") & vbTab & .idConsig & vbTab & .insConsig & vbTab & .nrCertObito & vbTab & .infQtdDiasTrabInterm & vbTab & .nrReciboRetorno)
					.LeProximo()

				Loop

				' When there are few records, blank rows pad the grid up to the row count derived
				' from its height. For example, a height of 4600 gives 20 rows.
				If vlReg < 30 And GridHeader.Height / 230 > GridHeader.Rows Then
					GridHeader.Rows = GridHeader.Height / 230
				End If

				' vlReg counts loaded records, so export is enabled only when at least one was
				' added.
				If vlReg > 0 Then
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If

			End If

		End With

TrataSaida:
		' Reached on both success and error, so the pointer is restored either way.
		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub

TrataErro:
		' The error is shown and control resumes at TrataSaida so the pointer reset still runs.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CmdBusca_Click", 0)
		Resume TrataSaida

	End Sub

	Private Sub cmdOutrosVinc_Click() Handles cmdOutrosVinc.Click

		' With errors ignored, a failing assignment is skipped and the detail form still opens.
		On Error Resume Next

		' The selected row's date, time, company, competence, column 9, worker name and key are
		' passed before the form opens modally.
		f77ESOS2299OutrosVinculos.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
		f77ESOS2299OutrosVinculos.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
		f77ESOS2299OutrosVinculos.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
		f77ESOS2299OutrosVinculos.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
		f77ESOS2299OutrosVinculos.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
		f77ESOS2299OutrosVinculos.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
		f77ESOS2299OutrosVinculos.CR_ChvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)

		f77ESOS2299OutrosVinculos.Show(1)

    End Sub

    Private Sub cmdProcJud_Click() Handles cmdProcJud.Click

        On Error Resume Next

        ' Same column mapping as cmdOutrosVinc_Click, for the judicial process form.
        f77ESOS2299ProcJud.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2299ProcJud.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2299ProcJud.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2299ProcJud.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        f77ESOS2299ProcJud.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2299ProcJud.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2299ProcJud.CR_ChvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)

        f77ESOS2299ProcJud.Show(1)

    End Sub

    Private Sub cmdRemPerAnt_Click() Handles cmdRemPerAnt.Click

        On Error Resume Next

        ' Same column mapping as cmdOutrosVinc_Click, for the previous-period remuneration form.
        f77ESOS2299RemRecPAnt.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2299RemRecPAnt.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2299RemRecPAnt.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2299RemRecPAnt.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        f77ESOS2299RemRecPAnt.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2299RemRecPAnt.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2299RemRecPAnt.CR_ChvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)

        f77ESOS2299RemRecPAnt.Show(1)

    End Sub

    Private Sub cmdRemPerApur_Click() Handles cmdRemPerApur.Click

        On Error Resume Next

        ' Same column mapping as cmdOutrosVinc_Click, for the remuneration form.
        f77ESOS2299RemRec.CR_DataGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 1)
        f77ESOS2299RemRec.CR_HoraGeracao = GridHeader.get_TextMatrix(GridHeader.RowSel, 2)
        f77ESOS2299RemRec.CR_CodEmpresa = GridHeader.get_TextMatrix(GridHeader.RowSel, 3)
        f77ESOS2299RemRec.CR_Competencia = GridHeader.get_TextMatrix(GridHeader.RowSel, 4)
        f77ESOS2299RemRec.CR_NroMatricula = GridHeader.get_TextMatrix(GridHeader.RowSel, 9)
        f77ESOS2299RemRec.CR_NomeTrabalhador = GridHeader.get_TextMatrix(GridHeader.RowSel, 26)
        f77ESOS2299RemRec.CR_ChvIdentificacao = GridHeader.get_TextMatrix(GridHeader.RowSel, 10)

        f77ESOS2299RemRec.Show(1)

    End Sub

	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		Dim I As Short
		' Stays True after the first warning, so the message appears at most once per click.
		Dim fMostro As Boolean 'Variável para que a mensagem de crítica não seja exibida em looping
		Dim vStatus As String

		For I = 1 To GridHeader.Rows - 1

			GridHeader.Row = I

			' Column 45 is the return receipt number and column 15 the exported flag.
			GridHeader.Col = 45
			vStatus = GridHeader.Text

			GridHeader.Col = 15
			' A row gets the check picture in column 0 only when it is flagged "S" and has a
			' return receipt.
			If GridHeader.Text = "S" And vStatus <> "" Then
				GridHeader.Col = 0
				GridHeader.CellPicture = picOk.Picture
			Else
				' A non-empty date in column 1 separates real records from padding rows, so blank
				' padding rows never trigger the warning.
				GridHeader.Col = 1
				If GridHeader.Text <> "" Then
					If Not fMostro Then
                        MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
						fMostro = True
					End If
				End If
			End If

		Next

    End Sub

    Private Sub CmdSelTodasFolhas_Click() Handles CmdSelTodasFolhas.Click

        Dim vLinha As Short

        With grCot

            For vLinha = 1 To .Rows - 1

                .Row = vLinha
                .Col = 0
                ' Only rows with text in column 0 get the check picture in column 2; rows are
                ' never unmarked here.
                If .Text <> "" Then
                    .Col = 2
                    .CellPicture = picOk.Picture
                End If

            Next

        End With

    End Sub

	Private Sub cmdTodDes_Click(ByRef Index As Short)
		' Index picks which lstDados list is changed; False unmarks every item and True marks
		' them.
		Call sMarcaDesmarcaTodos(lstDados.Item(Index), False)
	End Sub

	Private Sub cmdTodSel_Click(ByRef Index As Short)
		Call sMarcaDesmarcaTodos(lstDados.Item(Index), True)
	End Sub

	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim vResp As Short
		' Errors from the matricula selector are shown through oErr using the severity type it
		' supplies.
		vResp = oErr.CR_ExibeErros(CodErro, Descricao, vbCritical, "Seleção de Matrícula", Tipo)
	End Sub

	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		Dim I As Short

		Dim fAchei As Boolean

		On Error Resume Next

		DoEvents6()

		If Status = True Then
			With CRMATR1
				fAchei = False

				' Each lstDados(2) item starts with the type code before the first hyphen, and
				' that trimmed prefix is compared with the chosen person's type.
				For I = 0 To lstDados(2).ListCount - 1
					If .CR_oTpPessoaCodigo = Trim(VB.Left(lstDados(2).List(I), InStr(lstDados(2).List(I), "-") - 1)) Then
						fAchei = True
						Exit For
					End If
				Next 

				If fAchei = False Then
                    MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical, "Crítica")
					Exit Sub
				End If

				' The last ten characters of each lstDados(3) item hold the person code, so a
				' person already listed is not added twice.
				For I = 0 To lstDados(3).ListCount - 1

					If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(I), 10)) Then
						Exit Sub
					End If

				Next 

				' Space(200) separates the display text from the person code that sits in the
				' final ten characters, where the duplicate check reads it back with Val.
				lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & ")" & Space(200) & oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""))
			End With
		End If

    End Sub

End Class
