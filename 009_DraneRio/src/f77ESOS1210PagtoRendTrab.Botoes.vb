' Handlers for a form that lists eSocial S-1210 payment records and their payment details.
' CmdBusca_Click reads the date, time and branch from the selected lstLista entry and the
' competence from txeCompet, then fills GridHeader from oEsoS1210RendTrab. sCarregaDetalhe uses
' the same keys plus the CPF of the selected header row to fill GridDetalhe from
' oEsoS1210RendTrabPag. The Rubricas and previous-payment buttons and the select-all button read
' these grids by fixed column number, so the column order used by AddItem must stay in step with
' them. CRMATR1_Resposta adds a chosen worker to lstDados(1) unless that CPF is already listed.
Option Strict Off
Option Explicit On

Imports CRSelMat80
Imports VBLibrary
Partial Friend Class f77ESOS1210PagtoRendTrab
	Inherits VB6Form
	
	'Variáveis responsáveis pelo carregamento das tabelas do Domínio comuns a todos os eventos

	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		On Error GoTo PROCESSA_ERRO
		Dim Chave As Short
		
        Dim sTp As String = ""

        Dim I As Short
        sMontaGrid()

        Chave = 0
        SSTab1.Tab = 0

        With oEsoS1210RendTrab
            ' lstLista entries are read by position: characters 1-10 hold the generation date,
            ' 14-21 the time and 25-28 the branch number.
            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa

            .Competencia = CInt(txeCompet.ClipText)
            .NroFilial = CShort(Mid(lstLista.Text, 25, 4))

            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .TotalSet = True
            Call .MontaSet()

            ' A nonzero Retorno from MontaSet means no record set was opened, so the grid stays
            ' empty and cmdExportacao keeps its previous state.
            If .Retorno Then Exit Sub

            sAlinhaCamposHeader()

            GridHeader.Rows = 1

            Do While .Retorno = 0
                Chave = Chave + 1

                sTp = ""
                For I = 1 To 10
                    If .ESTipoCategoria = vtESTipoCategoria(I).CodTipo Then
                        With vtESTipoCategoria(I)
                        End With
                        Exit For
                    End If
                Next

                For I = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(I).CodTipo Then
                        With vtESTipoVinculo(I)
                        End With
                        Exit For
                    End If
                Next

                ' Only indApuracao = 1 gets a label; any other value leaves column 22 empty.
                If .indApuracao = 1 Then
                    sTp = "1-Mensal"
                End If

                ' Column layout: 1 date, 2 time, 3 company, 4 competence, 5 CPF, 7 name, 15
                ' IndExportacao, 21 nrRecibo, 30 nrReciboRetorno. Other handlers read columns 1,
                ' 2, 3, 4, 5, 7, 15 and 30 by number.
                GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao & vbTab & .CodEmpresa & vbTab & .Competencia & vbTab & .cpfTrab & vbTab & .nisTrab & vbTab & .nomeTrab & vbTab & .NroFilial & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & "" & vbTab & .IndExportacao & vbTab & .Exportado & vbTab & .Evento & vbTab & "" & vbTab & .idEvento & vbTab & .indRetificacao & vbTab & .nrRecibo & vbTab & sTp & vbTab & .perApuracao & vbTab & .tpAmb & vbTab & .procEmi & vbTab & .verProc & vbTab & .tpInscricao & vbTab & .nrInscricao & vbTab & Format6(.VrDedDep, "#,##0.00") & vbTab & .nrReciboRetorno, -1)

                .LeProximo()
            Loop
            ' Under 30 records the grid is padded up to the row count given by its height, e.g. a
            ' height of 4600 gives 20 rows.
            If Chave < 30 And GridHeader.Height / 230 > GridHeader.Rows Then GridHeader.Rows = GridHeader.Height / 230

            ' Export is enabled only when at least one record was loaded.
            If Chave > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

        End With

        GridHeader.RowSel = 0


PROCESSA_SAIDA:
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
		
PROCESSA_ERRO: 
		' The error is reported under the handler's name, and control then returns to
		' PROCESSA_SAIDA so the mouse pointer is reset.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CmdBusca_Click", 0)
		Resume PROCESSA_SAIDA
		Resume

	End Sub


    ''' <summary>
    ''' Fills GridDetalhe with the payment lines of the worker whose CPF sits in column 5 of the
    ''' selected GridHeader row, using the same date, time and competence keys as the header search.
    ''' </summary>
    Private Sub sCarregaDetalhe()
        On Error GoTo PROCESSA_ERRO

        Dim sPrd As String = ""
        Dim sNatRub As String = ""
        Dim sTpRubr As String = ""

        Dim I As Short
        sMontaGridDet()

        Dim Chave As Short = 0
        SSTab1.Tab = 0

        With oEsoS1210RendTrabPag

            .DataGeracao = Microsoft.VisualBasic.Left(lstLista.Text, 10)
            .HoraGeracao = Mid(lstLista.Text, 14, 8)
            .CodEmpresa = HSIS.CodEmpresa

            .Competencia = CInt(txeCompet.ClipText)
            .cpfTrab = GridHeader.TextMatrix(GridHeader.RowSel, 5)

            .TotalSet = True
            Call .MontaSet()

            If .Retorno <> 0 Then Exit Sub

            sAlinhaCamposDetalhe()

            GridDetalhe.Rows = 1

            Do While .Retorno = 0
                Chave = Chave + 1

                sPrd = ""
                sNatRub = ""
                sTpRubr = ""

                ' Category and link descriptions are looked up only in the first 10 table entries;
                ' with no match the text stays empty and the grid shows "MV".
                For I = 1 To 10
                    If .ESTipoCategoria = vtESTipoCategoria(I).CodTipo Then
                        With vtESTipoCategoria(I)
                            sPrd = .DenTipo
                        End With
                        Exit For
                    End If
                Next

                For I = 1 To 10
                    If .ESTipoVinculo = vtESTipoVinculo(I).CodTipo Then
                        With vtESTipoVinculo(I)
                            sNatRub = .DenTipo
                        End With
                        Exit For
                    End If
                Next


                ' tpPgto values 4, 8 or any value not listed here leave the type column empty.
                Select Case .tpPgto
                    Case 1
                        sTpRubr = "1-Folha Pagto. RGPS (S-1200)"
                    Case 2
                        sTpRubr = "2-Rescisão Com Vínculo (S-2299)"
                    Case 3
                        sTpRubr = "3-Rescisão Sem Vínculo (S-2399)"
                    Case 5
                        sTpRubr = "5-Folha Pagto. RPPS (S-1202)"
                    Case 6
                        sTpRubr = "6-Benef. Previdenciários (S-1207)"
                    Case 7
                        sTpRubr = "7-Recibo de Férias"
                    Case 9
                        sTpRubr = "9-Pagamento relativo a competências anteriores ao início de obrigatoriedade dos eventos periódicos para o contribuinte"
                End Select

                ' Zero or "0" identifiers are shown as "MV". The holiday fields (columns 9-11) are
                ' filled only when tpPgto = 7, and the NIF fields are blank when indResBr is "N".
                ' Column 7 (ideRecPgtoFol) and column 25 (chvSegmento) are read back by the button
                ' handlers.
                GridDetalhe.AddItem(IIf(.CodPessoa = 0, "MV", .CodPessoa) & vbTab & IIf(.chvIdentificacao = "0", "MV", .chvIdentificacao) & vbTab & IIf(.matricula = "0", "MV", .matricula) & vbTab & Format6(.dtPgto, "dd/mm/yyyy") & vbTab & sTpRubr & vbTab & .perRefFol & vbTab & Format6(.vlrPgtoFol, "#,##0.00") & vbTab & .ideRecPgtoFol & vbTab & IIf(.indPgtoTt = 1, "S", "N") & vbTab & IIf(.tpPgto = 7, .CodCategFer, "") & vbTab & IIf(.tpPgto = 7, Format6(.dtIniGozFer, "dd/mm/yyyy"), "") & vbTab & IIf(.tpPgto = 7, .qtdiasFer, "") & vbTab & .nrReqArqRes & vbTab & IIf(sPrd = "", "MV", sPrd) & vbTab & IIf(sNatRub = "", "MV", sNatRub) & vbTab & .indResBr & vbTab & .codPaisExt & vbTab & IIf(.indResBr = "N", "", .indNIFExt) & vbTab & IIf(.indResBr = "N", "", .nifBenefExt) & vbTab & .dscLogradExt & vbTab & .nrLogradExt & vbTab & .complemExt & vbTab & .bairroExt & vbTab & .nmCidExt & vbTab & .codPostalExt & vbTab & .chvSegmento, -1)
                .LeProximo()
            Loop
            If Chave < 30 And GridDetalhe.Height / 230 > GridDetalhe.Rows Then GridDetalhe.Rows = GridDetalhe.Height / 230

        End With

PROCESSA_SAIDA:
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

PROCESSA_ERRO:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "sCarregaDetalhe", 0)
        Resume PROCESSA_SAIDA

    End Sub
	
	
	
	''' <summary>
	''' Copies keys from the selected header and detail rows into the previous-payment form and
	''' shows it modally. With On Error Resume Next, a cell that fails CInt, such as "MV" or an
	''' empty one, skips only that assignment, and the form still opens.
	''' </summary>
	Private Sub CmdPagtoAntESocial_Click() Handles CmdPagtoAntESocial.Click
		On Error Resume Next
		
		f77ESOS1210PagtoRendTrabPgAnt.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1210PagtoRendTrabPgAnt.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1210PagtoRendTrabPgAnt.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1210PagtoRendTrabPgAnt.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1210PagtoRendTrabPgAnt.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 5)
		f77ESOS1210PagtoRendTrabPgAnt.CR_CodPessoa = CInt(GridDetalhe.TextMatrix(GridDetalhe.RowSel, 1))
        f77ESOS1210PagtoRendTrabPgAnt.CR_chvSegmento = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 25)
		f77ESOS1210PagtoRendTrabPgAnt.CR_NroMatricula = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 0)
		f77ESOS1210PagtoRendTrabPgAnt.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        ' The receipt number passed on is the detail row's ideRecPgtoFol in column 7, not the
        ' header's nrRecibo.
        f77ESOS1210PagtoRendTrabPgAnt.CR_NroRecibo = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 7)

        f77ESOS1210PagtoRendTrabPgAnt.Show(1)
		
	End Sub
	
	''' <summary>
	''' Fills the rubrics form the same way from the selected header and detail rows, then shows it
	''' modally. A conversion error skips only that one assignment.
	''' </summary>
	Private Sub cmdRubricas_Click() Handles cmdRubricas.Click
		On Error Resume Next
		
		f77ESOS1210PagtoRendTrabItens.CR_DataGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 1)
		f77ESOS1210PagtoRendTrabItens.CR_HoraGeracao = GridHeader.TextMatrix(GridHeader.RowSel, 2)
		f77ESOS1210PagtoRendTrabItens.CR_CodEmpresa = GridHeader.TextMatrix(GridHeader.RowSel, 3)
		f77ESOS1210PagtoRendTrabItens.CR_Competencia = CInt(GridHeader.TextMatrix(GridHeader.RowSel, 4))
		f77ESOS1210PagtoRendTrabItens.CR_CPF = GridHeader.TextMatrix(GridHeader.RowSel, 5)
		f77ESOS1210PagtoRendTrabItens.CR_CodPessoa = CInt(GridDetalhe.TextMatrix(GridDetalhe.RowSel, 1))
        f77ESOS1210PagtoRendTrabItens.CR_chvSegmento = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 25)
		f77ESOS1210PagtoRendTrabItens.CR_NroMatricula = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 0)
		f77ESOS1210PagtoRendTrabItens.CR_NomeTrabalhador = GridHeader.TextMatrix(GridHeader.RowSel, 7)
        f77ESOS1210PagtoRendTrabItens.CR_NroRecibo = GridDetalhe.TextMatrix(GridDetalhe.RowSel, 7)

        f77ESOS1210PagtoRendTrabItens.Show(1)
		
	End Sub
	
	''' <summary>
	''' Walks every header row after the title row. A row is marked with picOk in column 0 only when
	''' column 15 is "S" and column 30 (nrReciboRetorno) is not empty. Marks set earlier are not
	''' cleared here.
	''' </summary>
	Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click
		
		Dim I, J As Short
		J = GridHeader.Rows - 1
		
		Dim bMsgExibida As Boolean
		Dim sEnviadoCD As String
		
		
		For I = 1 To J
			
			GridHeader.Row = I
			GridHeader.Col = 30
			sEnviadoCD = GridHeader.Text
			
			GridHeader.Col = 15
			If GridHeader.Text = "S" And sEnviadoCD <> "" Then
				GridHeader.Col = 0
                GridHeader.CellPicture = picOk.Picture
			Else
				GridHeader.Col = 1
				' Padding rows have an empty column 1, so they are skipped without a warning. Any
				' real row that can't be selected shows the message once per click.
				If GridHeader.Text <> "" Then
					If Not bMsgExibida Then
                        MsgBox6("Somente registros enviados ao ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical, "Crítica")
						bMsgExibida = True
					End If
				End If
				
			End If
		Next 
	End Sub
	
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		' Calls sMarcaDesmarcaTodos with False for the lstDados list at Index; cmdTodSel_Click
		' below passes True instead.
		Call sMarcaDesmarcaTodos(lstDados(Index), False)
	End Sub
	
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		Call sMarcaDesmarcaTodos(lstDados(Index), True)
	End Sub
	
	
	
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short) Handles CRMATR1.Erro
		Dim iRetorno As Short
		
		' Reports errors raised by the matrix selector under the "Seleção de Matrícula" context,
		' passing its Tipo on.
		iRetorno = oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
		
	End Sub
	
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		On Error Resume Next
		
		Dim I As Short
		Dim sCPF As String = ""
		
		DoEvents6()
		If Status Then
			With CRMATR1
				' The CPF is looked up from the chosen person's code and serves as the duplicate
				' key for lstDados(1).
				sCPF = oModObj.CR_f77BuscaCPF(.CR_oCodPessoa)
				For I = 0 To lstDados(1).ListCount - 1
					' Each entry ends with the CPF passed through CR_fAjustaDireita at width 12,
					' so the rightmost 12 characters of an entry can be compared with the new CPF.
					' A match exits without adding anything.
					If Trim(Microsoft.VisualBasic.Right(lstDados(1).List(I), 12)) = Trim(oLib.CR_fAjustaDireita(sCPF, 12, "")) Then
						Exit Sub
					End If
				Next I
				
				' Space(200) separates the readable text from the 12-character CPF key at the end
				' of the entry, which the duplicate check above reads back.
				lstDados(1).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & .CR_oNroFilial & "  CPF: " & sCPF & ")" & Space(200) & oLib.CR_fAjustaDireita(sCPF, 12, ""), -1)
			End With
		End If
	End Sub
End Class
