' Reads and writes configuration parameters over an ADO connection, using the CPA_PARAMETRO table
' and the CPA_PARAMETRO_SIND table. Each SQL text is written with $[...] around string values and
' a % prefix on numbers. oSQL.CR_Traduz turns that text into CR_SQLGerado before it is executed.
' Callers must set BDConexao and BDClasse first, or every public method raises error 1002 or 1020.
' Carrega and CarregaSind rebuild the collection read through Parametros, Item and Contador. Edita
' uses BuscaChave to choose between INSERT and UPDATE.
Option Strict Off
Option Explicit On

Friend Class o77CadParametro
	Implements System.IDisposable
	
	'--- Constantes
	
	Const ctObj As String = "o77CadParametro:"
	''' <summary>
	''' Every Err.Raise passes this as its fourth argument, the help-file slot, and builds the
	''' Source from ctObj plus the method name.
	''' </summary>
	Const ctErr As String = "MITADEX"
	
	
	'--- Variaveis locais
	
	Private mCodErro As Integer
	Private mDescErro As String
	Private mTipoErro As Short
	
	'--- Banco de Dados
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' This is the working recordset for Carrega and CarregaSind, and each of them closes and
	''' clears it before returning.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' This stays Nothing until the first Carrega or CarregaSind call, so Parametros, Item and
	''' Contador need a load first.
	''' </summary>
	Private mParametros As Collection
	Private mOrdemSet As Short
	
	''' <summary>
	''' The value -1 means unset and makes every database method raise 1020; no other value is
	''' checked here.
	''' </summary>
	Private mTipoBanco As Short
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			' The field ends up pointing at the caller's connection itself, so closing that
			' connection elsewhere also affects this object.
			mCnx = Value
		End Set
	End Property
	
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	
	''' <summary>
	''' Only looks at company "000" rows. It returns Valor from the first matching row, or "" when
	''' no row matches or Valor is null.
	''' </summary>
	Function BuscaParametro(ByVal pNroParam As Short) As String
		
		'--- Descricao:
		'        Faz a busca de um determinado parametro.
		'    Parametros:
		'        pNroParam - Número do parâmetro a ser procurado.
		'    Retorno:
		'        "" - Não achou o parâmetro.
		'        Outro - Valor do parâmetro.
		
		'--- Variaveis locais
           Dim sComando As String = ""
           Dim rs As ADODB.Recordset = Nothing
		
		'--- Checagens iniciais
		
		If mCnx Is Nothing Then
			Err.Raise(1002,  ctObj & "BuscaParametro",  , ctErr)
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020,  ctObj & "BuscaParametro",  , ctErr)
		End If
		
		
		'--- Preparacao
		
		' Inicializa o objeto
		Call Err.Clear()
		
		BuscaParametro = ""
		
		'--- Execucao
		
		sComando = "SELECT * FROM CPA_PARAMETRO"
		' The $[...] string marker and the % numeric marker are rewritten by CR_Traduz before
		' execution.
		sComando = sComando & " WHERE CodEmpresa = $[000]"
		sComando = sComando & " AND Codigo = %" & CStr(pNroParam)
		
		With oSQL
			' If CR_Traduz returns False, error 1019 is raised with its message and the generated
			' SQL, and nothing is executed.
			If .CR_Traduz(sComando, False) Then
				rs = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "BuscaParametro", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		' Concatenating with "" turns a null field into "" instead of raising an error.
		If Not rs.EOF Then
			BuscaParametro = "" & rs.Fields("Valor").Value
		End If
		
		rs.Close()
		rs = Nothing
		
	End Function
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			
			mOrdemSet = Value
			
		End Set
	End Property
	
	Public ReadOnly Property Parametros() As Collection
		Get
			
			'--- Retorna a colecao de parametros do objeto
			
			Parametros = mParametros
			
		End Get
	End Property
	
	Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77Parametro
		Get
			
			'--- Retorna um item da colecao de parametros do objeto
			
			Item = mParametros.Item(pIndice)
			
		End Get
	End Property
	
	Public ReadOnly Property Contador() As Short
		Get
			
			'--- Retorna o contador de parametros existentes no objeto
			
			Contador = CShort(mParametros.Count)
			
		End Get
	End Property
	
	''' <summary>
	''' For any company other than "000", this loads both the default rows and the company's own
	''' rows. A pCodigo of 0 or less loads every code. The order is Codigo, then CodEmpresa. For
	''' example, with company "015" and code 5, the "000" row comes before the "015" row, so the
	''' caller sees both and must pick one.
	''' </summary>
	Sub Carrega(ByVal pCodEmpresa As String, ByVal pCodigo As Short)
		
		'--- Descricao:
		'        Carrega todos os parametros com mesmo codigo de uma determinada empresa
		
		
		'--- Variaveis locais
		
		Dim mObjeto As o77Parametro
		Dim sComando As String
		
		sComando = ""
		
		'--- Checagens iniciais
		
		If mCnx Is Nothing Then
			Err.Raise(1002,  ctObj & "Carrega",  , ctErr)
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020,  ctObj & "Carrega",  , ctErr)
		End If
		
		
		
		'--- Preparacao
		
		' Inicializa o objeto
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		If Not mParametros Is Nothing Then
			mParametros = Nothing
		End If
		' A fresh 1-based collection replaces any earlier result, so a failed load leaves it empty
		' rather than stale.
		mParametros = New Collection
		
		Call Err.Clear()
		
		'--- Execucao
		
		sComando = "SELECT * FROM CPA_PARAMETRO"
		
		' For "000" itself a single condition is enough, which avoids an OR with two identical
		' terms.
		If pCodEmpresa = "000" Then
			sComando = sComando & " WHERE CodEmpresa = $[" & pCodEmpresa & "]"
		Else
			sComando = sComando & " WHERE (CodEmpresa = $[000]"
			sComando = sComando & " or CodEmpresa = $[" & pCodEmpresa & "])"
		End If
		
		If pCodigo > 0 Then
			sComando = sComando & " AND Codigo = %" & pCodigo
		End If
		
		sComando = sComando & " ORDER BY CODIGO, CodEmpresa"
		
		With oSQL
			If .CR_Traduz(sComando, False) Then
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
			End If
		End With
		
		
		Do While Not mDset.EOF
			
			mObjeto = New o77Parametro
			
			mObjeto.CodEmpresa = "" & mDset.Fields("CodEmpresa").Value
			' The concatenation produces text such as "012" for 12, or "0" for a null field.
			' Option Strict Off converts that text on assignment.
			mObjeto.Codigo = 0 & mDset.Fields("Codigo").Value
			mObjeto.Descricao = "" & mDset.Fields("Descricao").Value
			mObjeto.Valor = "" & mDset.Fields("Valor").Value
			
			mParametros.Add(mObjeto)
			
			mDset.MoveNext()
			
			VBLibrary.VB6Methods.DoEvents6()
			
		Loop 
		
		' After this point the loaded data lives only in mParametros.
		mDset.Close()
		mDset = Nothing
		
	End Sub
	
	''' <summary>
	''' Fills the same collection from CPA_PARAMETRO_SIND for one Sindicato. Each row is tagged with
	''' CodEmpresa "000" and an empty Descricao, so the result looks like a set of default rows and
	''' replaces any earlier load.
	''' </summary>
	Sub CarregaSind(ByVal pSind As String)
		
		'--- Descricao:
		'        Carrega os parametros padrao de uma empresa (default)
		
		
		'--- Variaveis locais
		
           Dim mObjeto As o77Parametro
           Dim sComando As String = ""
		
		'--- Checagens iniciais
		
		If mCnx Is Nothing Then
			Err.Raise(1002,  ctObj & "CarregaSind",  , ctErr)
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020,  ctObj & "CarregaSind",  , ctErr)
		End If
		
		
		'--- Preparacao
		
		' Inicializa o objeto
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		If Not mParametros Is Nothing Then
			mParametros = Nothing
		End If
		mParametros = New Collection
		
		Call Err.Clear()
		
		'--- Execucao
		
		sComando = "SELECT * FROM CPA_PARAMETRO_SIND WHERE Sindicato = $[" & pSind & "]"
		
           With oSQL
               If .CR_Traduz(sComando, False) Then
                   mDset = mCnx.Execute(.CR_SQLGerado, , 0)
               Else
                   Err.Raise(1019, ctObj & "CarregaSind", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
               End If
           End With
		
           Do While Not mDset.EOF

               mObjeto = New o77Parametro

               mObjeto.CodEmpresa = "000"
               mObjeto.Codigo = 0 & mDset.Fields("Codigo").Value
               mObjeto.Descricao = ""
               mObjeto.Valor = "" & mDset.Fields("Valor").Value

               mParametros.Add(mObjeto)

               mDset.MoveNext()

               VBLibrary.VB6Methods.DoEvents6()

           Loop

           mDset.Close()
           mDset = Nothing
		
	End Sub
	
	''' <summary>
	''' Saves one parameter as an upsert keyed by CodEmpresa and Codigo. BuscaChave does a separate
	''' lookup first. An UPDATE changes only Descricao and Valor and never the key.
	''' </summary>
	Sub Edita(ByVal pObjeto As o77Parametro)
		
		Dim sComando As String = ""
		
		'--- Checagens iniciais
		
		If mCnx Is Nothing Then
			Err.Raise(1002,  ctObj & "Edita",  , ctErr)
		End If
		
		If mTipoBanco = -1 Then
			Err.Raise(1020,  ctObj & "Edita",  , ctErr)
		End If
		
		' When no row has this exact key, all four columns are inserted.
		If Not BuscaChave(pObjeto.CodEmpresa, pObjeto.Codigo) Then
			sComando = "INSERT INTO CPA_PARAMETRO("
			sComando = sComando & "CodEmpresa,"
			sComando = sComando & "Codigo,"
			sComando = sComando & "Descricao,"
			sComando = sComando & "Valor)"
			
			sComando = sComando & " VALUES ("
			With pObjeto
				sComando = sComando & "$[" & .CodEmpresa & "],"
				sComando = sComando & "%" & CStr(.Codigo) & ","
				sComando = sComando & "$[" & .Descricao & "],"
                   sComando = sComando & "$[" & .Valor & "])"
               End With
           Else
               With pObjeto
                   sComando = "UPDATE CPA_PARAMETRO SET "
                   sComando = sComando & "Descricao = $[" & .Descricao & "],"
                   sComando = sComando & "Valor = $[" & .Valor & "]"
                   sComando = sComando & " WHERE CodEmpresa = $[" & .CodEmpresa & "]"
                   sComando = sComando & " AND Codigo = %" & CStr(.Codigo)
               End With
           End If

           With oSQL
               If .CR_Traduz(sComando, False) Then
                   ' This is run only as a command, and no recordset is kept.
                   Call mCnx.Execute(.CR_SQLGerado)
               Else
                   Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
               End If
           End With

       End Sub

       ''' <summary>
       ''' Returns True when at least one row matches the exact company and code. Unlike Carrega, it
       ''' does not fall back to company "000".
       ''' </summary>
       Private Function BuscaChave(ByVal pCodEmpresa As String, ByVal pCodigo As Short) As Boolean

           '--- Descricao:
           '        Verifica se o objeto está no repositório

           Dim sComando As String = ""
           Dim rs As ADODB.Recordset

           If mCnx Is Nothing Then
               Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
           End If

           If mTipoBanco = -1 Then
               Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
           End If

           sComando = "SELECT * FROM CPA_PARAMETRO"
           sComando = sComando & " WHERE CodEmpresa = $[" & pCodEmpresa & "]"
           sComando = sComando & " AND Codigo = %" & CStr(pCodigo)

           With oSQL
               If .CR_Traduz(sComando, False) Then
                   rs = mCnx.Execute(.CR_SQLGerado, , 0)
               Else
                   Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
               End If
           End With

           If rs.EOF Then
               BuscaChave = False
           Else
               BuscaChave = True
           End If

           rs.Close()
           rs = Nothing

       End Function

       Private Sub Class_Initialize_VB6()
       End Sub

       ''' <summary>
       ''' Called from both Finalize and Dispose. It only drops references, and it leaves the shared
       ''' connection open. On Error Resume Next keeps the cleanup from raising an error.
       ''' </summary>
       Private Sub Class_Terminate_VB6()
           On Error Resume Next

           '--- Fecha dataset do objeto, caso esteja aberto
           mDset = Nothing
           mCnx = Nothing

       End Sub

       Sub New()
           MyBase.New()

           mDescErro = ""

           '--- Declara conexao local

           mCnx = Nothing

           '--- Dataset
           mDset = Nothing

           ' This is the unset marker that the 1020 checks look for until BDClasse is assigned.
           mTipoBanco = -1

           Class_Initialize_VB6()
       End Sub

       Protected Overrides Sub Finalize()
           Call Class_Terminate_VB6()
           MyBase.Finalize()
       End Sub

       Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
           Dispose(True)
           ' Suppressing finalization stops Class_Terminate_VB6 from running a second time in the
           ' finalizer.
           GC.SuppressFinalize(Me)
       End Sub

       ''' <summary>
       ''' The disposing flag is ignored, so both paths run the same cleanup.
       ''' </summary>
       Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
           Call Class_Terminate_VB6()
       End Sub
   End Class
