Option Strict Off
Option Explicit On

Friend Class o77EsoS1200RemMV
	Implements System.IDisposable
	
	'--- Fim Declaração de Bibliotecas
	
	
	'------------------------------------------------------------------------------------------------------------
	'Nome da classe: o77EsoS1200RemMV
	'Gerada em.....: 02/05/2018 10:00:25
	'------------------------------------------------------------------------------------------------------------
	
	'Constantes da classe
	Private Const ctObj As String = "o77EsoS1200RemMlVinc"
	
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	Private mTipoBanco As Short
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mOutrRemTpInsc As Short
	Private mOutrRemNrInsc As String
	Private mOutrRemVlrRemunOE As Double
	Private mCodCateg As String
	
	Public Property CodCateg() As String
		Get
			CodCateg = mCodCateg
		End Get
		Set(ByVal pValor As String)
			
			mCodCateg = pValor
			
		End Set
	End Property
	
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal pValor As Object)
			
			mDataGeracao = pValor
			
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal pValor As String)
			
			mHoraGeracao = pValor
			
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal pValor As String)
			
			mCodEmpresa = pValor
			
		End Set
	End Property
	
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal pValor As Integer)
			
			mCompetencia = pValor
			
		End Set
	End Property
	
	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal pValor As String)
			
			mcpfTrab = pValor
			
		End Set
	End Property
	
	Public Property OutrRemTpInsc() As Short
		Get
			OutrRemTpInsc = mOutrRemTpInsc
		End Get
		Set(ByVal pValor As Short)
			
			mOutrRemTpInsc = pValor
			
		End Set
	End Property
	
	Public Property OutrRemNrInsc() As String
		Get
			OutrRemNrInsc = mOutrRemNrInsc
		End Get
		Set(ByVal pValor As String)
			
			mOutrRemNrInsc = pValor
			
		End Set
	End Property
	
	Public Property OutrRemVlrRemunOE() As Double
		Get
			OutrRemVlrRemunOE = mOutrRemVlrRemunOE
		End Get
		Set(ByVal pValor As Double)
			
			mOutrRemVlrRemunOE = pValor
			
		End Set
	End Property
	
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			' The setter also sets mTotalSet to True, so assigning a connection switches MontaSet
			' to loading the whole report. To load one key, set TotalSet to False after BDConexao,
			' not before. The new Connection created on the line below is replaced at once by the
			' caller's object.
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	
	'Erro retornado pelos métodos da classe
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
	''' Retorno after the call: 0 means a row was loaded into the properties, 1 means no row
	''' matched, 2 means an error was shown to the user.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo MontaSet_Err
		
		Dim lErrosRTN As Short
		
		Dim mSql As String
		mSql = ""
		
		
		'Verifica se a conexão é nula
		If mCnx Is Nothing Then
			lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Inclusão 001
		' Verifica se a tabela trabalhada é uma tabela customizada sobre a qual o sistema não irá trabalhar.
		' Define a variável mTipoBanco como -1 para travar qualquer ação do método localmente.
		If mTipoBanco = -1 Then
			lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		' Fim 001
		
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		' The statement uses the markers @ (date), $[...] (text), % (integer) and # (decimal).
		' CR_Traduz turns these into SQL for the connected database, so the markers must stay
		' around each value.
		mSql = "SELECT * FROM ESO_S1200_REMUN_OUTR_REM_MV"
		mSql = mSql & " WHERE "
		'UPGRADE_WARNING: Couldn't resolve default property of object mDataGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mSql = mSql & " DataGeracao = @" & mDataGeracao
		mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
		mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		
		' With mTotalSet False, all seven key fields filter to at most one row. With it True, only
		' the first five filter and the rows come ordered by OutrRemTpInsc and OutrRemNrInsc,
		' ready for LeProximo to walk through.
		If mTotalSet = False Then
			mSql = mSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
			mSql = mSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
		Else
			mSql = mSql & " Order By OutrRemTpInsc, OutrRemNrInsc ASC"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSql) Then
				'UPGRADE_WARNING: Bug no MS while apresentado com chave "Couldn't resolve default property of Object Missing.Value" se correção é possível. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6D7AFDBB-88D2-475D-88AE-6D1ADA112EC4"'
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		'Verifica se tem registro no BDSet
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			'Move dados para as propriedades
			sMoveDados()
		End If
		
		Exit Sub
		
MontaSet_Err: 
		
		lErrosRTN = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Returns True only when a row with all seven key fields exists. The result is also kept in
	''' mChaveExiste for Salva, and Retorno is not changed. mBuscaChave becomes True only if the
	''' query actually ran.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo BuscaChave_Err
		
		Dim lErrosRTN As Short
		
		Dim mSql As String
		mSql = ""
		
		mBuscaChave = False
		BuscaChave = False
		
		'Verifica se a conexão é nula
		If mCnx Is Nothing Then
			lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		' Inclusão 001
		' Verifica se a tabela trabalhada é uma tabela customizada sobre a qual o sistema não irá trabalhar.
		' Define a variável mTipoBanco como -1 para travar qualquer ação do método localmente.
		If mTipoBanco = -1 Then
			lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		' Fim 001
		
		mSql = "SELECT * FROM ESO_S1200_REMUN_OUTR_REM_MV"
		mSql = mSql & " WHERE "
		'UPGRADE_WARNING: Couldn't resolve default property of object mDataGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mSql = mSql & " DataGeracao = @" & mDataGeracao
		mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
		mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSql = mSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
		mSql = mSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
		
		Dim mDsetLocal As ADODB.Recordset
		With CR77Lib.oSQL
			If .CR_Traduz(mSql) Then
				'UPGRADE_WARNING: Bug no MS while apresentado com chave "Couldn't resolve default property of Object Missing.Value" se correção é possível. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6D7AFDBB-88D2-475D-88AE-6D1ADA112EC4"'
				mDsetLocal = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo BuscaChaveFim
			End If
		End With
		
		If mDsetLocal.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
BuscaChaveFim: 
		'UPGRADE_NOTE: Object mDsetLocal may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		FechaRecordset(mDsetLocal)
		mDsetLocal = Nothing
		Exit Function
		
BuscaChave_Err: 
		
		lErrosRTN = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		
		mBuscaChave = False
		BuscaChave = False
		
		Resume BuscaChaveFim
		
	End Function
	
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo Salva_Err
		
		Dim lErrosRTN As Short
		
		Dim mInserindo As Short ' 1 - Sim, 0 - Nao
		
		Dim mSql As String
		mSql = ""
		
		'Verifica se ja foi feita a chamada ao método de BuscaChave
		If mBuscaChave = False Then
			lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' pModo 1 means insert and needs the key to be absent (error 45 otherwise). Any other
		' pModo means update and needs the key to be present (error 15 otherwise).
		If mChaveExiste = False Then
			If pModo <> 1 Then
				lErrosRTN = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				mInserindo = 1
			End If
		Else
			If pModo = 1 Then
				lErrosRTN = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else
				mInserindo = 0
			End If
		End If
		
Salva_Grava: 
		If mInserindo = 1 Then
			
			mSql = "INSERT INTO ESO_S1200_REMUN_OUTR_REM_MV("
			mSql = mSql & "DataGeracao,"
			mSql = mSql & "HoraGeracao,"
			mSql = mSql & "CodEmpresa,"
			mSql = mSql & "Competencia,"
			mSql = mSql & "cpfTrab,"
			mSql = mSql & "OutrRemTpInsc,"
			mSql = mSql & "OutrRemNrInsc,"
			mSql = mSql & "OutrRemVlrRemunOE,"
			mSql = mSql & "CodCateg)"
			mSql = mSql & " VALUES ("
			
			' An empty or blank DataGeracao is stored as NULL on insert. The WHERE clauses in the
			' other statements have no such branch and always emit "@" followed by the value.
			If Trim(mDataGeracao) = "" Then
				mSql = mSql & "NULL,"
			Else
				'UPGRADE_WARNING: Couldn't resolve default property of object mDataGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				mSql = mSql & "@" & mDataGeracao & ","
			End If
			
			mSql = mSql & "$[" & mHoraGeracao & "],"
			mSql = mSql & "$[" & mCodEmpresa & "],"
			mSql = mSql & "%" & CStr(mCompetencia) & ","
			mSql = mSql & "$[" & mcpfTrab & "],"
			mSql = mSql & "%" & CStr(mOutrRemTpInsc) & ","
			mSql = mSql & "$[" & mOutrRemNrInsc & "],"
			' CStr follows the current culture. For example, 1500.5 becomes "1500,5" under a
			' comma-decimal culture, and that text goes into the SQL after the "#" marker.
			mSql = mSql & "#" & CStr(mOutrRemVlrRemunOE) & ","
			mSql = mSql & "$[" & mCodCateg & "])"
		Else
			
			' Only OutrRemVlrRemunOE and CodCateg are changed. The seven key fields pick the row,
			' so changing a key property before an update targets a different row rather than
			' renaming this one.
			mSql = "UPDATE ESO_S1200_REMUN_OUTR_REM_MV SET "
			
			mSql = mSql & "OutrRemVlrRemunOE = #" & CStr(mOutrRemVlrRemunOE) & ","
				mSql = mSql & "CodCateg =$[" & mCodCateg & "]"
			mSql = mSql & " WHERE "
			'UPGRADE_WARNING: Couldn't resolve default property of object mDataGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mSql = mSql & " DataGeracao = @" & mDataGeracao
			mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
			mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
			mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
			mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
			mSql = mSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
			mSql = mSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSql) Then
				'UPGRADE_WARNING: Bug no MS while apresentado com chave "Couldn't resolve default property of Object Missing.Value" se correção é possível. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6D7AFDBB-88D2-475D-88AE-6D1ADA112EC4"'
				mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			Else
				lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
Salva_Fim: 
		Exit Sub
		
Salva_Err: 
		
		' When the error dialog returns Retry, execution jumps back to Salva_Grava. The SQL is
		' rebuilt from the current fields and run again with the same insert/update choice; the
		' key check is not repeated.
		If CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)) = vbRetry Then
			Resume Salva_Grava
		End If
		
		mRetorno = 2
		Resume Salva_Fim
		
	End Sub
	''' <summary>
	''' Copies the current row into the fields. A NULL column becomes "" for text or 0 for numbers,
	''' so callers cannot tell a NULL from an empty value.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo MoveDados_Err
		
		Dim lErrosRTN As Short
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(DataGeracao).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().DataGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(HoraGeracao).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().HoraGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(CodEmpresa).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().CodEmpresa. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(Competencia).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().Competencia. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(cpfTrab).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().cpfTrab. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(OutrRemTpInsc).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("OutrRemTpInsc").Value) Then
			mOutrRemTpInsc = 0
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().OutrRemTpInsc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mOutrRemTpInsc = mDset.Fields("OutrRemTpInsc").Value
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(OutrRemNrInsc).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("OutrRemNrInsc").Value) Then
			mOutrRemNrInsc = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().OutrRemNrInsc. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mOutrRemNrInsc = CStr(mDset.Fields("OutrRemNrInsc").Value)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(OutrRemVlrRemunOE).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("OutrRemVlrRemunOE").Value) Then
			mOutrRemVlrRemunOE = 0
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().OutrRemVlrRemunOE. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mOutrRemVlrRemunOE = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("OutrRemVlrRemunOE").Value)
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object mDset(CodCateg).Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodCateg").Value) Then
			mCodCateg = ""
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object mDset().CodCateg. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			mCodCateg = mDset.Fields("CodCateg").Value
		End If
		
		mRetorno = 0
		Exit Sub
		
MoveDados_Err: 
		lErrosRTN = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes by the seven key fields without a prior BuscaChave, connection check or mTipoBanco
	''' check. A key that matches no row is not an error in SQL, so Retorno is still 0.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo Exclui_Err
		
		Dim lErrosRTN As Short
		
		Dim mSql As String
		mSql = "DELETE FROM ESO_S1200_REMUN_OUTR_REM_MV"
		mSql = mSql & " WHERE "
		'UPGRADE_WARNING: Couldn't resolve default property of object mDataGeracao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		mSql = mSql & " DataGeracao = @" & mDataGeracao
		mSql = mSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		mSql = mSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
		mSql = mSql & " AND cpfTrab =$[" & mcpfTrab & "]"
		mSql = mSql & " AND OutrRemTpInsc = %" & CStr(mOutrRemTpInsc)
		mSql = mSql & " AND OutrRemNrInsc =$[" & mOutrRemNrInsc & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(mSql) Then
				'UPGRADE_WARNING: Bug no MS while apresentado com chave "Couldn't resolve default property of Object Missing.Value" se correção é possível. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6D7AFDBB-88D2-475D-88AE-6D1ADA112EC4"'
				mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
			Else
				lErrosRTN = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		
Exclui_Err: 
		
		lErrosRTN = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	
	
	''' <summary>
	''' A failed MoveNext is reported and gives Retorno 2; reaching the end of the set gives
	''' Retorno 1.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If Err.Number <> 0 Then
			Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: LeProximo", 0)
			mRetorno = 2
			Exit Sub
		End If
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		sMoveDados()
		
	End Sub
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	''' <summary>
	''' Closes the recordset if open and drops the references. The connection is not closed here, and the
	''' connection stays usable by whoever passed it in.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' mTipoBanco starts at -1, which makes MontaSet and BuscaChave refuse to run (error 1020)
		' until BDClasse is given another value. Exclui and Salva do not check this value.
		mTipoBanco = -1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mOutrRemNrInsc = ""
		mCodCateg = ""
		Class_Initialize_VB6()
	End Sub
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
