Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Class f77ESOS1200RemunRGPS
	Inherits VBLibrary.VB6Form

	'------------------------------------------------------------------------------------
	'FUNÇAO : fBuscaVlrRatEspSubGrupo                           DATA : 11/02/2011
	'------------------------------------------------------------------------------------
	'OBJETIVO : Busca o Valor Referência das rubricas específicas definidas de acordo
	'           com o subgrupo.
	'------------------------------------------------------------------------------------
	'PARÂMETROS : pCodPessoa - Valor com o Código da Pessoa
	'             pCompet - Valor com a Competencia da Ficha
	'             pDtInicVig - Valor com Data de Inicio de Vigencia a ser testada
	'             pTipoFolha - Constante com o Tipo de Folha Principal
	'             pTipoFolhaSecund - Constante com o Tipo de Folha Secundário
	'             pCaracFolha - Valor com a Caracteristica de Folha
	'             pNroFilial - Valor com a Nro. da Filial do Rateio
	'             pCodLotacao - Valor com o Codigo da Lotação a ser considerada
	'             pGrupo - Valor com o Código do Grupo a ser considerado
	'             pSubGrupo - Valor com o Código de Subgrupo das Rubricas de desconto
	'                         superior das quais será buscado o valor específico
	'------------------------------------------------------------------------------------
	'RETORNO : pVlrSG - Variável com o Vlr do SubGrupo
	'------------------------------------------------------------------------------------
	Private Function fBuscaVlrRatEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pDtInicVig As Object, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pCaracFolha As Short, ByVal pNroFilial As Short, ByVal pCodLotacao As String, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
		On Error GoTo TrataErro

		Dim sSql As String
		Dim rs As ADODB.Recordset
		Dim i As Short
		Dim vVlr As Double

		sSql = ""

		' The value is reset first, so a caller gets 0 when no row is found or an error occurs.
		pVlrSG = 0

		' SUM returns a single row even when nothing matches, and its VLR is then null. The IsNull
		' test below keeps the result at 0 in that case.
		sSql = "SELECT  sum(rtlValorMonetario)  AS VLR"
		sSql = sSql & " FROM RATEIO_LOTAC,GRUPAMENTO_RUBRICA"
		sSql = sSql & " WHERE rtlCodPessoa=" & CStr(pCodPessoa)
		sSql = sSql & " AND rtlNroFilial=" & CStr(pNroFilial)
		' Single quotes are doubled so that the text stays inside the SQL literal.
		sSql = sSql & " AND rtlCodLotacao = '" & VB.Replace(pCodLotacao, "'", "''") & "'"
		sSql = sSql & " AND rtlDataCompet =" & CStr(pCompet)
		sSql = sSql & " AND rtlTipoFolha = '" & VB.Replace(pTipoFolha, "'", "''") & "'"
		sSql = sSql & " AND rtlTipoFolhaSecund = '" & VB.Replace(pTipoFolhaSecund, "'", "''") & "'"
		' The date literal is formatted for the database class in use.
		sSql = sSql & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(pDtInicVig), HSIS.BDClasse)
		sSql = sSql & " AND rtlCaracFolha = " & CStr(pCaracFolha)

		sSql = sSql & " AND grrCodGrupo = " & CStr(pGrupo)
		sSql = sSql & " AND grrCodigoRubrica = rtlCodigoRubrica"
		sSql = sSql & " AND grrCodSubGrupo = " & CStr(pSubGrupo)

		' Each entry of the parallel arrays adds one OR branch, starting at index 1. The first
		' branch opens "((" and the later ones add " OR (...)". Entries whose vtTpFol is 2 match
		' only on folha code and characteristic, not on the vigency dates.
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If i = 1 Then
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(i)), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(i)), HSIS.BDClasse) & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				Else
					sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				End If
			Else
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " OR (rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(i)), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(i)), HSIS.BDClasse) & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				Else
					sSql = sSql & " OR (rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				End If
			End If
		Next 

		' This closes the group opened by the first branch. It must use the same bound as the
		' loop, or the SQL will have unbalanced parentheses. When the array bound is 0, no group
		' is opened, so no filter is added.
		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			sSql = sSql & ") "
		End If

		rs = HSIS.BDConexao.Execute(sSql)
		If Not rs.EOF Then
			vVlr = 0
			' Without this null test, a null sum would raise an error and the function would
			' return False instead of 0.
			If Not VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value) Then
				vVlr = oLib.CR_fFormataValor(CStr(rs.Fields("Vlr").Value))
			End If
			pVlrSG = vVlr
		End If
		fBuscaVlrRatEspSubGrupo = True

TrataSaida: 
		' rs is still Nothing if the error came before Execute, so Close is only called on an open
		' recordset.
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function

TrataErro: 

		oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorRatEspSubGrupo")
		fBuscaVlrRatEspSubGrupo = False

		Resume TrataSaida
	End Function


	'------------------------------------------------------------------------------------
	'FUNÇÃO : fBuscaInfDepMV                                    DATA : 11/02/2011
	'------------------------------------------------------------------------------------
	'OBJETIVO : Busca Informação de Depositos Múltiplos Vinculos de Rescisão
	'------------------------------------------------------------------------------------
	'PARÂMETROS : pCodPess - Valor com o Código da Pessoa
	'             pCompet - Valor com a Competencia da Ficha
	'------------------------------------------------------------------------------------
	'RETORNO : pIdMV - Valor com o Identificador do Múltiplo Vínculo
	'------------------------------------------------------------------------------------
	Public Function fBuscaInfDepMV(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByRef pIdMV As Short) As Boolean
		On Error GoTo TrataErro

		Dim rs As ADODB.Recordset
		Dim sSql As String

		sSql = "SELECT  fihESIndMV"
		fBuscaInfDepMV = False

		pIdMV = 0

		sSql = sSql & " FROM FICHAFINANC_HEADER, TIPOFOLHA WHERE "
		sSql = sSql & " fihCodPessoa=" & CStr(pCodPess)
		sSql = sSql & " AND fihDataCompet = " & CStr(pCompet)
		sSql = sSql & " AND fihTipoFolhaSecund = tflCodFolha"
		sSql = sSql & " AND tflFolhaConsolidadora = 1"
		' Only the first row is read. This ordering picks the earliest vigency start, and the
		' latest payment date among ties.
		sSql = sSql & " ORDER BY fihDtInicVigencia ASC, fihDataPagto DESC"

		rs = HSIS.BDConexao.Execute(sSql)

		If Not rs.EOF Then
			pIdMV = rs.Fields("fihESIndMV").Value
			fBuscaInfDepMV = True
		End If

TrataSaida: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function

TrataErro: 

		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Inf. Multiplos Vinculos")

		fBuscaInfDepMV = False

		Resume TrataSaida
	End Function


	''' <summary>
	''' Returns the reference value of rubric pCodRub from the person's financial record for the
	''' competence. The value is filtered by the folhas in vtCodFolha. Only the first matching row
	''' is read, and the function returns False with pQtdDias = 0 when there is none.
	''' </summary>
	Public Function fBuscaRubEsp(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByVal pCodRub As Short, ByVal pRefVal As Short, ByRef pQtdDias As Short) As Boolean 'CRFA_Plsql_060421

		On Error GoTo TrataErro 'CRFA_Plsql_060421

		Dim rs As ADODB.Recordset 'CRFA_Plsql_060421
		Dim sSql As String 'CRFA_Plsql_060421
		Dim i As Short 'CRFA_Plsql_060421

		sSql = "SELECT finValorReferencia" 'CRFA_Plsql_060421
		fBuscaRubEsp = False

		pQtdDias = 0

		sSql = sSql & " FROM FICHAFINANC_DETALHE WHERE " 'CRFA_Plsql_060421
		sSql = sSql & " finCodPessoa=" & CStr(pCodPess)
		sSql = sSql & " AND finDataCompet = " & CStr(pCompet)
		sSql = sSql & " AND finCodigoRubrica = " & CStr(pCodRub)   'CRFA_Plsql_060421

		'Tratamento para chave multipla - Inicio 'CRFA_Plsql_060421
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If i = 1 Then
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " AND ((finTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(i)), HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(i)), HSIS.BDClasse) & " AND finCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				Else
					sSql = sSql & " AND ((finTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND finCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				End If
			Else
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " OR (finTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND finDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(i)), HSIS.BDClasse) & " AND finDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(i)), HSIS.BDClasse) & " AND finCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				Else
					sSql = sSql & " OR (finTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND finCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				End If
			End If
		Next 'CRFA_Plsql_060421
		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			sSql = sSql & ") "
		End If
		'Tratamento para chave multipla - Fim 'CRFA_Plsql_060421


		rs = HSIS.BDConexao.Execute(sSql) 'CRFA_Plsql_060421
		If Not rs.EOF Then 'CRFA_Plsql_060421

			pQtdDias = rs.Fields("finValorReferencia").Value 'CRFA_Plsql_060421

			fBuscaRubEsp = True 'CRFA_Plsql_060421

		End If 'CRFA_Plsql_060421

TrataSaida: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function 'CRFA_Plsql_060421

TrataErro: 'CRFA_Plsql_060421

		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica") 'CRFA_Plsql_060421

		fBuscaRubEsp = False 'CRFA_Plsql_060421
		Resume TrataSaida
	End Function 'CRFA_Plsql_060421



	''' <summary>
	''' This is the same lookup as fBuscaRubEsp, but against the apportionment table, restricted to
	''' company, branch and lotação. It returns False with pQtdDias = 0 when no row matches.
	''' </summary>
	Public Function fBuscaRubEspRateio(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodLotacao As String, ByVal pCodRub As Short, ByVal pRefVal As Short, ByRef pQtdDias As Short) As Boolean 'CRFA_Plsql_060421

		On Error GoTo TrataErro 'CRFA_Plsql_060421

		Dim rs As ADODB.Recordset 'CRFA_Plsql_060421
		Dim sSql As String 'CRFA_Plsql_060421
		Dim i As Short 'CRFA_Plsql_060421

		sSql = "SELECT rtlValorReferencia" 'CRFA_Plsql_060421

		fBuscaRubEspRateio = False

		pQtdDias = 0

		sSql = sSql & " FROM RATEIO_LOTAC WHERE " 'CRFA_Plsql_060421
		sSql = sSql & " rtlCodPessoa=" & CStr(pCodPess)
		sSql = sSql & " AND rtlDataCompet = " & CStr(pCompet)
		sSql = sSql & " AND rtlCodigoRubrica = " & CStr(pCodRub)   'CRFA_Plsql_060421
		sSql = sSql & " AND rtlCodEmpresa = '" & VB.Replace(pCodEmpresa, "'", "''") & "'"
		sSql = sSql & " AND rtlNroFilial = " & CStr(pNroFilial)
		sSql = sSql & " AND rtlCodLotacao = '" & VB.Replace(pCodLotacao, "'", "''") & "'"

		'Tratamento para chave multipla - Inicio 'CRFA_Plsql_060421
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
			If i = 1 Then
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(i)), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(i)), HSIS.BDClasse) & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				Else
					sSql = sSql & " AND ((rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				End If
			Else
				If vtTpFol(i) <> 2 Then
					sSql = sSql & " OR (rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlDtInicVigencia = " & oLib.CR_FormatData(CStr(vtDtInicVigencia(i)), HSIS.BDClasse) & " AND rtlDtFimVigencia = " & oLib.CR_FormatData(CStr(vtDtFimVigencia(i)), HSIS.BDClasse) & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				Else
					sSql = sSql & " OR (rtlTipoFolhaSecund = '" & VB.Replace(vtCodFolha(i), "'", "''") & "'" & " AND rtlCaracFolha = " & CStr(vtCaracFolha(i)) & ")"
				End If
			End If
		Next 'CRFA_Plsql_060421
		If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
			sSql = sSql & ") "
		End If
		'Tratamento para chave multipla - Fim 'CRFA_Plsql_060421

		rs = HSIS.BDConexao.Execute(sSql) 'CRFA_Plsql_060421
		If Not rs.EOF Then 'CRFA_Plsql_060421

			pQtdDias = rs.Fields("rtlValorReferencia").Value 'CRFA_Plsql_060421

			fBuscaRubEspRateio = True 'CRFA_Plsql_060421

		End If 'CRFA_Plsql_060421

TrataSaida: 
		If Not rs Is Nothing Then
			rs.Close()
		End If
		rs = Nothing
		Exit Function 'CRFA_Plsql_060421

TrataErro: 'CRFA_Plsql_060421

		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Rub. Específica Rateio") 'CRFA_Plsql_060421

		fBuscaRubEspRateio = False 'CRFA_Plsql_060421
		Resume TrataSaida
	End Function 'CRFA_Plsql_060421


	'------------------------------------------------------------------------------------
	'BUSCAFOLHAS: Esta funcao procura as folhas existentes para serem canceladas
	'------------------------------------------------------------------------------------
	Private Sub sBuscaFolhas()
		On Error GoTo TrataErro


		' The parameter object walks the folhas of the company and competence. MontaSet starts the
		' walk, LeProximo advances it, and Retorno goes non-zero at the end.
		Dim oParametroCalculo As New o77ParametroCalculo


		Dim sTipoFolha, sFolhaConsolidadora, i As Short
		Dim sFolhaCaracESocial As Short


		With oParametroCalculo 'Part (1 de 4)
			.BD = HSIS.BDConexao
			.TipoBanco = HSIS.BDClasse
		End With 'Part (1 de 4)


		'-------------------------------------------------------------------------------------
		' VERIFICA A VALIDADE DA COMPETÊNCIA INFORMADA
		'-------------------------------------------------------------------------------------
		If oLib.CR_fValidaCompetencia(txeCompetFiltro.FormattedText) = 1 Then
			oErr.CR_Msg(535, 16, "Crítica")
			txeCompetFiltro.SetFocus()
			Exit Sub
		End If

		'----------------------------------------------------------
		' Ajusta o mousepointer para vampiro mode
		'----------------------------------------------------------
		Me.MousePointer = 11

		'----------------------------------------------------------
		' Limpa o grid para uma nova pesquisa
		' Ajusta o numero de linhas pelo tamanho do grid
		'----------------------------------------------------------
		grCot.Rows = 1
		' This sizes the grid to the rows that fit its visible height, with row 0 as the header.
		' More rows are added below as needed.
		grCot.Rows = grCot.Height / 235

		' Inicializa i com 1 para gravar no próximo row do grid
		i = 1

		' Carrega os valores de Empresa e Competencia para a procura da Folha
		'Part (2 de 4)
		With oParametroCalculo
			.CodEmpresa = HSIS.CodEmpresa
			.DataCompetencia = txeCompetFiltro.ClipText
			.ValidFolha = 0 'CRValidFolha_TODAS
			.MontaSet()
		End With
		'Part (3 de 4)
		Do While oParametroCalculo.Retorno = 0
			'-----------------------------------------------------------------------
			' Busca o tipo de folha em funcao do seu codigo
			'-----------------------------------------------------------------------
			sTipoFolha = oModObj.CR_fGetTipoFolha(P_EmpTpFolha, oParametroCalculo.CodFolha)
			sFolhaConsolidadora = oModObj.CR_f77GetTipoRegPrevFolha(P_EmpTpFolha, oParametroCalculo.CodFolha)
			'o eSocial não ira desonerar as integrações de folhas comuns, exceto a
			'folha complementar de 13 e rescisões complementares, isso por que a integracao
			'ira consolidar o rubrica esocial apenas nas folhas complementares de 13 e rescisão,
			'que na versão 8.0.5 não é mais esocial = 0 ou esocial = null
			sFolhaCaracESocial = oModObj.CR_f77GetTipoFolhaESocial(P_EmpTpFolha, oParametroCalculo.CodFolha)
			'Setor privado não considera a origem de desoneração para as folhas normais
			If (sTipoFolha <> 3 Or (sTipoFolha = 3 And oParametroCalculo.CaracFolha = 1)) And sFolhaConsolidadora = 1 And (sFolhaCaracESocial <> 2) And (sFolhaCaracESocial <> 0) Then
				'Atualiza o grid com os dados referentes a folha
				grCot.Row = i
				grCot.Col = 0 'CRFA_170615

				grCot.set_ColAlignment(0, 5)

				' The code is shown as two groups of two digits, e.g. 1203 becomes "12.03".
				grCot.Text = VBLibrary.VB6Methods.Format6(oParametroCalculo.CodFolha, "0#\.0#", 0, 0)
				' Exibe sigla ou nome da folha

				grCot.Col = 1
				grCot.Text = oModObj.CR_fGetNomeFolha(P_EmpTpFolha, oParametroCalculo.CodFolha)

				' Exibe o Valor do Montante
				grCot.Col = 2

				grCot.set_ColAlignment(2, 5)

				grCot.Text = ""

				' Exibe a data de inicio de vigencia do movimento

				grCot.Col = 3

				grCot.set_ColAlignment(3, 5)

				grCot.Text = VBLibrary.VB6Methods.Format6(oParametroCalculo.DtInicVigencia, "dd/mm/yyyy", 0, 0)

				' Exibe data do Fim de Vigencia do Movimento

				grCot.Col = 4

				grCot.set_ColAlignment(4, 5)

				grCot.Text = VBLibrary.VB6Methods.Format6(oParametroCalculo.DtFimVigencia, "dd/mm/yyyy", 0, 0)

				' Exibe caracteristica da folha
				grCot.Col = 5

				grCot.set_ColAlignment(5, 5)

				grCot.Text = CR_fCaracFolhaLit(oParametroCalculo.CaracFolha, sTipoFolha)

				'Exibe a data de emissao do item
				grCot.Col = 6
				grCot.Text = oParametroCalculo.Reserva


				i = i + 1
				'Acerto da linha caso seja acima de 10
				If i > grCot.Rows - 1 Then
					grCot.Rows = i + 1
				End If
			End If
			'passa para a proxima folha
			'Part (4 de 4)
			oParametroCalculo.LeProximo()
		Loop 


		'Caso nao exista nenhuma folha para cancelamento
		If i = 1 Then
			grCot.Row = 1
			grCot.Col = 1
			grCot.Text = "<tabela vazia>"
		End If

		grCot.Enabled = True


' This also runs after an error, so the cursor set to 11 above is always restored to 0.
TrataSaida: 
		grCot.Row = 1
		grCot.Col = 0

		oParametroCalculo = Nothing
		Me.MousePointer = 0

		Exit Sub


TrataErro: 
		oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Busca Folhas")
		Resume TrataSaida


	End Sub


	Private Sub sCarregaLista()


		Dim rs As ADODB.Recordset

		On Error GoTo MsgErro

		Dim sSql As String

		Dim c As Short
		Dim sCompet As String
		Dim sDia As Short

		' ====> Seta o objeto como nulo para não ocorrer erro de passagem de parametro nulo!
		Dim vDtComp As Object = Nothing

		' The export button is only disabled here and never re-enabled in this routine, so it
		' stays off on every exit.
		cmdExportacao.Enabled = False

		' Any flag for deleting a generation is cleared on each reload.
		iExclGeracao = False

		SSTab1.Tab = 0

		' ====> Verifica se os parâmetros foram informados corretamente!
		If VBLibrary.VB6Methods.Len6(txeCompet.ClipText) <> 6 Then
			GoTo TrataSaida
		End If
		sCompet = VB.Left(txeCompet.ClipText, 4)
		sCompet = sCompet & VB.Right(txeCompet.ClipText, 2)

		'Sistemas com Rateio e/ou Folhas múltiplas
		If VB.Right(txeCompet.ClipText, 2) <> "13" And oLib.CR_fValidaCompetencia(sCompet) <> 0 Then
			' ====> Exibe a Mensagem de Competência Inválida!
			X = oErr.CR_Msg(535, 16, "Crítica")
			txeCompet.SetFocus()
			GoTo TrataSaida
		End If

		' Ajuste as competências de 13o salário!
		If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
			' Executa as alterações necessárias para a geração do relatório e DBF
			Dim sMes, sAno As Short
			sAno = VB.Left(txeCompet.ClipText, 4)
			sMes = VB.Right(txeCompet.ClipText, 2)
			VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(sMes, "0#", 0, 0) & "/" & sAno, "dd/mm/yyyy", 0, 0)
			sDia = oLib.CR_fUltimoDiaMes(sMes, sAno)
			vDtComp = VBLibrary.VB6Methods.Format6(sDia & "/" & VBLibrary.VB6Methods.Format6(sMes, "0#", 0, 0) & "/" & sAno, "dd/mm/yyyy", 0, 0)
		End If

		' Seleciona as fichas para gerar
		If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
			sSql = sSql & " AND Competencia = " & Year(vDtComp) & VBLibrary.VB6Methods.Format6(Month(vDtComp), "0#", 0, 0)
		Else
			sSql = sSql & " AND Competencia = " & VB.Left(txeCompet.ClipText, 4) & 13
		End If

		' The runs grid is refreshed before the list of earlier batches is rebuilt.
		sMontaGrid()

		lstLista.Clear()

		sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
		sSql = sSql & " FROM ESO_S1200_REMUN"
		sSql = sSql & " WHERE CodEmpresa = '" & VB.Replace(HSIS.CodEmpresa, "'", "''") & "'"
		' For month 13, vDtComp is never set, so the year and "13" are used directly, e.g. 2023
		' gives 202313.
		If CShort(VB.Right(txeCompet.ClipText, 2)) <> 13 Then
			sSql = sSql & " AND Competencia = " & Year(vDtComp) & VBLibrary.VB6Methods.Format6(Month(vDtComp), "0#", 0, 0)
		Else
			sSql = sSql & " AND Competencia = " & VB.Left(txeCompet.ClipText, 4) & 13
		End If
		' Only batches for the current eSocial environment are listed.
		sSql = sSql & " AND tpAmb = " & gTipoAmbAtualeSocial
		' The newest batch comes first in the list.
		sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

		rs = HSIS.BDConexao.Execute(sSql)

		' When there are no earlier batches, the list stays empty after the Clear above.
		If rs.EOF() Then
			GoTo TrataSaida
		End If

		c = 0
		Do Until rs.EOF()
			' The branch number is padded to four digits, e.g. 1 is shown as "0001".
			lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), True)
			rs.MoveNext()
			c = c + 1
		Loop 

TrataSaida: 
		If Not rs Is Nothing AndAlso rs.State = 1 Then
			rs.Close()
		End If
		rs = Nothing
		Me.MousePointer = 0
		Exit Sub

MsgErro: 
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CarregaLista", 0)
		Resume TrataSaida
		Resume
	End Sub


	'Função para marcar ou desmarcar todos os itens da lista
	Public Sub sMarcaDesmarcaTodos(ByRef pList As VBLibrary.VB6CheckedListBox, ByRef pSel As Boolean)
		Dim i As Short

		' The list is hidden while the items change, so it is not redrawn once per item.
		pList.Visible = False

		For i = 0 To pList.ListCount - 1
			pList.set_Selected(i, pSel)
		Next 

		pList.Visible = True

		' After the change, the first item becomes current, but only when the list has items.
		If pList.ListCount > 0 Then
			pList.ListIndex = 0
		End If

	End Sub
End Class
