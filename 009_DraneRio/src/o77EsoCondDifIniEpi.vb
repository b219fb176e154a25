' Reads and writes rows of table ESO_COND_DIF_INICIO_EPI, holding one row at a time in private
' fields exposed as properties and identifying it by nine columns from DataGeracao through
' codEquipamento. The caller assigns an open connection with BDConexao and a database type with
' BDClasse, fills the key properties, and then lists rows with MontaSet and LeProximo, checks a
' key with BuscaChave before Salva, or deletes with Exclui. Each statement is built as text with
' type markers and passed to CR77Lib.oSQL.CR_Traduz, and the text it returns in CR_SQLGerado is
' executed on the shared connection. MontaSet, LeProximo, Salva and Exclui report through Retorno:
' 0 for success, 1 when no row is available, and 2 for an error, with errors shown through
' CR77Lib.oErr.CR_ExibeErros.
Imports VBLibrary

Friend Class o77EsoCondDifIniEpi
	Implements System.IDisposable
	
    Private Const ctObj As String = "o77EsoCondDifIniEpi"
	''' <summary>
	''' Set by BuscaChave to True when the last lookup found a row matching all nine key columns,
	''' and False when it did not. Salva reads it to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave call whose query ran without error. Salva refuses to run while
	''' it is False, and Salva never changes it, so it always reflects the most recent lookup.
	''' </summary>
	Private mBuscaChave As Boolean
	
	'---------------------------------------------------------------------------------------
	' Atributo   : mCnx
	' Tipo       : ADODB.Connection
	' Descricao  : Conexao usada para executar os metodos
	'---------------------------------------------------------------------------------------
	'
	Private mCnx As ADODB.Connection
	
	'--------------------------------------------------------------------------------------------------------
	' Atributo   : mDset
	' Tipo       : ADODB.Recordset
	' Descricao  : Contem a lista dos resultados gerados pela rotina MontaSet()
	'--------------------------------------------------------------------------------------------------------
	Private mDset As adodb.Recordset
	
	'--------------------------------------------------------------------------------------------------------
	' Atributo   : mRetorno
	' Tipo       : Short
	' Descricao  : Retorno das rotinas e metodos da classe
	'--------------------------------------------------------------------------------------------------------
	Private mRetorno As Short
	
	'--------------------------------------------------------------------------------------------------------
	' Atributo   : mTotalSet
	' Tipo       : Boolean
	' Descricao  : Indica deve ou nao ser montado um set com todas as colunas da tabela
	'--------------------------------------------------------------------------------------------------------
	Private mTotalSet As Boolean
	
	'--------------------------------------------------------------------------------------------------------
	' Atributo   : mOrdemSet
	' Tipo       : Short
	' Descricao  : Indica a ordem de montagem do Set
	'--------------------------------------------------------------------------------------------------------
	Private mOrdemSet As Short
	
	'--------------------------------------------------------------------------------------------------------
	' Atributo   : mTipoBanco
	' Tipo       : Short
	' Descricao  : Indica o tipo de formato do Banco de dados que esta conectado
	'--------------------------------------------------------------------------------------------------------
	Private mTipoBanco As Short
	
	
	'#Uso Interno (Nao colocar estas propriedades publicas na DLL)
	
	' Propriedades associadas as colunas da tabela

	'Coluna: DataGeracao
	' Tipo: Data
	' Tamanho :
	' Nulo: Nao
	' Nome Logico: Data Geração da Chave
	Private mDataGeracao As Object
	
	'Coluna: HoraGeracao
	' Tipo: Texto
	' Tamanho : 8
	' Nulo: Nao
	' Nome Logico: Hora Geração da Chave
	Private mHoraGeracao As String
	
	'Coluna: CodEmpresa
	' Tipo: Texto
	' Tamanho : 6
	' Nulo: Sim
	' Nome Logico: Código da Empresa
	Private mCodEmpresa As String
	
	'Coluna: NroFilial
	' Tipo: Inteiro
	' Tamanho : 2
	' Nulo: Sim
	' Nome Logico: Nro da Filial
	Private mNroFilial As Short
	
	'Coluna: cpfTrab
	' Tipo: Texto
	' Tamanho : 11
	' Nulo: Sim
	' Nome Logico: CPF do Trabalhador
	Private mcpfTrab As String
	
	'Coluna: nisTrab
	' Tipo: Texto
	' Tamanho : 11
	' Nulo: Sim
	' Nome Logico: Número de Inscrição Social do Trabalhador
	Private mnisTrab As String
	
	'Coluna: CodPessoa
	' Tipo: Inteiro
	' Tamanho : 4
	' Nulo: Sim
	' Nome Logico: Código da Pessoa
	Private mCodPessoa As Integer
	
	'Coluna: chvIdentificacao
	' Tipo: Texto
	' Tamanho : 30
	' Nulo: Sim
	' Nome Logico: Chave de identificação Folha
	Private mchvIdentificacao As String
	
	'Coluna: matricula
	' Tipo: Texto
	' Tamanho : 20
	' Nulo: Não
	' Nome Logico: Número Matrícula
	Private mmatricula As String
	
	'Coluna: dtIniCondicao
	' Tipo: Data
	' Tamanho :
	' Nulo: Nao
	' Nome Logico: Inicio da ocorrencia
	Private mdtIniCondicao As Object
	
	'Coluna: CodGrupoRisco
	' Tipo: Inteiro
	' Tamanho : 2
	' Nulo: Não
	' Nome Logico: Codigo do Grupo de Risco
	Private mCodGrupoRisco As Short
	
	'Coluna: CodRisco
	' Tipo: Inteiro
	' Tamanho : 2
	' Nulo: Não
	' Nome Logico: Código do código de risco
	Private mCodRisco As Short
	
	'Coluna: codEquipamento
	' Tipo: Texto
	' Tamanho : 4
	' Nulo: Não
	' Nome Logico: Chave do Equipamento de Proteção Individual
	Private mcodEquipamento As String
	
	'Coluna: caEPI
	' Tipo: Texto
	' Tamanho : 6
	' Nulo: Sim
	' Nome Logico: Número do Certificado de Aprovação
	Private mcaEPI As String
	
	'Coluna: ChaveAlteracao
	' Tipo: Texto
	' Tamanho : 30
	' Nulo: Sim
	' Nome Logico: Chave Alteração do evento de Origem
	Private mChaveAlteracao As String
	
	''' <summary>
	''' Typed as Object so it can hold a date read from the recordset or the empty string that
	''' sMoveDados stores for a database null. Salva writes NULL when its trimmed text is empty.
	''' </summary>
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
	
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal value As String)
            mCodEmpresa = value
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
	
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal value As String)
            mcpfTrab = value
        End Set
    End Property
	
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal value As String)
            mnisTrab = value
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
	
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal value As String)
            mchvIdentificacao = value
        End Set
    End Property
	
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal value As String)
            mmatricula = value
        End Set
    End Property
	
    ''' <summary>
    ''' Typed as Object for the same reason as DataGeracao. An empty value is written as NULL on
    ''' insert, but the WHERE clauses still append it after the @ marker.
    ''' </summary>
    Public Property dtIniCondicao() As Object
        Get
            dtIniCondicao = mdtIniCondicao
        End Get
        Set(ByVal value As Object)
            mdtIniCondicao = value
        End Set
    End Property
	
    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = mCodGrupoRisco
        End Get
        Set(ByVal value As Short)
            mCodGrupoRisco = value
        End Set
    End Property
	
    Public Property CodRisco() As Short
        Get
            CodRisco = mCodRisco
        End Get
        Set(ByVal value As Short)
            mCodRisco = value
        End Set
    End Property
	
    Public Property codEquipamento() As String
        Get
            codEquipamento = mcodEquipamento
        End Get
        Set(ByVal value As String)
            mcodEquipamento = value
        End Set
    End Property
	
    Public Property caEPI() As String
        Get
            caEPI = mcaEPI
        End Get
        Set(ByVal value As String)
            mcaEPI = value
        End Set
    End Property
	
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal value As String)
            mChaveAlteracao = value
        End Set
    End Property
	
	''' <summary>
	''' Assigning a connection also sets TotalSet back to True. A TotalSet = False meant for
	''' MontaSet must therefore be assigned after the connection, or it is overwritten.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
        Get
            
            BDConexao = mCnx
            
        End Get
        Set(ByVal value As ADODB.Connection)
            
            mCnx = New adodb.Connection
            mCnx = value
            mTotalSet = True
            
        End Set
    End Property
	
    ''' <summary>
    ''' 0 means success, 1 means no row was found or the set is exhausted, and 2 means an error was
    ''' reported. BuscaChave does not set it and returns its result directly.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            
            Retorno = mRetorno
            
        End Get
    End Property
	
    ''' <summary>
    ''' When True, MontaSet leaves codEquipamento out of the filter and sorts by it, so every
    ''' equipment row for the other eight key values is returned. When False, codEquipamento is
    ''' added to the WHERE clause.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            
            mTotalSet = Value
            
        End Set
    End Property
	
    ''' <summary>
    ''' MontaSet and BuscaChave check only whether this value is still -1, the value New assigns. If
    ''' it is, they report an error and stop.
    ''' </summary>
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
	''' Loads into mDset the rows matching the current key properties and copies the first row into
	''' the fields through sMoveDados. Later rows are read with LeProximo.
	''' </summary>
	Public Sub MontaSet()
		
		Dim sSQL As String
		Dim WHEREs As String
        
        On Error GoTo TrataErro
        
        sSQL = ""
        
        ' Both guards run before any recordset is touched. A missing connection or an unset
        ' BDClasse gives mRetorno 2, and the previous set is left as it was.
        If (mCnx Is Nothing) Then
            If CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1) Then
            End If
            mRetorno = 2
            GoTo Sair
        End If
        If mTipoBanco = -1 Then
            If CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1) Then
            End If
            mRetorno = 2
            GoTo Sair
        End If
        
        ' The previous recordset is handed to FechaRecordset and the reference is dropped before a
        ' new one is created, so each call starts from a fresh set.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset
        
		sSQL = "SELECT * FROM ESO_COND_DIF_INICIO_EPI"
		
		WHEREs = ""
		' Each type gets its own marker. Text is wrapped as $[...], numbers are prefixed with %,
		' and dates with @. For example, with NroFilial 3 and CodRisco 12 the clause gains " AND
		' NroFilial = %3" and " AND CodRisco = %12".
		WHEREs = WHEREs & " WHERE "
		
		WHEREs = WHEREs & " DataGeracao = @" & mDataGeracao
		
		WHEREs = WHEREs & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		WHEREs = WHEREs & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		WHEREs = WHEREs & " AND NroFilial = %" & CStr(mNroFilial)
		
		WHEREs = WHEREs & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		WHEREs = WHEREs & " AND dtIniCondicao = @" & mdtIniCondicao
		
		WHEREs = WHEREs & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
		
		WHEREs = WHEREs & " AND CodRisco = %" & CStr(mCodRisco)
		
		' The Order by is appended after the last AND condition. In that branch the WHERE clause
		' filters on eight columns, and codEquipamento only orders the rows.
		If Not mTotalSet Then
			WHEREs = WHEREs & " AND codEquipamento =$[" & mcodEquipamento & "]"
		Else
			WHEREs = WHEREs & " Order by codEquipamento ASC"
		End If
        
        With CR77Lib.oSQL
            ' Only the text produced by CR_Traduz is executed. When CR_Traduz returns False, the
            ' message shows both CR_MsgErro and the generated text, and nothing runs.
            If .CR_Traduz(sSQL & WHEREs, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                mRetorno = 2
                GoTo Sair
            End If
        End With
        
        ' An empty result sets mRetorno to 1 and leaves the fields holding the values the caller
        ' set. Otherwise sMoveDados fills them and sets mRetorno to 0.
        If mDset.EOF Then
            mRetorno = 1
            GoTo Sair
        End If
        Call sMoveDados
        
Sair:

        On Error GoTo 0
        
        Exit Sub
        
' Any runtime error, including one raised by Execute, is shown once, gives mRetorno 2, and resumes
' at Sair.
TrataErro: 
        
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2
        Resume Sair

	End Sub
	
	''' <summary>
	''' Returns True when a row exists with all nine key columns equal to the current properties. It
	''' records that answer in mChaveExiste and mBuscaChave for Salva.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		Dim WHEREs As String
		Dim sSQL As String
        ' A local recordset is used so that a lookup does not move or replace the set that
        ' MontaSet and LeProximo are walking.
        Dim lDset As ADODB.Recordset
        
        On Error GoTo TrataErro
        
        sSQL = ""
        ' Both flags are cleared before any check. Any early exit or error therefore leaves Salva
        ' blocked until a later lookup succeeds.
        mBuscaChave = False
        BuscaChave = False
        
        If (mCnx Is Nothing) Then
            If CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1) Then
            End If
            Exit Function
        End If
        If mTipoBanco = -1 Then
            If CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1) Then
            End If
            Exit Function
        End If
        
        sSQL = "SELECT * FROM ESO_COND_DIF_INICIO_EPI"
		
		WHEREs = ""
		WHEREs = WHEREs & " WHERE "
		
		WHEREs = WHEREs & " DataGeracao = @" & mDataGeracao
		
		WHEREs = WHEREs & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		WHEREs = WHEREs & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		WHEREs = WHEREs & " AND NroFilial = %" & CStr(mNroFilial)
		
		WHEREs = WHEREs & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		WHEREs = WHEREs & " AND dtIniCondicao = @" & mdtIniCondicao
		
		WHEREs = WHEREs & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
		
		WHEREs = WHEREs & " AND CodRisco = %" & CStr(mCodRisco)
		
		' Unlike MontaSet, this query always filters on codEquipamento, so TotalSet has no effect
		' here.
		WHEREs = WHEREs & " AND codEquipamento =$[" & mcodEquipamento & "]"
		
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL & WHEREs, False) Then
                lDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", 0)
                GoTo Sair
            End If
        End With
        
        If lDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        
        mBuscaChave = True
        
Sair: 
        
        On Error GoTo 0
        
        ' Sair is reached on success, on a CR_Traduz failure and from the error handler, so the
        ' local recordset is released on each of those paths.
        FechaRecordset(lDset)
        lDset = Nothing
        
        Exit Function
        
TrataErro: 
        
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sair

	End Function
	
	
	''' <summary>
	''' Writes the current fields as one row. A pModo of 1 asks for an insert, and any other value
	''' asks for an update of an existing row. BuscaChave must have been called first with the same
	''' key values.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		Dim sSQL As String
        Dim lModoGravacao As Short
        
        On Error GoTo TrataErro
        
        sSQL = ""
		
        ' When no lookup has run, or the last one failed, the call ends with mRetorno 2 and no
        ' statement is built.
        If Not mBuscaChave Then
            If CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical, "Método: Salva", 1) Then
            End If
            mRetorno = 2
            GoTo Sair
        End If
        
        ' The requested mode must agree with the lookup. For example, if BuscaChave found the row
        ' and pModo is 1, the call reports an error and returns 2. If the row is absent and pModo
        ' is 0, it reports error 45 and returns 2.
        If Not mChaveExiste Then
            If pModo <> 1 Then
                If CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical, "Método: Salva", 0) Then
                End If
                mRetorno = 2
                GoTo Sair
            End If
            lModoGravacao = 1
        Else
            If pModo = 1 Then
                If CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical, "Método: Salva", 0) Then
                End If
                mRetorno = 2
                GoTo Sair
            End If
            lModoGravacao = 0
        End If
		
		If lModoGravacao = 1 Then
			
			'DataGeracao
			
			'HoraGeracao
			
			'CodEmpresa
			
			'NroFilial
			
			'cpfTrab
			
			'nisTrab
			
			'CodPessoa
			
			'chvIdentificacao
			
			'matricula
			
			'dtIniCondicao
			
			'CodGrupoRisco
			
			'CodRisco
			
			'codEquipamento
			
			'caEPI
			
			'ChaveAlteracao
			
			sSQL = "INSERT INTO ESO_COND_DIF_INICIO_EPI("
            
			sSQL = sSQL & "DataGeracao,"
			
			sSQL = sSQL & "HoraGeracao,"
			
			sSQL = sSQL & "CodEmpresa,"
			
			sSQL = sSQL & "NroFilial,"
			
			sSQL = sSQL & "cpfTrab,"
			
			sSQL = sSQL & "nisTrab,"
			
			sSQL = sSQL & "CodPessoa,"
			
			sSQL = sSQL & "chvIdentificacao,"
			
			sSQL = sSQL & "matricula,"
			
			sSQL = sSQL & "dtIniCondicao,"
			
			sSQL = sSQL & "CodGrupoRisco,"
			
			sSQL = sSQL & "CodRisco,"
			
			sSQL = sSQL & "codEquipamento,"
			
			sSQL = sSQL & "caEPI,"
			
			sSQL = sSQL & "ChaveAlteracao)"
			
			
			sSQL = sSQL & " VALUES ("
            
            
			' A date whose trimmed text is empty, such as the "" that sMoveDados stores for a
			' null, is written as NULL. Any other value gets the @ marker.
			If Trim(mDataGeracao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & ("@" & mDataGeracao & ",")
			End If
            
			
			sSQL = sSQL & "$[" & mHoraGeracao & "]" & ","
			
			
			sSQL = sSQL & "$[" & mCodEmpresa & "]" & ","
			
			
			sSQL = sSQL & "%" & CStr(mNroFilial) & ","
			
			
			sSQL = sSQL & "$[" & mcpfTrab & "]" & ","
			
			
			sSQL = sSQL & "$[" & mnisTrab & "]" & ","
			
			
			sSQL = sSQL & "%" & CStr(mCodPessoa) & ","
			
			
			sSQL = sSQL & "$[" & mchvIdentificacao & "]" & ","
			
			
			sSQL = sSQL & "$[" & mmatricula & "]" & ","
			
			
			If Trim(mdtIniCondicao) = "" Then
				sSQL = sSQL & "NULL,"
			Else
				sSQL = sSQL & ("@" & mdtIniCondicao & ",")
			End If
            
			
			sSQL = sSQL & "%" & CStr(mCodGrupoRisco) & ","
			
			
			sSQL = sSQL & "%" & CStr(mCodRisco) & ","
			
			
			sSQL = sSQL & "$[" & mcodEquipamento & "]" & ","
			
			
			sSQL = sSQL & "$[" & mcaEPI & "]" & ","
			
			
			sSQL = sSQL & "$[" & mChaveAlteracao & "]" & ")"
			
			
			
		Else
			
			'DataGeracao
			
			'HoraGeracao
			
			'CodEmpresa
			
			'NroFilial
			
			'cpfTrab
			
			'nisTrab
			
			'CodPessoa
			
			'chvIdentificacao
			
			'matricula
			
			'dtIniCondicao
			
			'CodGrupoRisco
			
			'CodRisco
			
			'codEquipamento
			
			'caEPI
			
			'ChaveAlteracao
			
			sSQL = "UPDATE ESO_COND_DIF_INICIO_EPI SET "
			
			' The update changes only the six columns outside the key. The nine key columns appear
			' only in the WHERE clause, so Salva cannot change a key value.
			sSQL = sSQL & "cpfTrab =$[" & mcpfTrab & "],"
			
			sSQL = sSQL & "nisTrab =$[" & mnisTrab & "],"
			
			sSQL = sSQL & "CodPessoa = %" & CStr(mCodPessoa) & ","
			
			sSQL = sSQL & "matricula =$[" & mmatricula & "],"
			
			sSQL = sSQL & "caEPI =$[" & mcaEPI & "],"
			
			sSQL = sSQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"
			
			
			sSQL = sSQL & " WHERE "
			
			sSQL = sSQL & " DataGeracao = @" & mDataGeracao
			
			sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			
			sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			
			sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
			
			sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
			
			sSQL = sSQL & " AND dtIniCondicao = @" & mdtIniCondicao
			
			sSQL = sSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
			
			sSQL = sSQL & " AND CodRisco = %" & CStr(mCodRisco)
			
			sSQL = sSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"
			
			
		End If
        
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                ' The result of Execute is not read. mRetorno 0 means the statement ran, not that
                ' a row count was checked.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
		
		mRetorno = 0
		
Sair:

        On Error GoTo 0
        Exit Sub
		
TrataErro:

		' If the user answers Retry, Resume runs the failing statement again. Any other answer
		' gives mRetorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0) = vbRetry Then
            Resume
        End If
        mRetorno = 2
        Resume Sair
		
	End Sub
	
	
	
	''' <summary>
	''' Copies the current row of mDset into the fields, turning database nulls into "" for text and
	''' date columns and 0 for numeric columns. MontaSet and LeProximo both call it after
	''' positioning the set.
	''' </summary>
	Private Sub sMoveDados()
		
        On Error GoTo TrataErro
        
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        '
        'DataGeracao
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            ' Storing "" for a null date lets a later Salva write NULL again, because the insert
            ' treats an empty trimmed value as NULL.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        '
        'HoraGeracao
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        '
        'CodEmpresa
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        '
        'NroFilial
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' The field value is assigned to a Short. A value outside the Short range raises an
            ' error, which the handler reports as mRetorno 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        '
        'cpfTrab
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        '
        'nisTrab
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        '
        'CodPessoa
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        '
        'chvIdentificacao
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        '
        'matricula
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        '
        'dtIniCondicao
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("dtIniCondicao").Value) Then
            mdtIniCondicao = ""
        Else
            mdtIniCondicao = mDset.Fields("dtIniCondicao").Value
        End If
        '
        'CodGrupoRisco
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("CodGrupoRisco").Value) Then
            mCodGrupoRisco = 0
        Else
            mCodGrupoRisco = mDset.Fields("CodGrupoRisco").Value
        End If
        '
        'CodRisco
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("CodRisco").Value) Then
            mCodRisco = 0
        Else
            mCodRisco = mDset.Fields("CodRisco").Value
        End If
        '
        'codEquipamento
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("codEquipamento").Value) Then
            mcodEquipamento = ""
        Else
            mcodEquipamento = mDset.Fields("codEquipamento").Value
        End If
        '
        'caEPI
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("caEPI").Value) Then
            mcaEPI = ""
        Else
            mcaEPI = mDset.Fields("caEPI").Value
        End If
        '
        'ChaveAlteracao
        '
        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        
        ' mRetorno becomes 0 only after all fifteen columns have been copied. A failure partway
        ' leaves the earlier fields already overwritten.
        mRetorno = 0
        
Sair: 
        
        On Error GoTo 0
        
        Exit Sub
        
TrataErro: 
        
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2
        Resume Sair

	End Sub
	
	''' <summary>
	''' Deletes the row matching all nine key properties. It does not consult the BuscaChave flags,
	''' and it sets mRetorno to 0 whenever the statement runs, even if no row matched.
	''' </summary>
	Public Sub Exclui()
		
		Dim sSQL As String
		
        On Error GoTo TrataErro
        
		sSQL = "DELETE FROM ESO_COND_DIF_INICIO_EPI"
		sSQL = sSQL & " WHERE "
		
		sSQL = sSQL & " DataGeracao = @" & mDataGeracao
		
		sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		
		sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		
		sSQL = sSQL & " AND NroFilial = %" & CStr(mNroFilial)
		
		sSQL = sSQL & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		
		sSQL = sSQL & " AND dtIniCondicao = @" & mdtIniCondicao
		
		sSQL = sSQL & " AND CodGrupoRisco = %" & CStr(mCodGrupoRisco)
		
		sSQL = sSQL & " AND CodRisco = %" & CStr(mCodRisco)
		
		sSQL = sSQL & " AND codEquipamento =$[" & mcodEquipamento & "]"
        
        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        
        mRetorno = 0
        
        Exit Sub
        
TrataErro:
        
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
		
	End Sub
	
	''' <summary>
	''' Advances the set opened by MontaSet and loads the next row. A caller loop reads the fields
	''' while Retorno is 0 and stops once it becomes 1.
	''' </summary>
	Public Sub LeProximo()
        
        ' On Error Resume Next means a failing MoveNext or sMoveDados does not stop the call.
        ' sMoveDados has its own handler that sets mRetorno to 2.
        On Error Resume Next
        
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados
            End If
        End If

    End Sub
	
    Private Sub Class_Initialize_VB6()

	End Sub
	
    ''' <summary>
    ''' Closes the recordset and drops references. The connection stays open for its owner.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Errors are suppressed so that closing an already closed recordset does not prevent the
        ' references from being released.
        On Error Resume Next
        If Not mDset Is Nothing Then mDset.Close()
        mDset = Nothing
        mCnx = Nothing


	End Sub
	''' <summary>
	''' mTipoBanco starts at -1 so that MontaSet and BuscaChave refuse to run until BDClasse is
	''' assigned. The text fields start as "" so the SQL builders never concatenate Nothing.
	''' </summary>
	Public Sub New()
		MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mcodEquipamento = ""
        mcaEPI = ""
        mChaveAlteracao = ""
		Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' SuppressFinalize follows the cleanup because this class declares no finalizer of its own
	''' that needs to run.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted. Both Dispose paths close the recordset and release
	''' the references.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
