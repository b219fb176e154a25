' Reads, inserts, updates and deletes rows of HOMOLOG_DETALHE, keeping one row's columns in fields
' exposed as properties. The caller sets the connection (BDConexao), the database type (BDClasse)
' and the key properties. It then calls MontaSet and LeProximo to read rows, BuscaChave followed
' by Salva to write, or Exclui to delete. Each statement marks its values with $[...], % or @, is
' passed through oSQL.CR_Traduz, and only the generated text is executed. Results are reported in
' Retorno: 0 for success, 1 when no row or no further row exists, and 2 for an error shown through
' oErr.CR_ExibeErros.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class o77HomologDetalhe
	Implements IDisposable
	
	Const ctObj As String = "o77HomoloDetalhe"
	
	''' <summary>
	''' Set by BuscaChave to tell whether a row with the current key was found. Salva uses it to
	''' choose between INSERT and UPDATE.
	''' </summary>
	Dim mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave whose query actually ran. Salva refuses to run while it is
	''' False, and Salva itself never clears it.
	''' </summary>
	Dim mBuscaChave As Boolean
	Dim mCnx As ADODB.Connection
	Dim mDset As ADODB.Recordset
	Dim mRetorno As Short
	Dim mTotalSet As Boolean
	Dim mOrdemSet As Short
	''' <summary>
	''' The constructor sets -1, meaning not yet informed. MontaSet and BuscaChave stop with error
	''' 1020 until BDClasse assigns another value.
	''' </summary>
	Dim mTipoBanco As Short
	
	Dim mCodEmpresa As String
	''' <summary>
	''' Declared as Object because it holds either the database value or "" when the column is null.
	''' Salva tests it differently for insert and for update.
	''' </summary>
	Dim mDataGeracao As Object
	Dim mHoraGeracao As String
	Dim mNroFilial As Short
	Dim mCodPessoa As Integer
	Dim mCompetencia As Integer
	Dim mTipoRescisao As Short
	Dim mNroRegistro As Integer
	Dim mTagInicio As String
	Dim mInformacao As String
	Dim mTagFim As String
	
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal value As String)
			mCodEmpresa = value
		End Set
	End Property
	
	
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal value As Object)
			mDataGeracao = value
		End Set
	End Property
	
	
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal value As String)
			mHoraGeracao = value
		End Set
	End Property
	
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal value As Short)
			mNroFilial = value
		End Set
	End Property
	
	
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal value As Integer)
			mCodPessoa = value
		End Set
	End Property
	
	
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal value As Integer)
			mCompetencia = value
		End Set
	End Property
	
	
	Public Property TipoRescisao() As Short
		Get
			TipoRescisao = mTipoRescisao
		End Get
		Set(ByVal value As Short)
			mTipoRescisao = value
		End Set
	End Property
	
	
	Public Property NroRegistro() As Integer
		Get
			NroRegistro = mNroRegistro
		End Get
		Set(ByVal value As Integer)
			mNroRegistro = value
		End Set
	End Property
	
	
	Public Property TagInicio() As String
		Get
			TagInicio = mTagInicio
		End Get
		Set(ByVal value As String)
			mTagInicio = value
		End Set
	End Property
	
	
	Public Property Informacao() As String
		Get
			Informacao = mInformacao
		End Get
		Set(ByVal value As String)
			mInformacao = value
		End Set
	End Property
	
	
	Public Property TagFim() As String
		Get
			TagFim = mTagFim
		End Get
		Set(ByVal value As String)
			mTagFim = value
		End Set
	End Property
	
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal value As ADODB.Connection)
			' The new Connection is replaced at once by the caller's object, so this class uses
			' the caller's connection rather than one of its own.
			mCnx = New ADODB.Connection
			mCnx = value
			mTotalSet = True
		End Set
	End Property
	
	
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Loads rows matching all five key columns into mDset and copies the first one into the
	''' fields. LeProximo then walks the rest of this same recordset.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo Erro_MontaSet
		
		Dim vSQL As String
		
		vSQL = ""
		
		'Verifica se foi informada uma conexão
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		'Verifica o tipo do Banco
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		'Libera o Recordset
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		'SQL Padrao
		vSQL = "SELECT * FROM HOMOLOG_DETALHE"
		
		vSQL = vSQL & " WHERE "
		vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		vSQL = vSQL & " AND CodPessoa = %" & mCodPessoa
		vSQL = vSQL & " AND Competencia = %" & mCompetencia
		vSQL = vSQL & " AND TipoRescisao = %" & CStr(mTipoRescisao)
		vSQL = vSQL & " AND NroRegistro = %" & mNroRegistro
		
		'Retira os parametros
		With oSQL
			' When CR_Traduz cannot translate, the message and the generated text are shown
			' together under error 1019, and nothing is executed.
			If .CR_Traduz(vSQL, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		' With no match, Retorno becomes 1 and the fields keep whatever values the caller had set,
		' including the key.
		If mDset.EOF = True Then
			mRetorno = 1
		Else
			'Move os dados
			Call sMoveDados()
		End If
		
		Exit Sub
		
Erro_MontaSet: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Checks whether the key exists, using a local recordset so that mDset and its position are
	''' left untouched. It does not set Retorno; the answer is the return value and mChaveExiste.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo Erro_BuscaChave
		
		Dim mDsetLocal As ADODB.Recordset
		Dim sSQL As String
		
		sSQL = ""
		mBuscaChave = False
		BuscaChave = False
		
		'Verifica se foi informada uma conexão
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		'Verifica o tipo do Banco
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		'SQL Padrao
		sSQL = "SELECT * FROM HOMOLOG_DETALHE"
		
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND TipoRescisao = %" & CStr(mTipoRescisao)
		sSQL = sSQL & " AND NroRegistro = %" & mNroRegistro
		
		'Retira os parametros
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mDsetLocal = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				' A translation failure skips the line that sets mBuscaChave, so a later Salva
				' will still be refused.
				GoTo Fim_BuscaChave
			End If
		End With
		
		If mDsetLocal.EOF = True Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Shared cleanup, reached on success, on translation failure and from the error handler through
' Resume.
Fim_BuscaChave: 
		FechaRecordset(mDsetLocal)
		mDsetLocal = Nothing
		Exit Function
		
Erro_BuscaChave: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Fim_BuscaChave
	End Function
	
	
	''' <summary>
	''' pModo 1 requests an insert; any other value requests an update. Key absent with 1 inserts,
	''' and key present with another value updates. Key present with 1 gives error 15, and key
	''' absent with another value gives error 45. For example, if BuscaChave returned False,
	''' Salva(2) ends with error 45 and Retorno 2.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Erro_Salva
		
		Dim sSQL As String
		Dim sAcao As Short
		
		sSQL = ""
		
		'Verifica se foi efetuada a busca de chave
		If mBuscaChave = False Then
			Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Verifica se a chave existe
		If mChaveExiste = False Then
			If pModo = 1 Then
				sAcao = 1
			Else
				Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				sAcao = 0
			End If
		End If
		
' Retry target: the error handler jumps back here to rebuild and re-run the statement.
Monta_Salva: 
		If sAcao = 1 Then
			sSQL = "INSERT INTO HOMOLOG_DETALHE("
			sSQL = sSQL & "CodEmpresa,"
			sSQL = sSQL & "DataGeracao,"
			sSQL = sSQL & "HoraGeracao,"
			sSQL = sSQL & "NroFilial,"
			sSQL = sSQL & "CodPessoa,"
			sSQL = sSQL & "Competencia,"
			sSQL = sSQL & "TipoRescisao,"
			sSQL = sSQL & "NroRegistro,"
			sSQL = sSQL & "TagInicio,"
			sSQL = sSQL & "Informacao,"
			sSQL = sSQL & "TagFim)"
			sSQL = sSQL & " VALUES ("
			sSQL = sSQL & "$[" & mCodEmpresa & "],"
			' An insert sends NULL only for a blank value, so any non-blank value is sent with @.
			' An update sends @ only when IsDate6 accepts the value.
			If Trim(CStr(mDataGeracao)) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & ("@" & mDataGeracao & ",")
			End If
			sSQL = sSQL & "$[" & mHoraGeracao & "],"
			sSQL = sSQL & "%" & CStr(mNroFilial) & ","
			sSQL = sSQL & "%" & mCodPessoa & ","
			sSQL = sSQL & "%" & mCompetencia & ","
			sSQL = sSQL & "%" & CStr(mTipoRescisao) & ","
			sSQL = sSQL & "%" & mNroRegistro & ","
			sSQL = sSQL & "$[" & mTagInicio & "],"
			sSQL = sSQL & "$[" & mInformacao & "],"
			sSQL = sSQL & "$[" & mTagFim & "])"
		Else
			' An update rewrites only the non-key columns; the five key columns serve solely to
			' locate the row.
			sSQL = "UPDATE HOMOLOG_DETALHE SET "
			If Not VB6Methods.IsDate6(mDataGeracao) Then
				sSQL = sSQL & "DataGeracao = NULL,"
			Else
				sSQL = sSQL & ("DataGeracao = @" & mDataGeracao & ",")
			End If
			sSQL = sSQL & "HoraGeracao =$[" & mHoraGeracao & "],"
			sSQL = sSQL & "NroFilial = %" & CStr(mNroFilial) & ","
			sSQL = sSQL & "TagInicio =$[" & mTagInicio & "],"
			sSQL = sSQL & "Informacao =$[" & mInformacao & "],"
			sSQL = sSQL & "TagFim =$[" & mTagFim & "]"
			
			sSQL = sSQL & " WHERE "
			
			sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
			sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
			sSQL = sSQL & " AND Competencia = %" & mCompetencia
			sSQL = sSQL & " AND TipoRescisao = %" & CStr(mTipoRescisao)
			sSQL = sSQL & " AND NroRegistro = %" & mNroRegistro
		End If
		
		'Retira os parametros
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Fim_Salva: 
		Exit Sub
		
Erro_Salva: 
		' A return value of 4 from CR_ExibeErros retries the statement from Monta_Salva, with no
		' limit on attempts. Any other return value ends with Retorno 2.
		If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume Monta_Salva
		End If
		mRetorno = 2
		Resume Fim_Salva
	End Sub
	
	
	''' <summary>
	''' Copies the current row into the fields, turning nulls into "" for text and date columns and
	''' into 0 for numeric ones. Option Strict Off lets each value convert implicitly. If a
	''' conversion fails, Retorno becomes 2 and the fields already copied keep their new values.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo Erro_MoveDados
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF = True Then
			mRetorno = 1
			Exit Sub
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("TipoRescisao").Value) Then
			mTipoRescisao = 0
		Else
			mTipoRescisao = mDset.Fields("TipoRescisao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("NroRegistro").Value) Then
			mNroRegistro = 0
		Else
			mNroRegistro = mDset.Fields("NroRegistro").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("TagInicio").Value) Then
			mTagInicio = ""
		Else
			mTagInicio = mDset.Fields("TagInicio").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("Informacao").Value) Then
			mInformacao = ""
		Else
			mInformacao = mDset.Fields("Informacao").Value
		End If
		
		If VB6VariantMethods.IsNull6(mDset.Fields("TagFim").Value) Then
			mTagFim = ""
		Else
			mTagFim = mDset.Fields("TagFim").Value
		End If
		
		mRetorno = 0
		
		Exit Sub
		
Erro_MoveDados: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' The WHERE clause uses four key columns and leaves out NroRegistro. It therefore removes
	''' every row for that company, person, competence and termination type, whatever the record
	''' number. Unlike the other methods, it does not check the connection or database type first.
	''' If there is no connection, Execute raises an error that ends in Retorno 2.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Erro_Exclui
		
		Dim sSQL As String
		
		sSQL = "DELETE FROM HOMOLOG_DETALHE"
		
		sSQL = sSQL & " WHERE "
		sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
		sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
		sSQL = sSQL & " AND Competencia = %" & mCompetencia
		sSQL = sSQL & " AND TipoRescisao = %" & CStr(mTipoRescisao)
		
		'Retira os parametros
		With oSQL
			If .CR_Traduz(sSQL, False) Then
				mCnx.Execute(.CR_SQLGerado)
			Else
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Erro_Exclui: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Meant to be called after MontaSet returned 0, and repeated until Retorno is 1. On Error
	''' Resume Next lets execution continue past a failure in MoveNext.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		
		If mDset.EOF = True Then
			mRetorno = 1
		Else
			sMoveDados()
		End If
	End Sub
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' The recordset is closed, but the connection is only released, not closed, because it is the
	''' caller's object.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
	''' <summary>
	''' Numeric fields start at 0 and mDataGeracao starts as Nothing. Only the string fields and the
	''' database-type marker are set explicitly.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = -1
		
		mCodEmpresa = ""
		mHoraGeracao = ""
		mTagInicio = ""
		mInformacao = ""
		mTagFim = ""
		Class_Initialize_VB6()
	End Sub
	
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing flag is ignored, so the same cleanup runs on every call.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
