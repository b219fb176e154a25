''' <summary>
''' Reads and writes CPA_OCORRENCIA rows through ADODB and keeps the last loaded list in a
''' Collection exposed by Ocorrencias, Item and Contador. Callers must assign BDConexao and BDClasse
''' first, because every public query method raises 1002 while no connection is held and 1020 while
''' the bank type is still the constructor's -1. Most statements go through oSQL.CR_Traduz, and the
''' text in CR_SQLGerado is what runs; a failed translation raises 1019 with the message and the
''' generated text. Salva uses BuscaChave to choose between UPDATE and INSERT on the Codigo,
''' Sindicato and TpPessoa key, and Consiste feeds new rows through Salva. Each Carrega variant
''' discards the previous collection, so Item and Contador only reflect the latest load, and the
''' collection stays Nothing when no rows match.
''' </summary>
Friend Class o77CadOcorrenciaNew
	Implements IDisposable

	''' <summary>
	''' Prefix for the Err.Raise source argument; each method appends its own name, so the source
	''' reads like the prefix followed by the method name.
	''' </summary>
	Private Const ctObj As String = "o77CadOcorrenciaNew:"
	''' <summary>
	''' Passed as the help-file argument of every Err.Raise in this class.
	''' </summary>
	Private Const ctErr As String = "MITADEX"
	
	''' <summary>
	''' Connection used by every query here except the existence check in Consiste, which runs on
	''' HSIS.BDConexao.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Only used by CarregaDetalhe and CarregaDetalheNew, which set it to Nothing again once their
	''' loop ends.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Filled by Carrega, CarregaDetalhe and CarregaDetalheNew; set to Nothing at the start of
	''' each, and only created again when the query returns at least one row.
	''' </summary>
	Private mOcorrencias As Collection
	Private mOrdemSet As Short
	''' <summary>
	''' The constructor sets -1, which every method treats as "not configured" and rejects with
	''' error 1020.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Written only by BuscaChave: it takes the description of a found row while sDescrAfast is
	''' already filled, and both are cleared when a lookup finds nothing.
	''' </summary>
	Private sDescrAfast2 As String
	
	''' <summary>
	''' Must be assigned before any other call; the getter hands back the connection object that was
	''' last assigned.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
		' Controla a leitura da propriedade
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
		' Controla a atribuição da propriedade
			mCnx = New ADODB.Connection
			mCnx = Value
		End Set
	End Property
	
	''' <summary>
	''' Any value other than -1 lets the methods run; the value itself is not read elsewhere in this
	''' class, since Carrega checks HSIS.BDClasse instead.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
		' Controla a atribuição da propriedade
			mTipoBanco = Value
		End Set
	End Property
	
	''' <summary>
	''' Creates the predefined rows that are still missing, then one row for each absence type
	''' between 51 and 99 that has no row with the derived code yet.
	''' </summary>
	Public Sub Consiste()
		Dim oOcorr As New o77Ocorrencia
		Dim dsOcorr As ADODB.Recordset
		Dim sSql As String
		Dim i As Short
		Dim iCodigo As Short
		Dim NroOcorPreDef As Short
		Dim iInicial As Short
		Dim dsExiste As ADODB.Recordset
		Dim bNovo As Boolean
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Consiste", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Consiste", , ctErr)
		End If
		
		' cadastrando as ocorrencia's predefinidas
		
		Err.Clear()
		NroOcorPreDef = oOcorr.NroOcorrPreDefinidas
		
		' Counts the distinct codes already present in 1 to 49 or from 600 up; this count is taken
		' as the number of predefined rows that exist, so creation resumes right after it.
		sSql = "SELECT Count(CODIGO) As C FROM ("
		sSql = sSql & "SELECT distinct CODIGO FROM CPA_OCORRENCIA"
		sSql = sSql & " WHERE (Codigo >= " & 1
		sSql = sSql & " AND Codigo <= " & 49 & ") "
		sSql = sSql & " or Codigo >= " & 600 & " "
		sSql = sSql & " ) sap"
		
		With oSQL
			If .CR_Traduz(sSql, True) Then
				dsOcorr = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Consiste", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If dsOcorr.EOF Then
			iInicial = 1
		Else
			' For example, 12 existing codes give iInicial 13, so only predefined numbers 13 and
			' up are created.
			iInicial = dsOcorr.Fields("c").Value + 1
		End If
		
		If iInicial <= NroOcorPreDef Then
			oOcorr = New o77Ocorrencia
			For i = iInicial To NroOcorPreDef
				With oOcorr
					' Predefined numbers from 50 up are shifted by 550, so 50 becomes 600 and 52
					' becomes 602; numbers 1 to 49 keep their value, and no code from 50 to 599 is
					' produced here.
					If i >= 50 Then
						iCodigo = i + 550
					Else
						iCodigo = i
					End If
					.Codigo = iCodigo
					.Descricao = oOcorr.GetNomeOcorrPreDefinida(iCodigo)
					.Opcional = 0
					.Duracao = 0
					.CodRubrica = 0
					.CausaExcecao = 0
					' "XXX" and "XX" are the generic Sindicato and TpPessoa values; Carrega also
					' uses them to mean "no filter".
					.Sindicato = "XXX"
					.TpPessoa = "XX"
					.VeNoPortal = 0
				End With
				' Salva updates the row if the code with the generic key already exists and
				' inserts it otherwise.
				Salva(oOcorr)
			Next i
		End If
		dsOcorr.Close()
		dsOcorr = Nothing
		
		' cadastrando as ocorr predefiniadas do cadastro de tab afast
		
		sSql = "Select * from tipo_afastamento order by tafTipoAfastamento"
		With oSQL
			If .CR_Traduz(sSql, True) Then
				dsOcorr = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Consiste", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		While Not dsOcorr.EOF
			' The bounds are strict, so only types 51 to 99 are used; Val turns a non-numeric
			' value into 0, which is excluded.
			If CDbl(Val(dsOcorr.Fields("tafTipoAfastamento").Value)) > 50 And CDbl(Val(dsOcorr.Fields("tafTipoAfastamento").Value)) < 100 Then
				' Type 57 becomes code 557, so this path only produces codes 551 to 599.
				iCodigo = 500 + Val(dsOcorr.Fields("tafTipoAfastamento").Value)
				
				sSql = "SELECT * FROM CPA_OCORRENCIA where codigo = " & iCodigo
				' The check uses the code alone, so a row for that code with any Sindicato or
				' TpPessoa prevents creation; it runs directly on HSIS.BDConexao without oSQL
				' translation.
				dsExiste = HSIS.BDConexao.Execute(sSql, , 0)
				bNovo = dsExiste.EOF
				dsExiste.Close()
				If bNovo Then
					oOcorr = New o77Ocorrencia
					With oOcorr
						.Codigo = iCodigo
						' The description is cut to 40 characters before trimming, so the stored
						' text can be shorter than 40 but never longer.
						.Descricao = Trim(Left(dsOcorr.Fields("tafDenominacao").Value, 40))
						.Opcional = 0
						.Duracao = 0
						.CodRubrica = 0
						.CausaExcecao = 0
						.Sindicato = "XXX"
						.TpPessoa = "XX"
						.VeNoPortal = 0
					End With
					' Chama Método Salva
					Salva(oOcorr)
				End If
			End If
			dsOcorr.MoveNext()
		End While
		dsOcorr.Close()
	End Sub
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
		' Controla o gravação da propriedade
			mOrdemSet = Value
		End Set
	End Property
	
	Public ReadOnly Property Ocorrencias() As Collection
		Get
			Ocorrencias = mOcorrencias
		End Get
	End Property
	
	''' <summary>
	''' Index into the collection loaded last; a VB Collection starts at 1, and access raises an
	''' error when no load produced rows.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77Ocorrencia
		Get
			Item = mOcorrencias.Item(pIndice)
		End Get
	End Property
	
	Public ReadOnly Property Contador() As Short
		Get
			Contador = mOcorrencias.Count
		End Get
	End Property
	
	''' <summary>
	''' Loads CPA_OCORRENCIA rows whose codes fall in the range into mOcorrencias; a pCodFinal of 0
	''' or less leaves the upper bound open, and pHabilitada True adds the filter Habilitado = 0.
	''' </summary>
	Public Sub Carrega(ByVal pCodInicial As Short, ByVal pCodFinal As Short, ByVal pSind As String, ByVal pTpPes As String, Optional ByVal pHabilitada As Boolean = False)
		Dim oOcorrencia As New o77Ocorrencia
		Dim dsOcorrencia As ADODB.Recordset
		Dim sSql As String
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Carrega", , ctErr)
		End If
		
		dsOcorrencia = New ADODB.Recordset
		If Not mOcorrencias Is Nothing Then
			mOcorrencias = Nothing
		End If
		
		' Empty filters become the generic values, which the conditions below then skip, so the
		' query returns every Sindicato or TpPessoa.
		If pSind = "" Then pSind = "XXX"
		If pTpPes = "" Then pTpPes = "XX"
		
		Err.Clear()
		sSql = "SELECT * FROM CPA_OCORRENCIA"
		' A start of exactly 50 also caps the range below 550, so Carrega(50, 0, "", "") returns
		' codes 50 to 549 and none of the shifted predefined ones.
		If pCodInicial = 50 Then
			sSql = sSql & " WHERE Codigo >= " & pCodInicial & " and codigo < 550"
		Else
			sSql = sSql & " WHERE Codigo >= " & pCodInicial
		End If
		If pCodFinal > 0 Then sSql = sSql & " AND Codigo <= " & pCodFinal
		' Quotes are doubled because this query embeds the values as literals before calling
		' CR_Traduz.
		If pSind <> "XXX" Then sSql = sSql & " AND Sindicato = '" & Replace(pSind, "'", "''") & "'"
		If pTpPes <> "XX" Then sSql = sSql & " AND TpPessoa = '" & Replace(pTpPes, "'", "''") & "'"
		
		If pHabilitada Then
			sSql = sSql & " AND Habilitado = 0"
		End If
		
		' Within each code, the first order puts TpPessoa "XX" rows before the others; the choice
		' depends on HSIS.BDClasse and oRegParam.TipoAbragOcor.
		If HSIS.BDClasse = 1 Then
			If oRegParam.TipoAbragOcor = 0 Or oRegParam.TipoAbragOcor = 2 Then
				sSql = sSql & " ORDER BY Codigo, Sindicato, (case  when TPPESSOA = 'XX' then 0  else 1 end)"
			Else
				sSql = sSql & " ORDER BY Codigo, TpPessoa desc, Sindicato"
			End If
		Else
			If oRegParam.TipoAbragOcor = 0 Or oRegParam.TipoAbragOcor = 2 Then
				sSql = sSql & " ORDER BY Codigo, Sindicato desc, TpPessoa desc"
			Else
				sSql = sSql & " ORDER BY Codigo, TpPessoa desc, Sindicato desc"
			End If
		End If
		
		With oSQL
			If .CR_Traduz(sSql, True) Then
				dsOcorrencia = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If Not dsOcorrencia.EOF Then
			mOcorrencias = New Collection
			
			Do While Not dsOcorrencia.EOF
				oOcorrencia = New o77Ocorrencia
				With oOcorrencia
					' Concatenating "0" to the field turns a Null into "0", and a value such as 12
					' into "012", which converts back to 12 on assignment; the "" & form turns a
					' Null text into an empty string.
					.Codigo = 0 & dsOcorrencia.Fields("Codigo").Value
					.Descricao = "" & dsOcorrencia.Fields("Descricao").Value
					.Opcional = 0 & dsOcorrencia.Fields("Opcional").Value
					.Duracao = 0 & dsOcorrencia.Fields("Duracao").Value
					.CodRubrica = 0 & dsOcorrencia.Fields("CodRubrica").Value
					.CausaExcecao = 0 & dsOcorrencia.Fields("CausaExcecao").Value
					.Sindicato = "" & dsOcorrencia.Fields("Sindicato").Value
					.TpPessoa = "" & dsOcorrencia.Fields("TpPessoa").Value
					.VeNoPortal = 0 & dsOcorrencia.Fields("VisNoPortal").Value
					' ocorrência desabilitada
					If .Codigo < 50 Or .Codigo >= 550 Then
						If .Sindicato = "XXX" And .TpPessoa = "XX" Then
							.Desabilitada = 0
						Else
							.Desabilitada = 0 & dsOcorrencia.Fields("Habilitado").Value
						End If
					Else
						.Desabilitada = 0 & dsOcorrencia.Fields("Habilitado").Value
					End If
				End With
				mOcorrencias.Add(oOcorrencia)
				dsOcorrencia.MoveNext()
				VBLibrary.VB6Methods.DoEvents6()
			Loop 
		End If
		dsOcorrencia.Close()
		dsOcorrencia = Nothing
	End Sub
	
	''' <summary>
	''' Same loading pattern as Carrega, but it reads CPA_OCORRENCIA_TMP for the current
	''' HSIS.NroEstacao, and it neither fills VeNoPortal and Desabilitada nor applies a bound at
	''' 550.
	''' </summary>
	Public Sub CarregaDetalhe(ByVal pCodInicial As Short, ByVal pCodFinal As Short, ByVal pSind As String, ByVal pTpPes As String)
		Dim oOcorrencia As New o77Ocorrencia
		Dim sSql As String
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Carrega", , ctErr)
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		If Not mOcorrencias Is Nothing Then
			mOcorrencias = Nothing
		End If
		
		If pSind = "" Then pSind = "XXX"
		If pTpPes = "" Then pTpPes = "XX"
		
		Err.Clear()
		sSql = "SELECT Codigo, Descricao, Opcional, Duracao, CodRubrica, CausaExcecao, Sindicato, TpPessoa FROM CPA_OCORRENCIA_TMP"
		' Values here carry the % and $[ ] markers and are passed to CR_Traduz with False, unlike
		' the literal text that Carrega builds.
		sSql = sSql & " WHERE Codigo >= %" & pCodInicial
		If pCodFinal > 0 Then sSql = sSql & " AND Codigo <= %" & pCodFinal
		If pSind <> "XXX" Then sSql = sSql & " AND Sindicato = $[" & pSind & "]"
		If pTpPes <> "XX" Then sSql = sSql & " AND TpPessoa = $[" & pTpPes & "]"
		
		sSql = sSql & " AND NroEstacao =%" & HSIS.NroEstacao
		sSql = sSql & " ORDER BY Codigo, Sindicato desc, TpPessoa desc"
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If Not mDset.EOF Then
			mOcorrencias = New Collection
			
			Do While Not mDset.EOF
				oOcorrencia = New o77Ocorrencia
				oOcorrencia.Codigo = 0 & mDset.Fields("Codigo").Value
				oOcorrencia.Descricao = "" & mDset.Fields("Descricao").Value
				oOcorrencia.Opcional = 0 & mDset.Fields("Opcional").Value
				oOcorrencia.Duracao = 0 & mDset.Fields("Duracao").Value
				oOcorrencia.CodRubrica = 0 & mDset.Fields("CodRubrica").Value
				oOcorrencia.CausaExcecao = 0 & mDset.Fields("CausaExcecao").Value
				oOcorrencia.Sindicato = "" & mDset.Fields("Sindicato").Value
				oOcorrencia.TpPessoa = "" & mDset.Fields("TpPessoa").Value
				mOcorrencias.Add(oOcorrencia)
				mDset.MoveNext()
				VBLibrary.VB6Methods.DoEvents6()
			Loop 
		End If
		mDset.Close()
		mDset = Nothing
	End Sub
	
	''' <summary>
	''' Fills mOcorrencias exactly like CarregaDetalhe and also returns oOcorrencia, which after the
	''' loop is the last row loaded, or an empty new object when nothing matched.
	''' </summary>
	Public Function CarregaDetalheNew(ByVal pCodInicial As Short, ByVal pCodFinal As Short, ByVal pSind As String, ByVal pTpPes As String) As o77Ocorrencia
        Dim oOcorrencia As New o77Ocorrencia
        Dim sSql As String
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Carrega", , ctErr)
		End If
		
		mDset = Nothing
		mDset = New ADODB.Recordset
		If Not mOcorrencias Is Nothing Then
			mOcorrencias = Nothing
		End If
		
		If pSind = "" Then pSind = "XXX"
        If pTpPes = "" Then pTpPes = "XX"
		Err.Clear()

		sSql = "SELECT Codigo, Descricao, Opcional, Duracao, CodRubrica, CausaExcecao, Sindicato, TpPessoa " & _
        " FROM CPA_OCORRENCIA_TMP"


		sSql = sSql & " WHERE Codigo >= %" & pCodInicial
        If pCodFinal > 0 Then sSql = sSql & " AND Codigo <= %" & pCodFinal
        If pSind <> "XXX" Then sSql = sSql & " AND Sindicato = $[" & pSind & "]"
        If pTpPes <> "XX" Then sSql = sSql & " AND TpPessoa = $[" & pTpPes & "]"
        sSql = sSql & " AND NroEstacao = %" & HSIS.NroEstacao
		
		sSql = sSql & " ORDER BY Codigo, Sindicato desc, TpPessoa desc"
		
		With oSQL
            If .CR_Traduz(sSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
		End With
		
		If Not mDset.EOF Then
            mOcorrencias = New Collection
			
			Do While Not mDset.EOF
				oOcorrencia = New o77Ocorrencia
				oOcorrencia.Codigo = 0 & mDset.Fields("Codigo").Value
				oOcorrencia.Descricao = "" & mDset.Fields("Descricao").Value
				oOcorrencia.Opcional = 0 & mDset.Fields("Opcional").Value
				oOcorrencia.Duracao = 0 & mDset.Fields("Duracao").Value
				oOcorrencia.CodRubrica = 0 & mDset.Fields("CodRubrica").Value
				oOcorrencia.CausaExcecao = 0 & mDset.Fields("CausaExcecao").Value
				oOcorrencia.Sindicato = "" & mDset.Fields("Sindicato").Value
				oOcorrencia.TpPessoa = "" & mDset.Fields("TpPessoa").Value
				mOcorrencias.Add(oOcorrencia)
				mDset.MoveNext()
				VBLibrary.VB6Methods.DoEvents6()
			Loop 
		End If
		mDset.Close()
		mDset = Nothing
		
		CarregaDetalheNew = oOcorrencia
	End Function
	
	''' <summary>
	''' Looks up by code alone, so when several Sindicato or TpPessoa rows share the code, the first
	''' row the provider returns is used; without a match it returns an empty new object, not
	''' Nothing.
	''' </summary>
	Public Function BuscaOcorrencia(ByVal pCodigo As Short) As o77Ocorrencia
		Dim oOcorrencia As o77Ocorrencia
		Dim dsOcorrencia As ADODB.Recordset
		Dim sSql As String
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaOcorrencia", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "BuscaOcorrencia", , ctErr)
		End If
		
		Err.Clear()
		
		oOcorrencia = New o77Ocorrencia
		
		sSql = "SELECT * FROM CPA_OCORRENCIA"
		sSql = sSql & " WHERE Codigo = %" & pCodigo
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
				dsOcorrencia = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "BuscaOcorrencia", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		' Desabilitada is not read here, so the returned object keeps that property's default
		' value.
		If Not dsOcorrencia.EOF Then
			
			With oOcorrencia
				.Codigo = 0 & dsOcorrencia.Fields("Codigo").Value
				.Descricao = "" & dsOcorrencia.Fields("Descricao").Value
				.Opcional = 0 & dsOcorrencia.Fields("Opcional").Value
				.Duracao = 0 & dsOcorrencia.Fields("Duracao").Value
				.CodRubrica = 0 & dsOcorrencia.Fields("CodRubrica").Value
				.CausaExcecao = 0 & dsOcorrencia.Fields("CausaExcecao").Value
				.Sindicato = "" & dsOcorrencia.Fields("Sindicato").Value
				.TpPessoa = "" & dsOcorrencia.Fields("TpPessoa").Value
				.VeNoPortal = 0 & dsOcorrencia.Fields("VisNoPortal").Value
			End With
		End If
		dsOcorrencia.Close()
		dsOcorrencia = Nothing
		
		BuscaOcorrencia = oOcorrencia
		
	End Function
	
	''' <summary>
	''' Writes one occurrence: it updates the row that has the same Codigo, Sindicato and TpPessoa,
	''' or inserts a new one when BuscaChave finds none.
	''' </summary>
	Public Sub Salva(ByVal pObjeto As o77Ocorrencia)
		Dim sSql As String
		Dim oOcorrencia As o77Ocorrencia
		Dim oOcorrenciaI As o77Ocorrencia
		sSql = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Inclui", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Inclui", , ctErr)
		End If
		
		' verifica a existencia do classe tributação
		If BuscaChave(pObjeto.Codigo, pObjeto.Sindicato, pObjeto.TpPessoa) Then
			oOcorrencia = pObjeto
			
			sSql = "UPDATE CPA_OCORRENCIA SET "
			
			sSql = sSql & "Descricao =$[" & oOcorrencia.Descricao
			sSql = sSql & "],CodRubrica = %" & oOcorrencia.CodRubrica
			sSql = sSql & ",Opcional = %" & oOcorrencia.Opcional
			sSql = sSql & ",Duracao = %" & oOcorrencia.Duracao
			
			sSql = sSql & ",CausaExcecao = %" & oOcorrencia.CausaExcecao
			sSql = sSql & ",VisNoPortal = %" & oOcorrencia.VeNoPortal
			' The object's Desabilitada value is stored in the Habilitado column, the same column
			' that Carrega reads back into Desabilitada.
			sSql = sSql & ",Habilitado = %" & oOcorrencia.Desabilitada
			
			sSql = sSql & " WHERE Codigo = %" & oOcorrencia.Codigo
			sSql = sSql & " AND Sindicato = $[" & oOcorrencia.Sindicato & "]"
			sSql = sSql & " AND TpPessoa = $[" & oOcorrencia.TpPessoa & "]"
			oOcorrencia = Nothing
		Else
			oOcorrenciaI = pObjeto
			sSql = "INSERT INTO CPA_OCORRENCIA("
			
			sSql = sSql & "Codigo,"
			sSql = sSql & "Sindicato,"
			sSql = sSql & "TpPessoa,"
			sSql = sSql & "Descricao,"
			sSql = sSql & "Opcional,"
			sSql = sSql & "Duracao,"
			sSql = sSql & "CodRubrica,"
			sSql = sSql & "CausaExcecao,"
			sSql = sSql & "VisNoPortal,"
			sSql = sSql & "Habilitado)"
			
			sSql = sSql & " VALUES ("
			sSql = sSql & "%" & oOcorrenciaI.Codigo & ","
			sSql = sSql & "$[" & oOcorrenciaI.Sindicato & "],"
			sSql = sSql & "$[" & oOcorrenciaI.TpPessoa & "],"
			sSql = sSql & "$[" & oOcorrenciaI.Descricao & "],"
			sSql = sSql & "%" & oOcorrenciaI.Opcional & ","
			sSql = sSql & "%" & oOcorrenciaI.Duracao & ","
			sSql = sSql & "%" & oOcorrenciaI.CodRubrica & ","
			sSql = sSql & "%" & oOcorrenciaI.CausaExcecao & ","
			sSql = sSql & "%" & oOcorrenciaI.VeNoPortal & ","
			sSql = sSql & "%" & oOcorrenciaI.Desabilitada & ")"
			oOcorrenciaI = Nothing
		End If
		
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
				Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
	End Sub
	
	''' <summary>
	''' True when a row exists with exactly this code, Sindicato and TpPessoa; empty text is
	''' compared as given, with no generic default.
	''' </summary>
	Public Function BuscaChave(ByVal pCodigo As Short, ByVal pSind As String, ByVal pTpPes As String) As Boolean
		Dim dsOcorrencia As ADODB.Recordset
		Dim sSql As String
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
		End If
		
		sSql = "SELECT * FROM CPA_OCORRENCIA"
		sSql = sSql & " WHERE Codigo = %" & pCodigo
		sSql = sSql & " AND Sindicato = $[" & pSind & "]"
		sSql = sSql & " AND TpPessoa = $[" & pTpPes & "]"
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
				dsOcorrencia = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If dsOcorrencia.EOF Then
			BuscaChave = False
			sDescrAfast = ""
			sDescrAfast2 = ""
		Else
			BuscaChave = True
			' The first hit fills sDescrAfast, and later hits while it is still filled go into
			' sDescrAfast2; a miss clears both.
			If sDescrAfast = "" Then
				sDescrAfast = dsOcorrencia.Fields("Descricao").Value
			Else
				sDescrAfast2 = dsOcorrencia.Fields("Descricao").Value
			End If
		End If
		dsOcorrencia.Close()
		dsOcorrencia = Nothing
	End Function
	
	''' <summary>
	''' Suggests the next free code in the user range: the highest code below 550 plus one, and
	''' never less than 50.
	''' </summary>
	Public Function Proximo() As Integer
		Dim sSql As String
        Dim iProximo As Short
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Proximo", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Proximo", , ctErr)
		End If
		
		iProximo = 50
		sSql = "SELECT MAX(Codigo) as M FROM CPA_OCORRENCIA where codigo < %550"
		Dim ds As ADODB.Recordset
		With oSQL
			If .CR_Traduz(sSql, False) Then
				ds = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Proximo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If Not ds.EOF Then
			' MAX returns Null on an empty table, which gives 50; a maximum of 30 gives 31, which
			' is raised to 50, and a maximum of 73 gives 74.
			If IsDBNull(ds.Fields("m").Value) Then
				iProximo = 50
			Else
				iProximo = ds.Fields("m").Value + 1
				If iProximo < 50 Then
					iProximo = 50
				End If
			End If
		End If
		ds.Close()
		ds = Nothing
		
		Proximo = iProximo
	End Function
	
	''' <summary>
	''' True when at least one occurrence has CodRubrica 0; "0 &amp;" with Val turns a Null count
	''' into 0.
	''' </summary>
	Public Function TemOcorrenciaSemRubrica() As Boolean
		Dim sSql As String
        Dim ds As ADODB.Recordset
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "TemOcorrenciaSemRubrica", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "TemOcorrenciaSemRubrica", , ctErr)
		End If
		
		sSql = "SELECT count(Codigo) as C FROM CPA_OCORRENCIA"
		sSql = sSql & " WHERE CodRubrica = %0"
		With oSQL
			If .CR_Traduz(sSql, False) Then
				ds = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "TemOcorrenciaSemRubrica", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If ds.EOF Then
			TemOcorrenciaSemRubrica = False
		ElseIf Val(0 & ds.Fields("c").Value) <> 0 Then 
			TemOcorrenciaSemRubrica = True
		Else
			TemOcorrenciaSemRubrica = False
		End If
		ds = Nothing
		
	End Function
	
	''' <summary>
	''' Returns a new collection, empty when nothing matches, with the enabled rows (Habilitado 0)
	''' linked to the rubric; only Codigo, Descricao, Sindicato and TpPessoa are filled.
	''' </summary>
	Public Function OcorrenciasAssociadas(ByVal pCodRubrica As Short) As Collection
		Dim oOcorrencia As o77Ocorrencia
		Dim sSql As String
		Dim dsOcorrencia As ADODB.Recordset
		Dim vOcorrencias As Collection
		
		vOcorrencias = New Collection
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "OcorrenciasAssociadas", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "OcorrenciasAssociadas", , ctErr)
		End If
		
		sSql = "SELECT O.*  FROM CPA_OCORRENCIA O"
		sSql = sSql & " WHERE O.CodRubrica = %" & pCodRubrica

        sSql = sSql & " and Habilitado = %0"

		sSql = sSql & " ORDER BY O.Codigo"
        
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
				dsOcorrencia = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "OcorrenciasAssociadas", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		While Not dsOcorrencia.EOF
			oOcorrencia = New o77Ocorrencia
			oOcorrencia.Codigo = dsOcorrencia.Fields("Codigo").Value
			oOcorrencia.Descricao = dsOcorrencia.Fields("Descricao").Value
			oOcorrencia.Sindicato = dsOcorrencia.Fields("Sindicato").Value
			oOcorrencia.TpPessoa = dsOcorrencia.Fields("TpPessoa").Value
			vOcorrencias.Add(oOcorrencia)
			dsOcorrencia.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
        End While
        dsOcorrencia = Nothing

        OcorrenciasAssociadas = vOcorrencias

	End Function
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Releases the recordset and connection references; On Error Resume Next keeps disposal from
	''' raising.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Lists each rubric that some occurrence references, once, limited to RUBCODEMPRESA '000';
	''' each returned object carries only the rubric code in CodRubrica and its name in Descricao.
	''' </summary>
	Public Function OcorrenciasRubricas() As Collection
		Dim oOcorrencia As o77Ocorrencia
		Dim sSql As String
		Dim dsOcorrencia As ADODB.Recordset
		Dim vOcorrencias As Collection
		
		vOcorrencias = New Collection
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "OcorrenciasRubricas", , ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "OcorrenciasRubricas", , ctErr)
		End If
		
		sSql = "SELECT DISTINCT R.RUBCODIGORUBRICA, R.RUBDENOMINACAO "
		sSql = sSql & " FROM CPA_OCORRENCIA C, RUBRICA R"
		sSql = sSql & " WHERE C.CodRubrica = R.RUBCODIGORUBRICA"
		sSql = sSql & " AND R.RUBCODEMPRESA = $[000]"
		sSql = sSql & " ORDER BY R.RUBCODIGORUBRICA"
		
		With oSQL
			If .CR_Traduz(sSql, False) Then
				dsOcorrencia = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "OcorrenciasRubricas", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		While Not dsOcorrencia.EOF
			oOcorrencia = New o77Ocorrencia
			oOcorrencia.CodRubrica = dsOcorrencia.Fields("rubCodigoRubrica").Value
			oOcorrencia.Descricao = dsOcorrencia.Fields("rubDenominacao").Value
			vOcorrencias.Add(oOcorrencia)
			dsOcorrencia.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		End While
		dsOcorrencia = Nothing
		
		OcorrenciasRubricas = vOcorrencias
		
	End Function
	
	Public Sub New()
		MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        ' Setting -1 forces callers to assign BDClasse before any method will run.
        mTipoBanco = -1

        sDescrAfast2 = ""

        Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the terminate logic once and tells the garbage collector not to finalize this instance.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
