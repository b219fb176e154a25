Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Friend Class o77CartaoPonto
	Implements IDisposable
	'---------------------------------------------------------------
	' VARIÁVEIS PARA CONTROLE DE ERROS.................
	Private Const ctObj As String = "o77CartaoPonto:"
	Private Const ctErr As String = "MITADEX" 'Erro de negócio

	Private mCodErro As Integer
	Private mDescErro As String = ""
	Private mTipoErro As Short
	Private mCodEmpresa As String = ""

	Private mCnx As ADODB.Connection = Nothing
	Private mOrdemSet As Short
	Private mTipoBanco As Short = -1

	Private vOcor() As TD_PtoOcor
	Private mCodPess As String = ""

	Private sComando As String = ""
	Private sComando2 As String = ""

	Public Function BuscaColabs(ByVal pCompet As Integer, ByVal pIni As Short, ByVal pFim As Short, ByVal pFilial As String, ByVal pLot As String, ByVal pCargo As String, ByVal pTipo As Short, Optional ByVal pMenorQ As Short = 0, Optional ByVal pOrdem As Short = 0) As Collection

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mDO As o77DiaOcorrencia
		Dim vColab As Collection

		Dim i As Short
		Dim j As Short
		Dim mFT() As String
		Dim mSqlP1 As String = ""
		Dim mSqlP2 As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaColabs",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaColabs",  , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT

		If pTipo = 0 Then
			mSQL = "SELECT distinct op.CodPessoa, mteNomeExtenso, mteNroMatrExterno "
		Else
			mSQL = "SELECT CodPessoa, CodOcorrencia, Competencia, Indice, Justificativa, ValorAbonado, ValorOcorrencia, Sindicato, TpPessoa"
		End If
		mSQL = mSQL & " FROM CPA_OCORRENCIA_PONTO op, PESSOA_FIS_FUNC pff, PESSOA_PESS pp, PESSOA_FUNC pf, MATRICULA_EXTERNA mt"
		mSQL = mSQL & " Where OP.Competencia = %" & pCompet
		mSQL = mSQL & " AND (OP.Indice >= %" & pIni
		mSQL = mSQL & " AND OP.Indice <= %" & pFim & ")"
		mSQL = mSQL & " AND op.CodPessoa = pff.pffCodPessoa"
		mSQL = mSQL & " AND op.CodPessoa = pp.pesCodPessoa"
		mSQL = mSQL & " AND op.CodPessoa = pf.pfuCodPessoa"
		mSQL = mSQL & " AND op.CodPessoa = mt.mteCodPessoa"
		mSQL = mSQL & " AND mt.mteCodEmpresa = $[" & HSIS.CodEmpresa & "]"

		If pMenorQ > 0 Then
			mSQL = mSQL & " AND op.ValorOcorrencia <= %" & pMenorQ
		End If

		For i = 1 To VB6ArrayMethods.UBound6(vOcor, 1)
			If i = 1 Then
				mSQL = mSQL & " AND ("
			Else
				mSQL = mSQL & " OR "
			End If
			mSQL = mSQL & " (op.CodOcorrencia = " & vOcor(i).Ocor
			If vOcor(i).Sind <> "$[XXX]" Then
				mSQL = mSQL & " AND op.Sindicato = " & vOcor(i).Sind
			End If
			If vOcor(i).TpPes <> "$[XX]" Then
				mSQL = mSQL & " AND op.TpPessoa = " & vOcor(i).TpPes
			End If
			mSQL = mSQL & ")"
		Next i
		mSQL = mSQL & ")"

		'Cargo
		If pCargo <> "" Then
			mSQL = mSQL & " AND pff.pffCodCargo in list (" & pCargo & ")"
		End If

		'Filial
		If pFilial <> "" Then
			mSQL = mSQL & " AND mt.mteNroFilial in list (" & pFilial & ")"
		End If

		If HSIS.UsrNivel > 0 And oModObj.CR_TipoRestricao = 3 Then

			mFT = VB6Methods.Split6(pLot, ",", -1, CompareMethod.Binary)

			For i = 0 To VB6ArrayMethods.UBound6(mFT, 1)
				If i = 0 Then
					mSQL = mSQL & " AND ("
				Else
					mSQL = mSQL & " OR "
				End If

				mSQL = mSQL & " mt.mteNroFilial = " & mFT(i)
				mSQL = mSQL & " AND pf.pfuCodLotacao = " & mFT(i + 1)
				i = i + 1
			Next 

			mSQL = mSQL & ") "

		Else

			'Lotação
			If pLot <> "" Then
				mSQL = mSQL & " AND pf.pfuCodLotacao in list (" & pLot & ")"
			End If

		End If

		If pTipo <> 0 Then
			If mCodPess <> "" Then

				mFT = VB6Methods.Split6(mCodPess, ",", -1, CompareMethod.Binary)

				If VB6ArrayMethods.UBound6(mFT, 1) > 990 Then

					j = VB6ArrayMethods.UBound6(mFT, 1) / 2
					If VB6ArrayMethods.UBound6(mFT, 1) > j Then
						mSqlP1 = ""
						For i = 0 To j
							mSqlP1 = mSqlP1 & mFT(i) & ","
						Next 
						mSqlP1 = VB.Left(mSqlP1, VB6Methods.Len6(mSqlP1) - 1)
						mSqlP2 = ""
						j = j + 1
						For i = j To VB6ArrayMethods.UBound6(mFT, 1)
							mSqlP2 = mSqlP2 & mFT(i) & ","
						Next 
						mSqlP2 = VB.Left(mSqlP2, VB6Methods.Len6(mSqlP2) - 1)
					End If

					If mSqlP1 <> "" Then
						mSQL = mSQL & " AND (op.CodPessoa in list (" & mSqlP1 & ")"
					End If
					If mSqlP2 <> "" Then
						mSQL = mSQL & " or op.CodPessoa in list (" & mSqlP2 & "))"
					End If


				Else
					mSQL = mSQL & " AND op.CodPessoa in list (" & mCodPess & ")"
				End If
			End If
			mSQL = mSQL & " Order By mteNomeExtenso, CodPessoa, indice"
		Else
			If pOrdem = 0 Then
				mSQL = mSQL & " order by mteNomeExtenso"
			Else
				mSQL = mSQL & " order by mteNroMatrExterno"
			End If
		End If

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:BuscaColabs", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		If Not mConn.EOF() Then

			vColab = New Collection

			' INICIA A CARGA DOS DADOS QUE DEVERÃO SER MONTADOS NO COMBO.......
			Do While Not mConn.EOF

				mDO = New o77DiaOcorrencia

				With mDO
					.CodPessoa = mConn.Fields("CodPessoa").Value
					If pTipo <> 0 Then
						.CodOcorrencia = mConn.Fields("CodOcorrencia").Value
						.Competencia = mConn.Fields("Competencia").Value
						.Indice = mConn.Fields("Indice").Value
						.Justificativa = "" & mConn.Fields("Justificativa").Value
						.ValorAbonado = mConn.Fields("ValorAbonado").Value
						.ValorOcorrencia = mConn.Fields("ValorOcorrencia").Value
						.Sindicato = mConn.Fields("Sindicato").Value
						.TpPessoa = mConn.Fields("TpPessoa").Value
					End If
				End With

				vColab.Add(mDO)

				' PROXIMO REGISTRO........
				mConn.MoveNext()

				'LIBERA EVENTOS RESERVADOS PARA O OBJETO
				VB6Methods.DoEvents6()

			Loop
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		' RETORNA OS DADOS ENCONTRADOS
		BuscaColabs = vColab

	End Function

	Sub sVetor(ByVal pv As Short, ByVal pOcor As String, ByVal pSind As String, ByVal pTpPes As String)

		'Estico o vetor
		ReDim Preserve vOcor(pv)
		'Atribuo os valores passados
		vOcor(pv).Ocor = "$[" & pOcor & "]"
		vOcor(pv).Sind = "$[" & pSind & "]"
		vOcor(pv).TpPes = "$[" & pTpPes & "]"

	End Sub

	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)

			'SETA O TIPO DE CONEXAO COM O BANCO DE DADOS
			mTipoBanco = Value

		End Set
	End Property

	Public WriteOnly Property CodEmpresa() As String
		Set(ByVal Value As String)

			'Seta o codigo da empresa
			mCodEmpresa = Value

		End Set
	End Property

	Public Function BuscaOcorrenciasExcecao(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, ByVal pSind As String, ByVal pTpPes As String) As Collection

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mDO As o77DiaOcorrencia
		Dim vOcor As Collection

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaOcorrenciasExcecao",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaOcorrenciasExcecao",  , ctErr)
		End If

		'INSTANCIA A COLEÇÃO
		vOcor = New Collection

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT'
		mSQL = "SELECT * FROM CPA_OCORRENCIA_PONTO OP, CPA_OCORRENCIA_TMP TMP"
		mSQL = mSQL & " WHERE OP.CodOcorrencia=TMP.Codigo"
		mSQL = mSQL & " AND OP.CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND OP.Competencia = %" & pCompet
		mSQL = mSQL & " AND (OP.CodOcorrencia < %50 or OP.CodOcorrencia > %599)"
		mSQL = mSQL & " AND TMP.CausaExcecao = %1"
		mSQL = mSQL & " AND TMP.NroEstacao=%" & HSIS.NroEstacao
		mSQL = mSQL & " AND OP.CodOcorrencia = TMP.Codigo"
		mSQL = mSQL & " AND TMP.Sindicato=$[" & pSind & "]"
		mSQL = mSQL & " AND TMP.TpPessoa=$[" & pTpPes & "]"
		mSQL = mSQL & " ORDER BY OP.Indice, OP.CodOcorrencia "

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:BuscaOcorrenciasExcecao", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		Do While Not mConn.EOF()
			' INICIA A CARGA DOS DADOS QUE DEVERÃO SER MONTADOS NO COMBO.......
			mDO = New o77DiaOcorrencia
			mDO.CodPessoa = pCodPessoa
			mDO.Competencia = pCompet
			mDO.Indice = 0 & mConn.Fields("Indice").Value
			mDO.CodOcorrencia = 0 & mConn.Fields("CodOcorrencia").Value
			mDO.ValorOcorrencia = 0 & mConn.Fields("ValorOcorrencia").Value
			mDO.ValorAbonado = 0 & mConn.Fields("ValorAbonado").Value
			mDO.Justificativa = "" & mConn.Fields("Justificativa").Value
			vOcor.Add(mDO)
			' PROXIMO REGISTRO........
			mConn.MoveNext()
			'LIBERA EVENTOS RESERVADOS PARA O OBJETO
			VB6Methods.DoEvents6()
		Loop

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		' RETORNA OS DADOS ENCONTRADOS
		BuscaOcorrenciasExcecao = vOcor

	End Function

	Public Function ContaFaltas(ByVal pCompet As Integer, ByVal pCodPessoa As Integer) As Short

		''DECLARAÇÃO DAS VARIÁVEIS.............'
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:ContaFaltas",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA'
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:ContaFaltas",  , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'INICIALIZA O VALOR RETORNADO'
		ContaFaltas = 0

		'MONTA O SELECT'
		mSQL = "SELECT Count(CodOcorrencia) AS CONT FROM CPA_OCORRENCIA_PONTO"
		mSQL = mSQL & " WHERE CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND Competencia = %" & pCompet
		mSQL = mSQL & " AND CodOcorrencia = %6"

		'executa o comando para o servidor SQL'
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:ContaFaltas", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		'' VERIFICA O RESULTADO DA CONSULTA.......
		If Not mConn.EOF() Then
			ContaFaltas = 0 & mConn.Fields("Cont").Value
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

	End Function

	Public Sub LimpaOcorrencias(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, ByVal pInicio As Short, ByVal pFim As Short)

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:LimpaOcorrencias",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:LimpaOcorrencias",  , ctErr)
		End If

		mSQL = "DELETE FROM CPA_OCORRENCIA_PONTO"
		mSQL = mSQL & " WHERE CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND Competencia = %" & pCompet
		If pFim > 0 Then
			mSQL = mSQL & " AND Indice >= % " & pInicio
			mSQL = mSQL & " AND Indice <= % " & pFim
		Else
			mSQL = mSQL & " AND Indice = % " & pInicio
		End If

		'executa o comando para o servidor SQL'
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:LimpaOcorrencias", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)

			'SETA A ORDEM DE PESQUISA'
			mOrdemSet = Value

		End Set
	End Property

	Public Function MontaImagem(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, _
	 ByVal pIndice As Short) As Collection

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mDia As o77DiaPonto
		Dim vJorn As Collection

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:MontaImagem",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:MontaImagem",  , ctErr)
		End If

		'INSTANCIA A COLEÇÃO
		vJorn = New Collection

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT
		mSQL = "SELECT * FROM CPA_IMAGEM_PONTO CP"
		mSQL = mSQL & " WHERE CP.CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND CP.Competencia = %" & pCompet
		mSQL = mSQL & " AND CP.Processado = %1"
		If pIndice > 0 Then
			mSQL = mSQL & " AND CP.Indice = %" & pIndice
		Else
			mSQL = mSQL & " Order By CP.Indice "
		End If

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:MontaImagem", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		Do While Not mConn.EOF()
			' INICIA A CARGA DOS DADOS QUE DEVERÃO SER MONTADOS NO COMBO.......
			mDia = New o77DiaPonto
			mDia.CodPessoa = 0 & mConn.Fields("CodPessoa").Value
			mDia.Indice = 0 & mConn.Fields("Indice").Value
			mDia.Processado = 0 & mConn.Fields("Processado").Value
			mDia.Data = "" & mConn.Fields("DataMarcada").Value
			mDia.CodHorario = "" & mConn.Fields("CodHorario").Value
			mDia.T1Entrada = "" & mConn.Fields("T1Entrada").Value
			mDia.T1Saida = "" & mConn.Fields("T1Saida").Value
			mDia.T2Entrada = "" & mConn.Fields("T2Entrada").Value
			mDia.T2Saida = "" & mConn.Fields("T2Saida").Value
			mDia.TEEntrada = "" & mConn.Fields("TEEntrada").Value
			mDia.TESaida = "" & mConn.Fields("TESaida").Value
			mDia.T4Entrada = "" & mConn.Fields("T4Entrada").Value
			mDia.T4Saida = "" & mConn.Fields("T4Saida").Value
			mDia.T5Entrada = "" & mConn.Fields("T5Entrada").Value
			mDia.T5Saida = "" & mConn.Fields("T5Saida").Value
			mDia.T6Entrada = "" & mConn.Fields("T6Entrada").Value
			mDia.T6Saida = "" & mConn.Fields("T6Saida").Value
			mDia.Controle = "" & mConn.Fields("Controle").Value
			mDia.Ciclo = 0 & mConn.Fields("Ciclo").Value
			mDia.Cracha = "" & mConn.Fields("Cracha").Value
			mDia.Sindicato = "" & mConn.Fields("Sindicato").Value
			' Adiciona a instância do novo objeto na coleção........
			vJorn.Add(mDia)
			' PROXIMO REGISTRO........
			mConn.MoveNext()
			'LIBERA EVENTOS RESERVADOS PARA O OBJETO
			VB6Methods.DoEvents6()
		Loop

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		MontaImagem = vJorn

	End Function

	Public Function BuscaJornada(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, ByVal pIndice As Short) As o77DiaPonto

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mDia As o77DiaPonto

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaJornada",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaJornada",  , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		mDia = Nothing

		'MONTA O SELECT
		mSQL = "SELECT C.* FROM CPA_IMAGEM_PONTO C"
		mSQL = mSQL & " WHERE C.CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND C.Competencia = %" & pCompet
		mSQL = mSQL & " AND C.Indice = %" & pIndice

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:BuscaJornada", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		If Not mConn.EOF() Then
			' INICIA A CARGA DOS DADOS QUE DEVERÃO SER MONTADOS NO COMBO.......
			mDia = New o77DiaPonto
			mDia.Competencia = pCompet
			mDia.CodPessoa = pCodPessoa
			mDia.Indice = pIndice
			mDia.Processado = 0 & mConn.Fields("Processado").Value
			mDia.Data = "" & mConn.Fields("DataMarcada").Value
			mDia.CodHorario = "" & mConn.Fields("CodHorario").Value
			mDia.T1Entrada = "" & mConn.Fields("T1Entrada").Value
			mDia.T1Saida = "" & mConn.Fields("T1Saida").Value
			mDia.T2Entrada = "" & mConn.Fields("T2Entrada").Value
			mDia.T2Saida = "" & mConn.Fields("T2Saida").Value
			mDia.TEEntrada = "" & mConn.Fields("TEEntrada").Value
			mDia.TESaida = "" & mConn.Fields("TESaida").Value
			mDia.T4Entrada = "" & mConn.Fields("T4Entrada").Value
			mDia.T4Saida = "" & mConn.Fields("T4Saida").Value
			mDia.T5Entrada = "" & mConn.Fields("T5Entrada").Value
			mDia.T5Saida = "" & mConn.Fields("T5Saida").Value
			mDia.T6Entrada = "" & mConn.Fields("T6Entrada").Value
			mDia.T6Saida = "" & mConn.Fields("T6Saida").Value
			mDia.Controle = "" & mConn.Fields("Controle").Value
			mDia.Ciclo = 0 & mConn.Fields("Ciclo").Value
			mDia.Cracha = "" & mConn.Fields("Cracha").Value
			mDia.CodLotacao = "" & mConn.Fields("CodLotacao").Value
			mDia.Feriado = 0 & mConn.Fields("Feriado").Value
			mDia.Sindicato = "" & mConn.Fields("Sindicato").Value
		End If

		mConn.Close()
		mConn = Nothing

		' RETORNA OS DADOS ENCONTRADOS
		BuscaJornada = mDia

	End Function

	'UPGRADE_NOTE: pModoDeGravar era opcional. Tipos de Variant, argumentos de ByRef que são passados a parâmetros opcionais são inicializados quando null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02C6-5C0E-4DC1-AE94-4FAD1BA2F95B"'
	Public Sub GravaOcorrencia(ByVal pDO As o77DiaOcorrencia, Optional ByVal pModo As Short = 0)

		Dim mConn As ADODB.Recordset
		Dim mSQL As String = ""
		Dim vMsgx As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:GravaOcorrencia",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:GravaOcorrencia",  , ctErr)
		End If

		If bImportacaoAutomatica = False Then

			If HSIS.CustomID = "CST0027" Then
				'19285
				oFAD.CR_fGetParametrosSistema(CRLibFAD80.crEnumFAD_TipoGEF.fadGEFCorporerm_ParametrosAdicionais, HSIS.CodEmpresa, oModObj.CR_fGetFilialPessoa(pDO.CodPessoa), 5000, vMsgx)

				If Left(Trim(UCase(vMsgx)), 1) = "S" Then
					Exit Sub
				End If
			End If

			'GRAVA OCORRENCIA DE PONTO
			If pDO.ValorOcorrencia > 0 Then
				If pDO.Indice > 0 Then

					' MONTA O COMANDO SQL DE SELECT'
					mSQL = "SELECT * FROM CPA_OCORRENCIA_PONTO"
					mSQL = mSQL & " WHERE CodPessoa = %" & pDO.CodPessoa
					mSQL = mSQL & " AND Competencia = %" & pDO.Competencia
					mSQL = mSQL & " AND Indice = %" & pDO.Indice
					mSQL = mSQL & " AND CodOcorrencia = %" & pDO.CodOcorrencia

					'Executa o comando para o servidor SQL
					With oSQL
						If .CR_Traduz(mSQL, False) Then
							mConn = mCnx.Execute(.CR_SQLGerado, , 0)

						Else
							'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
							Err.Raise(1019, "o77CartaoPonto:GravaOcorrencia", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
						End If
					End With

					'INSERE OS REGISTROS'
					If mConn.EOF Then
						mSQL = "INSERT INTO CPA_OCORRENCIA_PONTO("
						mSQL = mSQL & "CodPessoa,"
						mSQL = mSQL & "Competencia,"
						mSQL = mSQL & "Indice,"
						mSQL = mSQL & "CodOcorrencia,"
						mSQL = mSQL & "ValorOcorrencia,"
						mSQL = mSQL & "ValorAbonado,"
						mSQL = mSQL & "Justificativa,"
						mSQL = mSQL & "Sindicato,"
						mSQL = mSQL & "TpPessoa)"
						mSQL = mSQL & " VALUES ("
						With pDO
							mSQL = mSQL & "%" & .CodPessoa & ","
							mSQL = mSQL & "%" & .Competencia & ","
							mSQL = mSQL & "%" & .Indice & ","
							mSQL = mSQL & "%" & .CodOcorrencia & ","
							mSQL = mSQL & "%" & .ValorOcorrencia & ","
							mSQL = mSQL & "%" & .ValorAbonado & ","
							mSQL = mSQL & "$[" & .Justificativa & "],"
							mSQL = mSQL & "$[" & .Sindicato & "],"
							mSQL = mSQL & "$[" & .TpPessoa & "])"
						End With
					Else
						If pModo = 0 Then
							With pDO
								mSQL = "UPDATE CPA_OCORRENCIA_PONTO SET "
								mSQL = mSQL & "ValorOcorrencia = %" & .ValorOcorrencia & ","
								mSQL = mSQL & "ValorAbonado = %" & .ValorAbonado & ","
								mSQL = mSQL & "Justificativa = $[" & .Justificativa & "],"
								mSQL = mSQL & "Sindicato = $[" & .Sindicato & "],"
								mSQL = mSQL & "TpPessoa = $[" & .TpPessoa & "]"
								mSQL = mSQL & " WHERE CodPessoa = %" & .CodPessoa
								mSQL = mSQL & " AND Competencia = %" & .Competencia
								mSQL = mSQL & " AND Indice = %" & .Indice
								mSQL = mSQL & " AND CodOcorrencia = %" & .CodOcorrencia
							End With
						Else
							With pDO
								mSQL = "UPDATE CPA_OCORRENCIA_PONTO SET "
								mSQL = mSQL & "ValorOcorrencia = ValorOcorrencia + %" & .ValorOcorrencia & ","
								mSQL = mSQL & "ValorAbonado = %" & .ValorAbonado & ","
								mSQL = mSQL & "Justificativa = $[" & .Justificativa & "],"
								mSQL = mSQL & "Sindicato = $[" & .Sindicato & "],"
								mSQL = mSQL & "TpPessoa = $[" & .TpPessoa & "]"
								mSQL = mSQL & " WHERE CodPessoa = %" & .CodPessoa
								mSQL = mSQL & " AND Competencia = %" & .Competencia
								mSQL = mSQL & " AND Indice = %" & .Indice
								mSQL = mSQL & " AND CodOcorrencia = %" & .CodOcorrencia
							End With
						End If
					End If

					'Executa o comando para o servidor SQL
					With oSQL
						If .CR_Traduz(mSQL, False) Then
							mCnx.Execute(.CR_SQLGerado, , -1)
						Else
							Err.Raise(1019, "o77CartaoPonto:GravaOcorrencia", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
						End If
					End With

					mConn.Close()
					mConn = Nothing
				End If
			End If

		End If


	End Sub

	'UPGRADE_NOTE: pModoDeGravar era opcional. Tipos de Variant, argumentos de ByRef que são passados a parâmetros opcionais são inicializados quando null. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02C6-5C0E-4DC1-AE94-4FAD1BA2F95B"'
	Public Sub GravaOcorrenciaSETAL(ByVal pDO As o77DiaOcorrencia, Optional ByVal pModo As Short = 0)

		Dim mConn As ADODB.Recordset
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:GravaOcorrenciaSETAL", , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:GravaOcorrenciaSETAL", , ctErr)
		End If

		'GRAVA OCORRENCIA DE PONTO
		If pDO.ValorOcorrencia > 0 Then

			' MONTA O COMANDO SQL DE SELECT'
			mSQL = "SELECT * FROM CPA_OCORRENCIA_PONTO"
			mSQL = mSQL & " WHERE CodPessoa = %" & pDO.CodPessoa
			mSQL = mSQL & " AND Competencia = %" & pDO.Competencia
			mSQL = mSQL & " AND Indice = %" & pDO.Indice
			mSQL = mSQL & " AND CodOcorrencia = %" & pDO.CodOcorrencia

			'Executa o comando para o servidor SQL
			With oSQL
				If .CR_Traduz(mSQL, False) Then
					mConn = mCnx.Execute(.CR_SQLGerado, , 0)

				Else
					'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
					Err.Raise(1019, "o77CartaoPonto:GravaOcorrenciaSETAL", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
				End If
			End With

			'INSERE OS REGISTROS'
			If mConn.EOF Then
				mSQL = "INSERT INTO CPA_OCORRENCIA_PONTO("
				mSQL = mSQL & "CodPessoa,"
				mSQL = mSQL & "Competencia,"
				mSQL = mSQL & "Indice,"
				mSQL = mSQL & "CodOcorrencia,"
				mSQL = mSQL & "ValorOcorrencia,"
				mSQL = mSQL & "ValorAbonado,"
				mSQL = mSQL & "Justificativa,"
				mSQL = mSQL & "Sindicato,"
				mSQL = mSQL & "TpPessoa)"
				mSQL = mSQL & " VALUES ("
				With pDO
					mSQL = mSQL & "%" & .CodPessoa & ","
					mSQL = mSQL & "%" & .Competencia & ","
					mSQL = mSQL & "%" & .Indice & ","
					mSQL = mSQL & "%" & .CodOcorrencia & ","
					mSQL = mSQL & "%" & .ValorOcorrencia & ","
					mSQL = mSQL & "%" & .ValorAbonado & ","
					mSQL = mSQL & "$[" & .Justificativa & "],"
					mSQL = mSQL & "$[" & .Sindicato & "],"
					mSQL = mSQL & "$[" & .TpPessoa & "])"
				End With
			Else
				If pModo = 0 Then
					With pDO
						mSQL = "UPDATE CPA_OCORRENCIA_PONTO SET "
						mSQL = mSQL & "ValorOcorrencia = %" & .ValorOcorrencia & ","
						mSQL = mSQL & "ValorAbonado = %" & .ValorAbonado & ","
						mSQL = mSQL & "Justificativa = $[" & .Justificativa & "],"
						mSQL = mSQL & "Sindicato = $[" & .Sindicato & "],"
						mSQL = mSQL & "TpPessoa = $[" & .TpPessoa & "]"
						mSQL = mSQL & " WHERE CodPessoa = %" & .CodPessoa
						mSQL = mSQL & " AND Competencia = %" & .Competencia
						mSQL = mSQL & " AND Indice = %" & .Indice
						mSQL = mSQL & " AND CodOcorrencia = %" & .CodOcorrencia
					End With
				Else
					With pDO
						mSQL = "UPDATE CPA_OCORRENCIA_PONTO SET "
						mSQL = mSQL & "ValorOcorrencia = ValorOcorrencia + %" & .ValorOcorrencia & ","
						mSQL = mSQL & "ValorAbonado = %" & .ValorAbonado & ","
						mSQL = mSQL & "Justificativa = $[" & .Justificativa & "],"
						mSQL = mSQL & "Sindicato = $[" & .Sindicato & "],"
						mSQL = mSQL & "TpPessoa = $[" & .TpPessoa & "]"
						mSQL = mSQL & " WHERE CodPessoa = %" & .CodPessoa
						mSQL = mSQL & " AND Competencia = %" & .Competencia
						mSQL = mSQL & " AND Indice = %" & .Indice
						mSQL = mSQL & " AND CodOcorrencia = %" & .CodOcorrencia
					End With
				End If
			End If

			'Executa o comando para o servidor SQL
			With oSQL
				If .CR_Traduz(mSQL, False) Then
					mCnx.Execute(.CR_SQLGerado, , -1)
				Else
					Err.Raise(1019, "o77CartaoPonto:GravaOcorrenciaSETAL", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
				End If
			End With

			mConn.Close()
			mConn = Nothing
		End If


	End Sub

	Public Function BuscaOcorrencias(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, ByVal pIndice As Short, ByVal pCodOcor As Short) As Collection

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mDO As o77DiaOcorrencia
		Dim vOcor As Collection

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaOcorrencias",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaOcorrencias",  , ctErr)
		End If

		'INSTANCIA A COLEÇÃO
		vOcor = New Collection

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT'
		mSQL = "SELECT CPA_OCORRENCIA_PONTO.*, CPA_IMAGEM_PONTO.CodLotacao"
		mSQL = mSQL & " FROM CPA_OCORRENCIA_PONTO, CPA_IMAGEM_PONTO"
		mSQL = mSQL & " WHERE CPA_OCORRENCIA_PONTO.CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Competencia = %" & pCompet
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.CodPessoa = CPA_IMAGEM_PONTO.CodPessoa"
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Competencia = CPA_IMAGEM_PONTO.Competencia"
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Indice = CPA_IMAGEM_PONTO.Indice"
		If pCodOcor > 0 Then
			mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Indice = %" & pIndice
			mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Codocorrencia = %" & pCodOcor
		Else
			If pIndice > 0 Then
				mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Indice = %" & pIndice
			End If
		End If
		mSQL = mSQL & " Order By CPA_OCORRENCIA_PONTO.Indice, CPA_OCORRENCIA_PONTO.CodOcorrencia"

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:BuscaOcorrencias", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		Do While Not mConn.EOF()
			' INICIA A CARGA DOS DADOS QUE DEVERÃO SER MONTADOS NO COMBO.......
			mDO = New o77DiaOcorrencia
			mDO.CodPessoa = pCodPessoa
			mDO.Competencia = pCompet
			mDO.Indice = 0 & mConn.Fields("Indice").Value
			mDO.CodOcorrencia = 0 & mConn.Fields("CodOcorrencia").Value
			mDO.ValorOcorrencia = 0 & mConn.Fields("ValorOcorrencia").Value
			mDO.ValorAbonado = 0 & mConn.Fields("ValorAbonado").Value
			mDO.Justificativa = "" & mConn.Fields("Justificativa").Value
			mDO.CodLotacao = "" & mConn.Fields("CodLotacao").Value
			mDO.Sindicato = "" & mConn.Fields("Sindicato").Value
			mDO.TpPessoa = "" & mConn.Fields("TpPessoa").Value
			vOcor.Add(mDO)
			' PROXIMO REGISTRO........
			mConn.MoveNext()
			'LIBERA EVENTOS RESERVADOS PARA O OBJETO
			VB6Methods.DoEvents6()
		Loop

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		' RETORNA OS DADOS ENCONTRADOS
		BuscaOcorrencias = vOcor

	End Function

	Public Sub Grava(ByVal pObjeto As o77DiaPonto)

		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:Grava",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:Grava",  , ctErr)
		End If

		If Not BuscaChave(pObjeto.Competencia, pObjeto.CodPessoa, pObjeto.Indice) Then
			mSQL = "INSERT INTO CPA_IMAGEM_PONTO("
			mSQL = mSQL & "CodPessoa,"
			mSQL = mSQL & "Competencia,"
			mSQL = mSQL & "Indice,"
			mSQL = mSQL & "Processado,"
			mSQL = mSQL & "DataMarcada,"
			mSQL = mSQL & "CodHorario,"
			mSQL = mSQL & "T1Entrada,"
			mSQL = mSQL & "T1Saida,"
			mSQL = mSQL & "T2Entrada,"
			mSQL = mSQL & "T2Saida,"
			mSQL = mSQL & "TEEntrada,"
			mSQL = mSQL & "TESaida,"
			mSQL = mSQL & "T4Entrada,"
			mSQL = mSQL & "T4Saida,"
			mSQL = mSQL & "T5Entrada,"
			mSQL = mSQL & "T5Saida,"
			mSQL = mSQL & "T6Entrada,"
			mSQL = mSQL & "T6Saida,"
			mSQL = mSQL & "Controle,"
			mSQL = mSQL & "Ciclo," '42000
			If oRegParam.UsaRateio = 1 Or oRegParam.TipoAbragOcor = 2 Then
				mSQL = mSQL & "CodLotacao," '18558 SG
				mSQL = mSQL & "CodEmpLotac," '23048
			End If
			mSQL = mSQL & "Cracha,"
			mSQL = mSQL & "Feriado," '22552
			mSQL = mSQL & "Sindicato)"
			mSQL = mSQL & " VALUES ("
			With pObjeto
				mSQL = mSQL & "%" & .CodPessoa & ","
				mSQL = mSQL & "%" & .Competencia & ","
				mSQL = mSQL & "%" & .Indice & ","
				mSQL = mSQL & "%" & .Processado & ","
				mSQL = mSQL & "@" & .Data & ","
				mSQL = mSQL & "$[" & .CodHorario & "],"
				mSQL = mSQL & "$[" & .T1Entrada & "],"
				mSQL = mSQL & "$[" & .T1Saida & "],"
				mSQL = mSQL & "$[" & .T2Entrada & "],"
				mSQL = mSQL & "$[" & .T2Saida & "],"
				mSQL = mSQL & "$[" & .TEEntrada & "],"
				mSQL = mSQL & "$[" & .TESaida & "],"
				mSQL = mSQL & "$[" & .T4Entrada & "],"
				mSQL = mSQL & "$[" & .T4Saida & "]," '21.571...38'
				mSQL = mSQL & "$[" & .T5Entrada & "],"
				mSQL = mSQL & "$[" & .T5Saida & "],"
				mSQL = mSQL & "$[" & .T6Entrada & "],"
				mSQL = mSQL & "$[" & .T6Saida & "],"
				mSQL = mSQL & "$[" & .Controle & "],"
				mSQL = mSQL & "%" & .Ciclo & ","
				If oRegParam.UsaRateio = 1 Or oRegParam.TipoAbragOcor = 2 Then
					mSQL = mSQL & "$[" & .CodLotacao & "]," '18558
					mSQL = mSQL & "$[" & P_EmpLotac & "]," '23048
				End If
				mSQL = mSQL & "$[" & .Cracha & "],"
				mSQL = mSQL & "%" & .Feriado & "," '22552
				mSQL = mSQL & "$[" & .Sindicato & "])"
			End With
		Else
			With pObjeto
				mSQL = "UPDATE CPA_IMAGEM_PONTO SET "
				mSQL = mSQL & "Processado = %" & .Processado & ","
				mSQL = mSQL & "DataMarcada = @" & .Data & ","
				mSQL = mSQL & "CodHorario = $[" & .CodHorario & "],"
				mSQL = mSQL & "T1Entrada =$[" & .T1Entrada & "],"
				mSQL = mSQL & "T1Saida =$[" & .T1Saida & "],"
				mSQL = mSQL & "T2Entrada =$[" & .T2Entrada & "],"
				mSQL = mSQL & "T2Saida =$[" & .T2Saida & "],"
				mSQL = mSQL & "TEEntrada =$[" & .TEEntrada & "],"
				mSQL = mSQL & "TESaida =$[" & .TESaida & "],"
				mSQL = mSQL & "T4Entrada =$[" & .T4Entrada & "]," '21.571...38'
				mSQL = mSQL & "T4Saida =$[" & .T4Saida & "],"
				mSQL = mSQL & "T5Entrada =$[" & .T5Entrada & "],"
				mSQL = mSQL & "T5Saida =$[" & .T5Saida & "],"
				mSQL = mSQL & "T6Entrada =$[" & .T6Entrada & "],"
				mSQL = mSQL & "T6Saida =$[" & .T6Saida & "],"
				mSQL = mSQL & "Controle =$[" & .Controle & "],"
				mSQL = mSQL & "Ciclo =%" & .Ciclo & "," '42000
				If oRegParam.UsaRateio = 1 Or oRegParam.TipoAbragOcor = 2 Then
					mSQL = mSQL & "CodLotacao =$[" & .CodLotacao & "]," '18558 SG
					mSQL = mSQL & "CodEmpLotac =$[" & P_EmpLotac & "]," '23048
				End If
				mSQL = mSQL & "Cracha =$[" & .Cracha & "],"
				mSQL = mSQL & "Feriado =%" & .Feriado & "," '22552
				mSQL = mSQL & "Sindicato =$[" & .Sindicato & "]"
				mSQL = mSQL & " WHERE CodPessoa = %" & .CodPessoa
				mSQL = mSQL & " AND Competencia = %" & .Competencia
				mSQL = mSQL & " AND Indice = %" & .Indice
			End With
		End If

		With oSQL
			If .CR_Traduz(mSQL, False) Then
				If mTipoBanco = 1 Or mTipoBanco = 2 Then
					sComando = sComando & .CR_SQLGerado & ";"
				Else
					mCnx.Execute(.CR_SQLGerado, , -1)
				End If
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:Grava", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Sub GravaDireto()

		Dim mSQL As String = ""

		If Trim(sComando) <> "" Then
			mSQL = ""
			If mTipoBanco = 1 Then
				mSQL = "BEGIN " & sComando & " END;"
			Else
				mSQL = sComando
			End If

			mCnx.Execute(mSQL, , -1)
			sComando = ""
		End If

	End Sub

	Public Function BuscaChave(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, ByVal pIndice As Short) As Boolean

		'DECLARAÇÃO DAS VARIÁVEIS.............'
		Dim mConn As ADODB.Recordset
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaChave",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA'
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaChave",  , ctErr)
		End If

		'MONTA O SELECT
		mSQL = "SELECT CodPessoa FROM CPA_IMAGEM_PONTO"
		mSQL = mSQL & " WHERE CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND Competencia = %" & pCompet
		mSQL = mSQL & " AND Indice = %" & pIndice

		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		If mConn.EOF() Then
			BuscaChave = False
		Else
			BuscaChave = True
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

	End Function

	Public Sub LimpaCartaoPonto(ByVal pCompet As Integer, ByVal pCodPessoa As Integer, ByVal pInicio As Short, ByVal pFim As Short)

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:LimpaCartaoPonto",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:LimpaCartaoPonto",  , ctErr)
		End If

		mSQL = "DELETE FROM CPA_IMAGEM_PONTO"
		mSQL = mSQL & " WHERE CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND Competencia = %" & pCompet
		If pFim > 0 Then
			mSQL = mSQL & " AND Indice >= % " & pInicio
			mSQL = mSQL & " AND Indice <= % " & pFim
		Else
			mSQL = mSQL & " AND Indice = % " & pInicio
		End If

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:LimpaCartaoPonto", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		mSQL = "DELETE FROM WEB_CPA_IMAGEM_PONTO"
		mSQL = mSQL & " WHERE CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND Competencia = %" & pCompet
		If pFim > 0 Then
			mSQL = mSQL & " AND Indice >= % " & pInicio
			mSQL = mSQL & " AND Indice <= % " & pFim
		Else
			mSQL = mSQL & " AND Indice = % " & pInicio
		End If

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:LimpaCartaoPonto", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Sub GravaJustificativa(ByVal pDO As o77DiaOcorrencia)

		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:GravaJustificativa",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:GravaJustificativa",  , ctErr)
		End If

		'GRAVA OCORRENCIA DE PONTO
		mSQL = "UPDATE CPA_OCORRENCIA_PONTO SET "
		mSQL = mSQL & "ValorOcorrencia = %" & pDO.ValorOcorrencia & ","
		mSQL = mSQL & "ValorAbonado = %" & pDO.ValorAbonado & ","
		mSQL = mSQL & "Justificativa = $[" & pDO.Justificativa & "]"
		mSQL = mSQL & " WHERE CodPessoa = %" & pDO.CodPessoa
		mSQL = mSQL & " AND Competencia = %" & pDO.Competencia
		mSQL = mSQL & " AND Indice = %" & pDO.Indice
		mSQL = mSQL & " AND CodOcorrencia = %" & pDO.CodOcorrencia

		'Executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:GravaJustificativa", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Sub GravaJustificativaPortal(ByVal pDO As o77DiaOcorrencia)

		Dim mSQL As String = ""
		Dim mJust As String = Replace(pDO.Justificativa, "'", "''")

		If HSIS.BDClasse = 0 Or HSIS.BDClasse = 2 Then

			mSQL = "update top(1) CPA_OCORRENCIA_PONTO set Justificativa = '" & mJust & "'"
			mSQL = mSQL & " Where Codpessoa = " & pDO.CodPessoa
			mSQL = mSQL & " and Competencia = " & pDO.Competencia
			mSQL = mSQL & " and Indice = " & pDO.Indice

		ElseIf HSIS.BDClasse = 3 Or HSIS.BDClasse = 4 Then

			mSQL = "update CPA_OCORRENCIA_PONTO c set Justificativa = '" & mJust & "'"
			mSQL = mSQL & " from (select * from CPA_OCORRENCIA_PONTO"
			mSQL = mSQL & " Where Codpessoa = " & pDO.CodPessoa
			mSQL = mSQL & " and Competencia = " & pDO.Competencia
			mSQL = mSQL & " and Indice = " & pDO.Indice
			mSQL = mSQL & " limit 1) sub "
			mSQL = mSQL & " Where c.Codpessoa = sub.CodPessoa"
			mSQL = mSQL & " and c.Competencia = sub.Competencia"
			mSQL = mSQL & " and c.Indice = sub.Indice"
			mSQL = mSQL & " and c.codocorrencia = sub.codocorrencia"

		Else

			mSQL = "update CPA_OCORRENCIA_PONTO set Justificativa = '" & mJust & "'"
			mSQL = mSQL & " Where Codpessoa = " & pDO.CodPessoa
			mSQL = mSQL & " and Competencia = " & pDO.Competencia
			mSQL = mSQL & " and Indice = " & pDO.Indice
			mSQL = mSQL & " and rownum = 1"

		End If

		HSIS.BDConexao.Execute(mSQL, , -1)

	End Sub

	Public Sub RemoveOcorrencia(ByVal pDO As o77DiaOcorrencia)

		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:RemoveOcorrencia",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA'
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:RemoveOcorrencia",  , ctErr)
		End If

		'MONTA O SELECT
		mSQL = "DELETE FROM CPA_OCORRENCIA_PONTO"
		mSQL = mSQL & " WHERE CodPessoa = %" & pDO.CodPessoa
		mSQL = mSQL & " AND Competencia = %" & pDO.Competencia
		mSQL = mSQL & " AND Indice = %" & pDO.Indice
		mSQL = mSQL & " AND CodOcorrencia = %" & pDO.CodOcorrencia

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:RemoveOcorrencia", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Sub SalvaMarcacao(ByVal pDia As o77DiaPonto)

		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:SalvaMarcacao",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA'
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:SalvaMarcacao",  , ctErr)
		End If

		'MONTA O SELECT'
		With pDia
			mSQL = "UPDATE CPA_IMAGEM_PONTO SET "
			mSQL = mSQL & "T1Entrada =$[" & .T1Entrada & "],"
			mSQL = mSQL & "T1Saida =$[" & .T1Saida & "],"
			mSQL = mSQL & "T2Entrada =$[" & .T2Entrada & "],"
			mSQL = mSQL & "T2Saida =$[" & .T2Saida & "],"
			mSQL = mSQL & "TEEntrada =$[" & .TEEntrada & "],"
			mSQL = mSQL & "TESaida =$[" & .TESaida & "],"
			mSQL = mSQL & "T4Entrada =$[" & .T4Entrada & "]," '21.571...38'
			mSQL = mSQL & "T4Saida =$[" & .T4Saida & "],"
			mSQL = mSQL & "T5Entrada =$[" & .T5Entrada & "],"
			mSQL = mSQL & "T5Saida =$[" & .T5Saida & "],"
			mSQL = mSQL & "T6Entrada =$[" & .T6Entrada & "],"
			mSQL = mSQL & "T6Saida =$[" & .T6Saida & "],"
			mSQL = mSQL & "Controle = $[" & .Controle & "],"
			mSQL = mSQL & "Cracha =$[" & .Cracha & "]"
			If oRegParam.UsaRateio = 1 Then
				mSQL = mSQL & ",CodLotacao =$[" & .CodLotacao & "]" '18558 SG
				mSQL = mSQL & ",CodEmpLotac =$[" & P_EmpLotac & "]" '23048
			End If
			mSQL = mSQL & ",Feriado = %" & .Feriado '22552
			mSQL = mSQL & " WHERE CodPessoa = %" & .CodPessoa
			mSQL = mSQL & " AND Competencia = %" & .Competencia
			mSQL = mSQL & " AND Indice = %" & .Indice
		End With

		'executa o comando para o servidor SQL'
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:SalvaMarcacao", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Sub SalvaControle(ByVal pIUP As Integer, ByVal pCompet As Integer, ByVal pIndice As Short, ByVal pCtrl As String)

		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:SalvaControle",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA'
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:SalvaControle",  , ctErr)
		End If

		'MONTA O SELECT'
		mSQL = "UPDATE CPA_IMAGEM_PONTO SET"
		mSQL = mSQL & " Controle = $[" & pCtrl & "]"
		mSQL = mSQL & " WHERE CodPessoa = %" & pIUP
		mSQL = mSQL & " AND Competencia = %" & pCompet
		mSQL = mSQL & " AND Indice = %" & pIndice

		'executa o comando para o servidor SQL'
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:SalvaControle", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Sub SetOcorrenciaAbonada(ByVal pIUP As Integer, ByVal pCompet As Integer, ByVal pIndice As Short, ByVal pCodOcor As Short, ByVal pTique As Short)

		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:SetOcorrenciaAbonada",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:SetOcorrenciaAbonada",  , ctErr)
		End If

		'MONTA O SELECT'
		mSQL = "UPDATE CPA_OCORRENCIA_PONTO SET "
		mSQL = mSQL & "ValorAbonado = %" & pTique
		mSQL = mSQL & " WHERE CodPessoa = %" & pIUP
		mSQL = mSQL & " AND Competencia = %" & pCompet
		mSQL = mSQL & " AND Indice = %" & pIndice
		mSQL = mSQL & " AND CodOcorrencia = %" & pCodOcor

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:SetOcorrenciaAbonada", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

	End Sub

	Public Function SomaOcorrencias(ByVal pCompet As Integer, ByVal pCodPessoa As Integer) As Collection

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mDO As o77DiaOcorrencia
		Dim vOcor As Collection

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:SomaOcorrencias",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:SomaOcorrencias",  , ctErr)
		End If

		'INSTANCIA A COLEÇÃO
		vOcor = New Collection

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT

		mSQL = "SELECT CPA_OCORRENCIA_PONTO.CodOcorrencia, CPA_IMAGEM_PONTO.CodLotacao, CPA_IMAGEM_PONTO.Sindicato, SUM(ValorOcorrencia) AS SOMA "
		mSQL = mSQL & " FROM CPA_OCORRENCIA_PONTO, CPA_IMAGEM_PONTO"
		mSQL = mSQL & " WHERE CPA_OCORRENCIA_PONTO.CodPessoa = %" & pCodPessoa
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Competencia = %" & pCompet
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.CodPessoa = CPA_IMAGEM_PONTO.CodPessoa"
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Competencia = CPA_IMAGEM_PONTO.Competencia"
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Indice = CPA_IMAGEM_PONTO.Indice"
		mSQL = mSQL & " AND CPA_OCORRENCIA_PONTO.Indice >= %0"
		mSQL = mSQL & " GROUP BY CPA_OCORRENCIA_PONTO.CodOcorrencia, CPA_IMAGEM_PONTO.CodLotacao, CPA_IMAGEM_PONTO.Sindicato"
		mSQL = mSQL & " Order By CPA_OCORRENCIA_PONTO.CodOcorrencia desc"

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:SomaOcorrencias", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		Do While Not mConn.EOF()
			' INICIA A CARGA DOS DADOS QUE DEVERÃO SER MONTADOS NO COMBO.......
			mDO = New o77DiaOcorrencia
			mDO.CodPessoa = pCodPessoa
			mDO.Competencia = pCompet
			mDO.Indice = 0
			mDO.CodOcorrencia = 0 & mConn.Fields("CodOcorrencia").Value
			mDO.ValorOcorrencia = 0 & mConn.Fields("soma").Value
			mDO.ValorAbonado = 0
			mDO.Justificativa = ""
			mDO.CodLotacao = "" & mConn.Fields("CodLotacao").Value
			mDO.Sindicato = "" & mConn.Fields("Sindicato").Value
			vOcor.Add(mDO)
			' PROXIMO REGISTRO........
			mConn.MoveNext()
			'LIBERA EVENTOS RESERVADOS PARA O OBJETO
			VB6Methods.DoEvents6()
		Loop

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		' RETORNA OS DADOS ENCONTRADOS
		SomaOcorrencias = vOcor

	End Function

	Public Function TemOcorrenciaAbonada(ByVal pIUP As Integer, ByVal pCompet As Integer, ByVal pIndice As Short) As Boolean

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mTem As Boolean = False

		If bImportacaoAutomatica = True Then
			TemOcorrenciaAbonada = False
			Exit Function
		End If

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:TemOcorrenciaAbonada",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:TemOcorrenciaAbonada",  , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT
		mSQL = "SELECT OP.CodOcorrencia FROM CPA_OCORRENCIA_PONTO OP"
		mSQL = mSQL & " WHERE OP.CodPessoa = %" & pIUP
		mSQL = mSQL & " AND OP.Competencia = %" & pCompet
		mSQL = mSQL & " AND OP.Indice = %" & pIndice
		mSQL = mSQL & " AND ((OP.CodOcorrencia >= %50 and OP.CodOcorrencia < %550)"
		mSQL = mSQL & " OR OP.ValorAbonado = %1)"

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:TemOcorrenciaAbonada", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		If mConn.EOF() Then
			mTem = False
		Else
			mTem = True
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		TemOcorrenciaAbonada = mTem

	End Function

	Public Function TemOcorrenciaAbonadaEControle(ByVal pIUP As Integer, ByVal pCompet As Integer, ByVal pIndice As Short, ByRef pControle As String) As Boolean

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""
		Dim mTem As Boolean = False

		If bImportacaoAutomatica = True Then
			TemOcorrenciaAbonadaEControle = False
			Exit Function
		End If

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:TemOcorrenciaAbonadaEControle",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:TemOcorrenciaAbonadaEControle",  , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT
		mSQL = "SELECT controle FROM  CPA_OCORRENCIA_PONTO OP, CPA_IMAGEM_PONTO ip"
		mSQL = mSQL & " WHERE ip.CodPessoa = OP.CodPessoa"
		mSQL = mSQL & " AND ip.Competencia = OP.Competencia"
		mSQL = mSQL & " AND ip.Indice = OP.Indice"
		mSQL = mSQL & " AND OP.CodPessoa = %" & pIUP
		mSQL = mSQL & " AND OP.Competencia = %" & pCompet
		mSQL = mSQL & " AND OP.Indice = %" & pIndice
		mSQL = mSQL & " AND ((OP.CodOcorrencia >= %50 AND OP.CodOcorrencia < %550)"
		mSQL = mSQL & " OR OP.ValorAbonado = %1)"

		'executa o comando para o servidor SQL
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:TemOcorrenciaAbonadaEControle", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		If mConn.EOF() Then
			mTem = False
			pControle = ""
		Else
			mTem = True
			pControle = "" & mConn.Fields("Controle").Value
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

		TemOcorrenciaAbonadaEControle = mTem

	End Function

	Private Sub Class_Initialize_VB6()

	End Sub

	Private Sub Class_Terminate_VB6()

		On Error Resume Next

		'UPGRADE_NOTE: O objeto mCnx não poderá ser desalocado até que o coletor de lixo o libere. Clique aqui para obter mais informações: 'ct="A3611EE9-C5A1-488C-95E3-245E77B96D43"'
		mCnx = Nothing

	End Sub

	Public Function BuscaUltimoCiclo(ByVal pIUP As Integer, ByVal pCompAnt As String) As Short

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaUltimoCiclo",  , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaUltimoCiclo",  , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		'MONTA O SELECT'
		mSQL = "SELECT Ciclo, MAX(indice) as MC FROM CPA_IMAGEM_PONTO C"
		mSQL = mSQL & " WHERE C.CodPessoa = %" & pIUP
		mSQL = mSQL & " AND C.Competencia = %" & pCompAnt
		mSQL = mSQL & " GROUP BY Ciclo,Indice"
		mSQL = mSQL & " order by indice desc"

		'executa o comando para o servidor SQL'
		With oSQL
			If .CR_Traduz(mSQL, False) Then
				mConn = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
				Err.Raise(1019, "o77CartaoPonto:BuscaUltimoCiclo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With

		' VERIFICA O RESULTADO DA CONSULTA.......
		If Not mConn.EOF() Then
			BuscaUltimoCiclo = 0 & mConn.Fields("Ciclo").Value
		Else
			BuscaUltimoCiclo = 0
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

	End Function

	Public Function BuscaUltimoCicloAux(ByVal pIUP As Integer, ByRef pCiclo As Short, ByRef pData As String) As Short

		' DECLARAÇÃO DAS VARIÁVEIS.............
		Dim mConn As ADODB.Recordset = New ADODB.RecordsetClass
		Dim mSQL As String = ""

		If mCnx Is Nothing Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1002, "o77CartaoPonto:BuscaUltimoCicloAux", , ctErr)
		End If

		'TESTA SE PROPRIEDADE A CLASSE FOI INICIALIZADA
		If mTipoBanco = -1 Then
			'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
			Err.Raise(1020, "o77CartaoPonto:BuscaUltimoCicloAux", , ctErr)
		End If

		'UPGRADE_NOTE: Err não foi atualizado. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAD1BA2F95B"'
		Err.Clear() 'LIMPA O OBJETO ERR

		Select Case HSIS.BDClasse
			Case 0, 2, 4
				mSQL = "SELECT top 1 Ciclo, datamarcada FROM CPA_IMAGEM_PONTO "
				mSQL = mSQL & " Where CodPessoa = " & pIUP
				mSQL = mSQL & " order by datamarcada desc"

			Case 1
				mSQL = "SELECT Ciclo, datamarcada FROM (SELECT Ciclo, datamarcada FROM CPA_IMAGEM_PONTO "
				mSQL = mSQL & " Where CodPessoa = " & pIUP
				mSQL = mSQL & " order by datamarcada desc)"
				mSQL = mSQL & " where rownum < 2"

			Case 3

				'MONTA O SELECT'
				mSQL = "SELECT Ciclo, datamarcada FROM CPA_IMAGEM_PONTO "
				mSQL = mSQL & " Where CodPessoa = " & pIUP
				mSQL = mSQL & " order by datamarcada desc"
				mSQL = mSQL & " Limit 1"

		End Select

		'executa o comando para o servidor SQL'
		mConn = mCnx.Execute(mSQL, , 0)

		' VERIFICA O RESULTADO DA CONSULTA.......
		If Not mConn.EOF() Then
			BuscaUltimoCicloAux = 0
			pCiclo = mConn.Fields("Ciclo").Value
			pData = mConn.Fields("DataMarcada").Value
		Else
			BuscaUltimoCicloAux = -1
			pCiclo = 0
			pData = ""
		End If

		' RETORNA O RECORDSET MONTADO POR ESTA FUNÇÃO
		mConn.Close()
		mConn = Nothing

	End Function

	Public Property BDConexao() As ADODB.Connection
		Get
			Return mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)

			mCnx = New ADODB.Connection

			mCnx = Value

		End Set
	End Property

	Public Sub sCodPessoas(ByVal pCodPes As String)

		mCodPess = pCodPes

	End Sub

	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub

	Protected Overrides Sub Finalize()
		Dispose(False)
		MyBase.Finalize()
	End Sub

End Class
