' Loads, checks and changes badge rows in the CPA_CRACHA table through an ADODB connection, and
' keeps the loaded rows as o77Cracha objects in a collection. Callers must set BDConexao and
' BDClasse first, because every database method raises 1002 while the connection is Nothing and
' 1020 while the class is still -1. Each query is built as text, passed to oSQL.CR_Traduz and run
' only through CR_SQLGerado; when the translation fails, error 1019 is raised with CR_MsgErro and
' the rejected SQL. The filter and sort syntax is chosen from HSIS.BDClasse (Oracle, SQL Server or
' otherwise) and from whether CR_f77CodCrachaNumerico reports numeric badge codes.
Imports ADODB
Friend Class o77CadCracha
	Implements System.IDisposable
	'---Constantes auxiliares --------------------------
	Private Const ctObj As String = "o77CadCracha:"
	Private Const ctErr As String = "MITADEX"
	
	'---Estrutura da Classe ----------------------------
	Private mCodErro As Integer
	Private mDescErro As String = ""
	Private mTipoErro As Short
	
	'---Propriedades Internas da Classe-----------------
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Used by Carrega and CarregaIntervalo; the other query methods declare a local mDset that
	''' hides this field.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Rebuilt by each load; read through Crachas, Item and Contador.
	''' </summary>
	Private mCrachas As Collection
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means BDClasse was never set, and the methods check only for that sentinel.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	''' <summary>
	''' Holds the caller's connection; the class opens nothing itself.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
		End Set
	End Property
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal pValor As Short)
			mTipoBanco = pValor
		End Set
	End Property
	
	''' <summary>
	''' Replaces the loaded list with the badges whose codes lie between the two bounds, inclusive,
	''' and marks each one as in use or not.
	''' </summary>
	Public Sub CarregaIntervalo(ByVal pCodInicial As Decimal, ByVal pCodFinal As Decimal)
		Dim mObjeto As o77Cracha
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Carrega", vbNullString, ctErr)
		End If
		' The old collection is dropped before the query runs, so a failure leaves an empty list
		' and not the previous load.
		mDset = Nothing
		mDset = New ADODB.Recordset
		If Not mCrachas Is Nothing Then
			mCrachas = Nothing
		End If
		mCrachas = New Collection
		
		Err.Clear()
		'montar o SQl geral
		sSQL = "SELECT C.*, P.Cracha "
		sSQL = sSQL & " FROM (CPA_CRACHA C LEFT JOIN CPA_PESSOA P"
		sSQL = sSQL & "   ON C.Codigo=P.Cracha)"
		' Text codes compare as strings, so a range of 1 to 20 also takes "100" because "100"
		' sorts before "20"; numeric codes are cast first, so only 1 to 20 match.
		If CR77Lib.oModObj.CR_f77CodCrachaNumerico() = False Then
			sSQL = sSQL & " WHERE Codigo >= '" & pCodInicial & "'"
			sSQL = sSQL & " AND Codigo <= '" & pCodFinal & "'"
			sSQL = sSQL & " ORDER BY Codigo "
		Else
			sSQL = sSQL & " WHERE "
			' Oracle uses to_number, the SQL Server variants use cast(... as decimal), and any
			' other class falls back to val().
			If HSIS.BDClasse = BDClasseEnum.bdOracle Then
				sSQL = sSQL & " to_number(Codigo) >= "
			ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
				sSQL = sSQL & " cast(Codigo as decimal) >= "
			Else
				sSQL = sSQL & " val(Codigo) >= "
			End If
			sSQL = sSQL & pCodInicial
			sSQL = sSQL & " and "
			If HSIS.BDClasse = BDClasseEnum.bdOracle Then
				sSQL = sSQL & " to_number(Codigo) <= "
			ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
				sSQL = sSQL & " cast(Codigo as decimal) <= "
			Else
				sSQL = sSQL & " val(Codigo) <= "
			End If
			sSQL = sSQL & pCodFinal
			If HSIS.BDClasse = BDClasseEnum.bdOracle Then
				sSQL = sSQL & " Order By to_number(Codigo) asc "
			ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
				sSQL = sSQL & " Order By cast(codigo as decimal) asc"
			Else
				sSQL = sSQL & " Order By val(Codigo) asc "
			End If
		End If
		
		' Trims to execution: the assembled SQL is handed to CR_Traduz and only its CR_SQLGerado
		' output is sent to the connection.
		With oSQL
			If .CR_Traduz(sSQL, True) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		' Each row becomes one o77Cracha appended in query order, so the collection keeps the
		' ORDER BY sequence.
		Do While Not mDset.EOF
			mObjeto = New o77Cracha
			
			With mObjeto
				' Prefixing "" turns a NULL code into an empty string; the "0" prefix below turns
				' a NULL number into the text "0".
				.Codigo = "" & mDset.Fields("Codigo").Value
				.Digito = 0 & mDset.Fields("Digito").Value
				.Habilitado = 0 & mDset.Fields("Habilitado").Value
				' P.Cracha comes from the LEFT JOIN, so it is NULL exactly when no CPA_PESSOA row
				' holds this code, giving EmUso 0.
				If IsDBNull(mDset.Fields("Cracha").Value) Then
					.EmUso = 0
				Else
					.EmUso = 1
				End If
			End With
			mCrachas.Add(mObjeto)
			
			mDset.MoveNext()
			VBLibrary.VB6Methods.DoEvents6()
		Loop 
		
		mDset.Close()
		mDset = Nothing
		
	End Sub
	
	''' <summary>
	''' True only when installation parameters 15 and 16 both hold "2"; a missing row counts as
	''' false for that parameter, so one absent row makes the result false.
	''' </summary>
	Public Function MatriculaGlobal() As Boolean
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "MatriculaGlobal", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "MatriculaGlobal", vbNullString, ctErr)
		End If
		Dim bMatGlobalOK As Boolean = False
		
		sSQL = "SELECT parInsConteudoParam FROM PARAMETRO_INSTALACAO WHERE parInsNroSequencial=%15"
		Dim mDset As Recordset
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "MatriculaGlobal", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If Not mDset.EOF Then
			' Compared as the text "2", so a stored value of "02" does not match.
			If mDset.Fields("parInsConteudoParam").Value = "2" Then 
				bMatGlobalOK = True
			End If
		End If
		
		mDset.Close()
		
		Dim bGrupoMatrOK As Boolean = False
		
		sSQL = "SELECT parInsConteudoParam FROM PARAMETRO_INSTALACAO WHERE parInsNroSequencial=%16"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "MatriculaGlobal", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If Not mDset.EOF Then
			If mDset.Fields("parInsConteudoParam").Value = "2" Then 
				bGrupoMatrOK = True
			End If
		End If
		
		mDset.Close()
		mDset = Nothing
		
		' Both queries always run, even when the first already failed.
		MatriculaGlobal = bMatGlobalOK And bGrupoMatrOK
	End Function
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal pValor As Short)
			mOrdemSet = pValor
		End Set
	End Property
	
	Public ReadOnly Property Crachas() As Collection
		Get
			Crachas = mCrachas
		End Get
	End Property
	
	''' <summary>
	''' Collection indexes start at 1, so valid values run from 1 to Contador.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77Cracha
		Get
			Item = mCrachas.Item(pIndice)
		End Get
	End Property
	
	''' <summary>
	''' Count of the last loaded list, returned as Short.
	''' </summary>
	Public ReadOnly Property Contador() As Short
		Get
			Contador = mCrachas.Count
		End Get
	End Property
	
	''' <summary>
	''' Loads one badge when a code is given, or every badge with a non-empty code when the code is
	''' empty.
	''' </summary>
	Public Sub Carrega(ByVal pCodigo As String)
		Dim mObjeto As o77Cracha
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Carrega", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Carrega", vbNullString, ctErr)
		End If
		mDset = Nothing
		mDset = New ADODB.Recordset
		If Not mCrachas Is Nothing Then
			mCrachas = Nothing
		End If
		
		Err.Clear()
		
		sSQL = "SELECT C.*, P.Cracha "
		sSQL = sSQL & " FROM (CPA_CRACHA C LEFT JOIN CPA_PESSOA P"
		sSQL = sSQL & "   ON C.Codigo=P.Cracha)"
		
		If pCodigo <> "" Then
			' Doubling each single quote keeps a code such as O'1 inside the string literal.
			sSQL = sSQL & " WHERE Codigo = '" & Replace(pCodigo, "'", "''") & "'"
		Else
			' An empty code loads every badge.
			' Oracle stores '' as NULL, where <>'' is never true.
			If HSIS.BDClasse = BDClasseEnum.bdOracle Then
				sSQL = sSQL & " where not codigo is null "
			Else
				sSQL = sSQL & " where (codigo <>'' and not codigo is null) "
			End If
			' Numeric codes sort as numbers, e.g. 9 before 10, while text order would put "10"
			' before "9".
			If CR77Lib.oModObj.CR_f77CodCrachaNumerico() = True Then
				If HSIS.BDClasse = BDClasseEnum.bdOracle Then
					sSQL = sSQL & " Order By to_number(Codigo) asc "
				ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
					sSQL = sSQL & " Order By cast(codigo as decimal) asc"
				Else
					sSQL = sSQL & " Order By val(Codigo) asc "
				End If
			Else
				sSQL = sSQL & " Order By Codigo "
			End If
		End If
		
		With oSQL
			If .CR_Traduz(sSQL, True) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		' The collection is created only when a row exists, so after an empty result Crachas is
		' Nothing, unlike CarregaIntervalo, which leaves an empty collection.
		If Not mDset.EOF Then
			mCrachas = New Collection
			Do While Not mDset.EOF
				mObjeto = New o77Cracha
				
				With mObjeto
					.Codigo = "" & mDset.Fields("Codigo").Value
					.Digito = 0 & mDset.Fields("Digito").Value
					.Habilitado = 0 & mDset.Fields("Habilitado").Value
					If IsDBNull(mDset.Fields("Cracha").Value) Then
						.EmUso = 0
					Else
						.EmUso = 1
					End If
				End With
				mCrachas.Add(mObjeto)
				mDset.MoveNext()
				VBLibrary.VB6Methods.DoEvents6()
			Loop 
		End If
		mDset.Close()
		mDset = Nothing
	End Sub
	
	
	''' <summary>
	''' Inserts the badge unless its code exists; a duplicate only sets mCodErro to 15 and returns
	''' without raising, so callers must check that field.
	''' </summary>
	Public Sub Inclui(ByVal pObjeto As o77Cracha)
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Inclui", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Inclui", vbNullString, ctErr)
		End If
		If BuscaChave(pObjeto.Codigo) Then
			mCodErro = 15
			Exit Sub
		End If
		
		sSQL = "INSERT INTO CPA_CRACHA("
		sSQL = sSQL & "Codigo,"
		sSQL = sSQL & "Digito,"
		sSQL = sSQL & "Habilitado,"
		sSQL = sSQL & "Via)"
		sSQL = sSQL & " VALUES ("
		With pObjeto
			' The code goes in a $[...] marker and the numbers in % markers for CR_Traduz to
			' render.
			sSQL = sSQL & "$[" & .Codigo & "],"
			sSQL = sSQL & "%" & .Digito & ","
			sSQL = sSQL & "%" & .Habilitado & ","
			sSQL = sSQL & "%" & .Via & ")"
		End With
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
	End Sub
	
	''' <summary>
	''' Updates Digito, Habilitado and Via of an existing badge; the code itself is the key and
	''' cannot be changed here.
	''' </summary>
	Public Sub Edita(ByVal pObjeto As o77Cracha)
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Edita", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Edita", vbNullString, ctErr)
		End If
		
		' A code that does not exist raises error 45 before any UPDATE is built.
		If BuscaChave(pObjeto.Codigo) = False Then
			mCodErro = 45
			Err.Raise(mCodErro, ctObj & "Edita", vbNullString, ctErr)
		End If
		
		With pObjeto
			
			sSQL = "UPDATE CPA_CRACHA SET "
			sSQL = sSQL & "Digito = %" & .Digito
			sSQL = sSQL & ",Habilitado = %" & .Habilitado
			sSQL = sSQL & ",Via = %" & .Via
			sSQL = sSQL & " WHERE Codigo = $[" & .Codigo & "]"
		End With
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
	End Sub
	
	
	''' <summary>
	''' True when any CPA_CRACHA row has exactly this code; Inclui and Edita rely on it.
	''' </summary>
	Public Function BuscaChave(ByVal pCodigo As String) As Boolean
		Dim mDset As Recordset
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "BuscaChave", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "BuscaChave", vbNullString, ctErr)
		End If
		
		sSQL = "SELECT * FROM CPA_CRACHA"
		sSQL = sSQL & " WHERE Codigo = $[" & pCodigo & "]"
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If mDset.EOF Then
			BuscaChave = False
		Else
			BuscaChave = True
		End If
		
		mDset.Close()
		mDset = Nothing
	End Function
	
	''' <summary>
	''' Deletes by code without checking first, so an absent code runs a DELETE that removes
	''' nothing.
	''' </summary>
	Public Sub Exclui(ByVal pObjeto As o77Cracha)
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Exclui", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Exclui", vbNullString, ctErr)
		End If
		
		With pObjeto
			sSQL = "DELETE FROM CPA_CRACHA"
			sSQL = sSQL & " WHERE Codigo = $[" & .Codigo & "]"
			
		End With
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
	End Sub
	
	''' <summary>
	''' Returns one more than the highest numeric code, 1 for an empty table, or -1 when the query
	''' yields no row; codes "7" and "12" give 13.
	''' </summary>
	Public Function Proximo() As Integer
		Dim mDset As Recordset
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "Proximo", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "Proximo", vbNullString, ctErr)
		End If
		Proximo = -1
		
		' Only the SQL Server branch also skips empty codes; Oracle already stores them as NULL,
		' which MAX ignores.
		If HSIS.BDClasse = BDClasseEnum.bdOracle Then
			sSQL = "SELECT MAX(to_number(Codigo)) as M FROM CPA_CRACHA"
		ElseIf HSIS.BDClasse = BDClasseEnum.bdAccess Then
			sSQL = "SELECT MAX(val(Codigo)) as M FROM CPA_CRACHA"
		Else
			sSQL = "SELECT MAX(cast(Codigo as decimal)) as M FROM CPA_CRACHA WHERE Codigo <> ''"
		End If
		
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Proximo", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		If Not mDset.EOF Then
			' MAX over no rows is NULL, which is why an empty table starts the numbering at 1.
			If IsDBNull(mDset.Fields("m").Value) Then
				Proximo = 1
			Else
				Proximo = mDset.Fields("m").Value + 1
				If Proximo > Integer.MaxValue Then
					Proximo = Integer.MaxValue
				End If
			End If
		End If
		mDset = Nothing
	End Function
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Deletes every badge whose code, read as a number, falls in the range; the numeric cast is
	''' used here whatever CR_f77CodCrachaNumerico reports.
	''' </summary>
	Public Sub LimpaCadastro(ByVal pCodInicial As Decimal, ByVal pCodFinal As Decimal)
		Dim sSQL As String = ""
		
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "LimpaCadastro", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "LimpaCadastro", vbNullString, ctErr)
		End If
		
		With oSQL
			sSQL = "DELETE FROM CPA_CRACHA "
			sSQL = sSQL & " WHERE "
			If HSIS.BDClasse = BDClasseEnum.bdOracle Then
				sSQL = sSQL & " to_number(Codigo) >= "
			ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
				sSQL = sSQL & " cast(Codigo as decimal) >= "
			Else
				sSQL = sSQL & " val(Codigo) >= "
			End If
			sSQL = sSQL & pCodInicial
			sSQL = sSQL & " and "
			If HSIS.BDClasse = BDClasseEnum.bdOracle Then
				sSQL = sSQL & " to_number(Codigo) <= "
			ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
				sSQL = sSQL & " cast(Codigo as decimal) <= "
			Else
				sSQL = sSQL & " val(Codigo) <= "
			End If
			sSQL = sSQL & pCodFinal
			If .CR_Traduz(sSQL, True) Then
				
				mCnx.Execute(.CR_SQLGerado, , -1)
			Else
				Err.Raise(1019, ctObj & "LimpaCadastro", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
	End Sub
	
	''' <summary>
	''' True when at least one CPA_PESSOA row holds a badge in the range; a start of "0" skips the
	''' filter and counts every person with a badge.
	''' </summary>
	Public Function CrachaEmUso(ByVal pCodInicial As String, ByVal pCodFinal As String) As Boolean
		Dim mDset As Recordset
		Dim sSQL As String = ""
		If mCnx Is Nothing Then
			Err.Raise(1002, ctObj & "CrachaEmUso", vbNullString, ctErr)
		End If
		If mTipoBanco = -1 Then
			Err.Raise(1020, ctObj & "CrachaEmUso", vbNullString, ctErr)
		End If
		
		CrachaEmUso = True
		
		' Count(Cracha) skips NULL values, so people without a badge are not counted.
		sSQL = "SELECT Count(Cracha) as C FROM CPA_PESSOA"
		If pCodInicial <> "0" Then
			sSQL = sSQL & " WHERE "
			If CR77Lib.oModObj.CR_f77CodCrachaNumerico() = False Then
				' Text mode compares strings with the quotes doubled, like Carrega.
				sSQL = sSQL & "  Cracha >= '" & Replace(pCodInicial, "'", "''") & "'"
				sSQL = sSQL & " AND Cracha <= '" & Replace(pCodFinal, "'", "''") & "'"
			Else
				' Blank and NULL codes are excluded before casting, because they cannot be
				' converted to numbers.
				sSQL = sSQL & " (Cracha <>'' and not Cracha is null) "
				sSQL = sSQL & " AND ("
				If HSIS.BDClasse = BDClasseEnum.bdOracle Then
					sSQL = sSQL & " to_number(Cracha) >= "
				ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
					sSQL = sSQL & " cast(Cracha as decimal) >= "
				Else
					sSQL = sSQL & " val(Cracha) >= "
				End If
				' Val reads the leading digits only, so "12a" becomes 12 and text with no leading
				' digit becomes 0.
				sSQL = sSQL & Val(pCodInicial)
				sSQL = sSQL & " and "
				If HSIS.BDClasse = BDClasseEnum.bdOracle Then
					sSQL = sSQL & " to_number(Cracha) <= "
				ElseIf (HSIS.BDClasse = BDClasseEnum.bdSQLServer Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2000 Or HSIS.BDClasse = BDClasseEnum.bdSQLServer2005) Then 
					sSQL = sSQL & " cast(Cracha as decimal) <= "
				Else
					sSQL = sSQL & " val(Cracha) <= "
				End If
				sSQL = sSQL & Val(pCodFinal) & ")"
			End If
		End If
		
		With oSQL
			If .CR_Traduz(sSQL, True) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "CrachaEmUso", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
			End If
		End With
		
		' A NULL or zero count, or no row at all, gives false; any positive count gives true.
		If Not mDset.EOF Then
			If IsDBNull(mDset.Fields("c").Value) Then
				CrachaEmUso = False
			ElseIf mDset.Fields("c").Value = 0 Then 
				CrachaEmUso = False
			Else
				CrachaEmUso = True
			End If
		Else
			CrachaEmUso = False
		End If
		mDset = Nothing
	End Function
	''' <summary>
	''' Drops the recordset and connection references; On Error Resume Next keeps teardown from
	''' raising.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the teardown once and stops finalization, because the class has no finalizer work left
	''' after it.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' Runs the same teardown whatever the value of disposing.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
