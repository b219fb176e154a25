' Event handlers for an eSocial working-conditions form. The search button reads a date, time and
' branch from the selected lstLista entry and loads records into GridHeader, from oEsoCnAmTr when
' mTipoEvento is 1 or from oEsoCnInPeAp when it is 2. The select-all button then marks grid rows
' whose column layout depends on that same mTipoEvento. The CRMATR1 handlers check a chosen
' collaborator against the person types in lstDados(2) and append new ones to lstDados(3), whose
' entries carry the person code in their last 10 characters for later duplicate checks.
#Region " Option Defines "

Option Strict Off
Option Explicit On

	Imports VB = Microsoft.VisualBasic
	Imports VBConsts = VBLibrary.Consts	
	Imports VBRUN = VBLibrary.VBRUN
	Imports VBS = VBLibrary.Statements
	Imports VBF = VBLibrary.Functions
	Imports System.Collections.ObjectModel
	Imports System.Windows.Forms


#End Region

Partial Friend Class f77ESOCondAmbFatRisco
	Inherits VBLibrary.VB6Form

#Region "Windows Form Designer generated code "
#End Region
	
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		
		Dim mCont As Short
		Dim sTp As String
		Dim sVinc As String
		
		' begin IHMHELP
		sTp = ""
		sVinc = ""
		' end IHMHELP
		
		On Error GoTo TrataErro
		mCont = 0
		SSTab1.Tab = 0
		' Redraw stays off while rows are added, so the grid repaints once, at SaiPesquisa, which
		' both the normal and the error path reach.
		GridHeader.Redraw = False
		' Sequencia 1 - Cabeçalho Condição Ambmental do Trabalho
		' ------------------------------------------------------
		If mTipoEvento = 1 Then '  Condições ambientais do trabalho Agentes nocivos
			With oEsoCnAmTr
				
				' The fixed positions assume the lstLista entry has the date in characters 1-10,
				' the time in 14-21 and the branch in 25-28; a non-numeric branch makes CShort
				' raise and sends control to TrataErro.
				.DataGeracao = VB.Left(lstLista.Text, 10)
				.HoraGeracao = Mid(lstLista.Text, 14, 8)
				.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
				.NroFilial = CShort(Mid(lstLista.Text, 25, 4))
				If midEvento <> "" Then
					.idEvento = midEvento
				Else
					.idEvento = ""
				End If
				.TotalSet = True
				.MontaSet()
				' A nonzero Retorno right after MontaSet skips straight to SaiPesquisa, so the
				' grid keeps whatever rows it showed before and the buttons keep their state.
				If .Retorno Then GoTo SaiPesquisa
				
				sAlinhaCamposDetalheCAFatRisco()
				' Only the fixed header row remains; each record is then appended under it.
				GridHeader.Rows = 1
				' Sequencia 2 - Exibe Condições Ambientais do Trabalho
				While .Retorno = 0
					mCont = mCont + 1
					sTp = ""
					sVinc = ""
					' Linear scan of the 10-entry category table: the first matching CodTipo gives
					' the text, and with no match sTp stays empty so the column is blank.
					For X = 1 To 10
						If .ESTipoCategoria = vtESTipoCategoria(X).CodTipo Then
							sTp = vtESTipoCategoria(X).DenTipo
							Exit For
						End If
					Next X
					For X = 1 To 10
						If .ESTipoVinculo = vtESTipoVinculo(X).CodTipo Then
							sVinc = vtESTipoVinculo(X).DenTipo
							Exit For
						End If
					Next X
					' The line starts with a tab, leaving column 0 empty for the selection
					' picture; counting from there, column 17 holds Exportado and column 37 holds
					' nrReciboRetorno, which cmdSelecionaTodos_Click reads by number, so any
					' column added or moved here must be matched there.
					GridHeader.AddItem(ControlChars.Tab & .DataGeracao & ControlChars.Tab & .HoraGeracao & ControlChars.Tab & .CodEmpresa & ControlChars.Tab & .NroFilial & ControlChars.Tab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & ControlChars.Tab & .cpfTrab & ControlChars.Tab & .nisTrab & ControlChars.Tab & .CodPessoa & ControlChars.Tab & .chvIdentificacao & ControlChars.Tab & .matricula & ControlChars.Tab & sTp & ControlChars.Tab & sVinc & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .IndExportacao & ControlChars.Tab & .Exportado & ControlChars.Tab & .Evento & ControlChars.Tab & "" & ControlChars.Tab & .idEvento & ControlChars.Tab & .indRetificacao & ControlChars.Tab & .nrRecibo & ControlChars.Tab & .tpAmb & ControlChars.Tab & .procEmi & ControlChars.Tab & .verProc & ControlChars.Tab & .tpInscricao & ControlChars.Tab & .nrInscricao & ControlChars.Tab & .nomeTrab & ControlChars.Tab & .CodAmbiente & ControlChars.Tab & "" & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.dtIniCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .CodAmbienteIni & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.dtAltCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .CodAmbienteAlt & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.dtFimCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .CodAmbienteFim & ControlChars.Tab & .nrReciboRetorno, -1)
					' LeProximo advances the set; the loop ends when Retorno turns nonzero.
					.LeProximo()
				End While
				If mCont < 14 Then
					' With fewer than 14 records, blank rows are added to fill the grid's height
					' at 230 units per row, e.g. a height of 3450 gives 15 rows; these blank rows
					' have an empty column 1.
					GridHeader.Rows = GridHeader.Height / 230
				End If
				If mCont > 0 Then
					' Export is offered only when at least one record was loaded.
					cmdExportacao.Enabled = True
				Else
					cmdExportacao.Enabled = False
				End If
				' The detail buttons are switched off after every completed search.
				cmdAtividades.Enabled = False
				cmdFatRisco.Enabled = False
				cmdRespRegAmb.Enabled = False
				cmdFatRiscoInsPer.Enabled = False
				cmdFatRiscoAposEsp.Enabled = False
			End With
		Else
			' Cabeçalho de Fator de Risco na Insalubridade, peri e aposentadoria especial
			' ------------------------------------------------------
			If mTipoEvento = 2 Then
				With oEsoCnInPeAp
					
					.DataGeracao = VB.Left(lstLista.Text, 10)
					.HoraGeracao = Mid(lstLista.Text, 14, 8)
					.CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
					' Same lstLista layout as the first branch: date, time and a 4-character
					' branch number.
					.NroFilial = CShort(Mid(lstLista.Text, 25, 4))
					If midEvento <> "" Then
						.idEvento = midEvento
					Else
						.idEvento = ""
					End If
					.TotalSet = True
					.MontaSet()
					If .Retorno Then GoTo SaiPesquisa
					
					sAlinhaCamposDetalheCAFRInsPerApEsp()
					GridHeader.Rows = 1
					GridHeader.Redraw = False
					' exibição do cabeçalho de Fatores de Risco
					While .Retorno = 0
						mCont = mCont + 1
						sTp = ""
						sVinc = ""
						For X = 1 To 10
							If .ESTipoCategoria = vtESTipoCategoria(X).CodTipo Then
								sTp = vtESTipoCategoria(X).DenTipo
								Exit For
							End If
						Next X
						For X = 1 To 10
							If .ESTipoVinculo = vtESTipoVinculo(X).CodTipo Then
								sVinc = vtESTipoVinculo(X).DenTipo
								Exit For
							End If
						Next X
						' Same first 30 columns as the first branch, followed by six columns for
						' the insalubrity/periculosity condition, six for special retirement, and
						' nrReciboRetorno last in column 43.
						GridHeader.AddItem(ControlChars.Tab & .DataGeracao & ControlChars.Tab & .HoraGeracao & ControlChars.Tab & .CodEmpresa & ControlChars.Tab & .NroFilial & ControlChars.Tab & CR77Lib.oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & ControlChars.Tab & .cpfTrab & ControlChars.Tab & .nisTrab & ControlChars.Tab & .CodPessoa & ControlChars.Tab & .chvIdentificacao & ControlChars.Tab & .matricula & ControlChars.Tab & sTp & ControlChars.Tab & sVinc & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.DtGeracao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .IndExportacao & ControlChars.Tab & .Exportado & ControlChars.Tab & .Evento & ControlChars.Tab & "" & ControlChars.Tab & .idEvento & ControlChars.Tab & .indRetificacao & ControlChars.Tab & .nrRecibo & ControlChars.Tab & .tpAmb & ControlChars.Tab & .procEmi & ControlChars.Tab & .verProc & ControlChars.Tab & .tpInscricao & ControlChars.Tab & .nrInscricao & ControlChars.Tab & .nomeTrab & ControlChars.Tab & .CodAmbiente & ControlChars.Tab & "" & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.InsPerDtIniCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .InsPerIniCodAmbiente & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.InsPerDtAltCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .InsPerAltCodAmbiente & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.InsPerDtFimCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .InsPerFimCodAmbiente & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.AposEspDtIniCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .AposEspIniCodAmbiente & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.AposEspDtAltCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .AposEspAltCodAmbiente & ControlChars.Tab & VBLibrary.VB6Methods.Format6(.AposEspDtFimCondicao, "dd/mm/yyyy", 0, 0) & ControlChars.Tab & .AposEspFimCodAmbiente & ControlChars.Tab & .nrReciboRetorno, -1)
						.LeProximo()
					End While
					If mCont < 14 Then
						' Same padding rule as the first branch: fewer than 14 records fill the
						' grid to Height / 230 rows.
						GridHeader.Rows = GridHeader.Height / 230
					End If
					If mCont > 0 Then
						cmdExportacao.Enabled = True
					Else
						cmdExportacao.Enabled = False
					End If
					cmdAtividades.Enabled = False
					cmdFatRisco.Enabled = False
					cmdRespRegAmb.Enabled = False
					cmdFatRiscoInsPer.Enabled = False
					cmdFatRiscoAposEsp.Enabled = False
				End With
			End If
		End If
		
SaiPesquisa: 
		GridHeader.Redraw = True
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
TrataErro: 
		' The error is shown with caption "Busca" and execution resumes at SaiPesquisa, so Redraw
		' and the mouse pointer are always restored.
		X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca", 0)
		Resume SaiPesquisa
	End Sub

       Private Sub cmdSelecionaTodos_Click() Handles cmdSelecionaTodos.Click

           Dim X1 As Short
           Dim bMens As Boolean
           Dim sIdEvento As String

           bMens = False
           sIdEvento = ""
           ' Row 0 is the header; data and blank padding rows start at 1.
           For X1 = 1 To GridHeader.Rows - 1
               GridHeader.Row = X1
               ' verifica se existe recibo de retorno
               If mTipoEvento = 1 Then
                   ' Column 37 is nrReciboRetorno in the layout of the first branch of the search;
                   ' column 17 is Exportado in both layouts.
                   GridHeader.Col = 37
                   sIdEvento = GridHeader.Text
                   GridHeader.Col = 17
               Else
                   ' In the layout of the second branch, nrReciboRetorno moves to column 43.
                   GridHeader.Col = 43
                   sIdEvento = GridHeader.Text
                   GridHeader.Col = 17
               End If
               ' Only rows exported ("S") that already have a return receipt get the picOk picture
               ' in column 0; rows failing the test are left as they were, not cleared.
               If GridHeader.Text = "S" And sIdEvento <> "" Then
                   GridHeader.Col = 0
                   GridHeader.CellPicture = picOk.Picture
               Else
                   GridHeader.Col = 1
                   ' A non-empty column 1 distinguishes real records from blank padding rows, so
                   ' only real records trigger the warning, and bMens limits it to one message per
                   ' click.
                   If GridHeader.Text <> "" Then
                       If bMens = False Then
                           VBLibrary.VB6Methods.MsgBox6("Somente registros com Recibo de Retorno do ambiente do eSocial podem ser selecionados!", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton1, "Crítica")
                           bMens = True
                       End If
                   End If
               End If
           Next X1

       End Sub
	
	Private Sub cmdTodDes_Click(ByRef Index As Short)
		
		' Index picks which lstDados list box has all its items unchecked.
		Call sMarcaDesmarcaTodos(lstDados(Index), False)
	End Sub
	
	Private Sub cmdTodSel_Click(ByRef Index As Short)
		
		' Index picks which lstDados list box has all its items checked.
		Call sMarcaDesmarcaTodos(lstDados(Index), True)
	End Sub
	
	Private Sub CRMATR1_Erro(ByVal CodErro As Integer, ByVal Descricao As String, ByVal Onde As String, ByVal Tipo As Short)
		Dim X As Short
		' Forwards the matriculation control's error to the shared error display, passing Tipo
		' through unchanged.
		X = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Seleção de Matrícula", Tipo)
	End Sub
	
	Private Sub CRMATR1_Resposta(ByVal Status As Boolean) Handles CRMATR1.Resposta
		
		Dim X As Short
		Dim bAchou As Boolean
		
		' begin IHMHELP
		With CRMATR1
		' end IHMHELP
			On Error Resume Next
			' Pending window messages are processed before the lists are read.
			VBLibrary.VB6Methods.DoEvents6()
			If Status Then
				bAchou = False
				' Each lstDados(2) entry is read as "code - description"; the trimmed text before
				' the first "-" is compared with the chosen person's type code, e.g. "05 -
				' Empregado" yields "05".
				For X = 0 To CInt(lstDados(2).ListCount - 1)
					If Trim(VB.Left(lstDados(2).List(X), InStr(lstDados(2).List(X), "-") - 1)) = .CR_oTpPessoaCodigo Then
						' encontrado o codigo referencia de pessoal
						bAchou = True
						Exit For
					End If
				Next X
				If Not bAchou Then
					VBLibrary.VB6Methods.MsgBox6("Colaborador com tipo de pessoa não habilitado para este evento do eSocial!", MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal + MsgBoxStyle.DefaultButton1, "Crítica")
				Else
					
					' verifica, antes de incluir, se já não existe na listbox
					For X = 0 To lstDados(3).ListCount - 1
						' A person already in lstDados(3) is ignored: Val of the last 10
						' characters of each entry, where the add below places the code, is
						' compared with CR_oCodPessoa.
						If .CR_oCodPessoa = Val(VB.Right(lstDados(3).List(X), 10)) Then Exit Sub
					Next X
					' sequencia 1
					' Buscar somente 1 registro
					
					lstDados(3).AddItem(.CR_oMatricula & "  -  " & .CR_oNomePessoa & "  (Filial: " & CStr(.CR_oNroFilial) & ")" & Space(200) & CR77Lib.oLib.CR_fAjustaDireita(.CR_oCodPessoa, 10, ""), -1)
				End If
				
			End If
		End With
	End Sub
End Class
