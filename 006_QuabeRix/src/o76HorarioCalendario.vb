' Reads and writes rows of RGL_HORARIO_CALENDARIO, keyed by company code, group code and day. It
' also reads or sets the color stored for each occurrence type in RGL_CALENDARIO_CORES. The caller
' assigns BDConexao and BDClasse and fills the key properties. MontaSet then opens a day range and
' sMoveDados copies its first row into the properties, LeProximo advances through it, and Salva
' and Exclui act on the current property values. Each query is built as text with $[, @ and %
' markers and passed to CR77Lib.oSQL.CR_Traduz, and it is run only if that call returns True.
Option Strict Off
Option Explicit On

Imports ADODB

Friend Class o76HorarioCalendario
	Implements IDisposable
	
	'
	'DESCRICAO:   Classe que controla a tabela  RGL_HORARIO_CALENDARIO
	'
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and walked by LeProximo; sMoveDados copies its current row into
	''' the key and TipoOcorrencia fields.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno: 0 success, 1 no row or past the last row, 2 error already shown
	''' to the user; GetCorDia and SetCorDia never change it.
	''' </summary>
	Private mRetorno As Short
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' New sets this to -1, and MontaSet refuses to run while it still holds -1, so BDClasse must
	''' be assigned before the first query.
	''' </summary>
	Private mTipoBanco As Short
	
	Private mCodEmpresa As String
	Private mCodGrupo As String
	''' <summary>
	''' Kept as Object so it can hold the database day value, or an empty string when sMoveDados
	''' reads a null day.
	''' </summary>
	Private mData As Object
	Private mTipoOcorrencia As Short
	
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
	Public Property CodGrupo() As String
		Get
            CodGrupo = mCodGrupo
		End Get
        Set(ByVal Value As String)
            mCodGrupo = Value
        End Set
	End Property
	Public Property Data() As Object
		Get
            Data = mData
		End Get
        Set(ByVal Value As Object)
            mData = Value
        End Set
	End Property
	Public Property TipoOcorrencia() As Short
		Get
            TipoOcorrencia = mTipoOcorrencia
		End Get
		Set(ByVal Value As Short)
			mTipoOcorrencia = Value
		End Set
	End Property
	
	'Implementacao das rotinas comuns e obrigatorias
	
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
			mCnx = Value
			mTotalSet = True
		End Set
	End Property
	Public ReadOnly Property Retorno() As Short
		Get
			'PROPRIEDADE READ-ONLY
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
	''' Opens every row for the current CodEmpresa and CodGrupo whose Dia lies between pDataI and
	''' pDataF, both ends included, and loads the first one into the properties. On success Retorno
	''' is the 0 set by sMoveDados, since this method never sets 0 itself.
	''' </summary>
	Public Sub MontaSet(ByVal pDataI As Object, ByVal pDataF As Object)
		On Error GoTo TrataErro
        Dim mSQLGerado As String = ""
		
		'Verifica se foi passada uma conexão na instancia
		If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", MessageBoxIcon.Error, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		
		If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", MessageBoxIcon.Error, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Each call replaces any set left by an earlier call, so LeProximo walks only the latest
		' range.
		mDset = Nothing
        mDset = New ADODB.Recordset
		
		mSQLGerado = "SELECT *" & " FROM RGL_HORARIO_CALENDARIO"
		mSQLGerado = mSQLGerado & " WHERE "
		mSQLGerado = mSQLGerado & " CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLGerado = mSQLGerado & " AND CodGrupo =$[" & mCodGrupo & "]"
        ' The two bounds are joined as text after the @ marker, so their string form is what
        ' CR_Traduz receives.
        mSQLGerado = mSQLGerado & (" AND Dia >=  " & "@" & pDataI & " AND Dia <= " & "@" & pDataF)
		
        With CR77Lib.oSQL
            If .CR_Traduz(mSQLGerado, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
		
		
		' An empty range returns 1 without touching the properties, so they still hold the key
		' values used for the query.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
TrataErro: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MessageBoxIcon.Error, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Writes the row for CodEmpresa, CodGrupo and Data: a lookup first decides between an insert
	''' when no row exists and an update of TipoOcorrencia when one does. Retorno becomes 0 only
	''' after the write command has run.
	''' </summary>
	Public Sub Salva()
		On Error GoTo TrataErro
        Dim mSQLGerado As String
		
		mSQLGerado = "SELECT *" & " FROM RGL_HORARIO_CALENDARIO"
		mSQLGerado = mSQLGerado & " WHERE CodEmpresa =$[" & mCodEmpresa & "]"
		mSQLGerado = mSQLGerado & " AND CodGrupo =$[" & mCodGrupo & "]"
		mSQLGerado = mSQLGerado & (" AND Dia = " & "@" & mData)
		
        Dim mModo As Short
		Dim mRst As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(mSQLGerado, False) Then
                mRst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: BuscaChave", 0)
                mRetorno = 2
                GoTo Fim
            End If
        End With
		
		' 1.2.VERIFICAR SE JÁ EXISTE
		If Not mRst.EOF Then
			' mModo 0 means update and 1 means insert; it is fixed before Laco so that a retry
			' repeats the same kind of write.
			mModo = 0
		Else
			mModo = 1
		End If
		
Laco: 
		If mModo = 1 Then
            mSQLGerado = "INSERT INTO RGL_HORARIO_CALENDARIO("
            mSQLGerado = mSQLGerado & "CodEmpresa,"
            mSQLGerado = mSQLGerado & "CodGrupo,"
            mSQLGerado = mSQLGerado & "Dia,"
            mSQLGerado = mSQLGerado & "TipoOcorrencia)"
            mSQLGerado = mSQLGerado & " VALUES ("
            mSQLGerado = mSQLGerado & "$[" & mCodEmpresa & "],"
            mSQLGerado = mSQLGerado & "$[" & mCodGrupo & "],"
            mSQLGerado = mSQLGerado & ("@" & mData & ",")
            mSQLGerado = mSQLGerado & "%" & mTipoOcorrencia & ")"
        Else
			' Alteracao
            mSQLGerado = "UPDATE RGL_HORARIO_CALENDARIO"
            mSQLGerado = mSQLGerado & " SET TipoOcorrencia=%" & mTipoOcorrencia
            mSQLGerado = mSQLGerado & " WHERE CodEmpresa =$[" & mCodEmpresa & "]"
            mSQLGerado = mSQLGerado & " AND CodGrupo =$[" & mCodGrupo & "]"
            mSQLGerado = mSQLGerado & (" AND Dia = " & "@" & mData)
        End If
		
        With CR77Lib.oSQL
            If .CR_Traduz(mSQLGerado, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: Salva", 0)
                mRetorno = 2
                GoTo Fim
            End If
        End With
		
		mRetorno = 0
		
Fim: 
		mRst = Nothing
		
		Exit Sub
		
TrataErro: 
		' If the error dialog returns retry, control goes back to Laco and the write is rebuilt
		' and rerun without repeating the lookup; otherwise Retorno becomes 2 and the lookup set
		' is released at Fim.
		If (CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MessageBoxIcon.Error, "Método: Salva", 0) = vbRetry) Then
			Resume Laco
		End If
		
		mRetorno = 2
		Resume Fim
	End Sub
	
    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning nulls into an empty string for the
    ''' codes and the day and into 0 for TipoOcorrencia; for example, a row whose TipoOcorrencia is
    ''' null leaves TipoOcorrencia at 0. It relies on MontaSet or LeProximo having positioned the
    ''' set.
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

        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If

        If IsDBNull(mDset.Fields("CodGrupo").Value) Then
            mCodGrupo = ""
        Else
            mCodGrupo = CStr(mDset.Fields("CodGrupo").Value)
        End If

        If IsDBNull(mDset.Fields("dia").Value) Then
            mData = ""
        Else
            mData = mDset.Fields("dia").Value
        End If

        If IsDBNull(mDset.Fields("TipoOcorrencia").Value) Then
            mTipoOcorrencia = 0
        Else
            mTipoOcorrencia = CShort(mDset.Fields("TipoOcorrencia").Value)
        End If

        mRetorno = 0

        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MessageBoxIcon.Error, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Looks up the color stored for occurrence type pTipo, and a missing row yields &amp;HC0C0C0.
    ''' If the query cannot be built or an error occurs, the function ends without assigning a value
    ''' and so returns the Integer default 0.
    ''' </summary>
    Public Function GetCorDia(ByVal pTipo As Short) As Integer
        On Error GoTo TrataErro
        Dim mSQL As String = ""
        mSQL = "SELECT CodigoDaCor FROM RGL_CALENDARIO_CORES"
        mSQL = mSQL & " WHERE TipoDaCor=" & "%" & pTipo

        Dim mRst As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mRst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: GetCorDia", 0)
                GoTo Fim
            End If
        End With

        If mRst.EOF = True Then
            GetCorDia = &HC0C0C0
        Else
            GetCorDia = CInt(mRst.Fields("CodigoDaCor").Value)
        End If

Fim:
        mRst = Nothing

        Exit Function

TrataErro:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: GetCorDia")
        Resume Fim
    End Function
	
	''' <summary>
	''' Stores pCor for pTipo by updating the existing row or inserting a new one. Retorno is left
	''' unchanged, so failures reach the user only through the error routines.
	''' </summary>
	Public Sub SetCorDia(ByVal pTipo As Short, ByVal pCor As Integer)
		On Error GoTo TrataErro
		
        Dim mSQL As String = ""
		mSQL = "SELECT CodigoDaCor FROM RGL_CALENDARIO_CORES"
		mSQL = mSQL & " WHERE TipoDaCor=" & "%" & pTipo
		
		Dim mRst As ADODB.Recordset
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mRst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: SetCorDia", 0)
                GoTo Fim
            End If
        End With
		
		
		If Not mRst.EOF Then
            mSQL = "UPDATE  RGL_CALENDARIO_CORES"
            mSQL = mSQL & " SET CodigoDaCor=" & "%" & pCor
            mSQL = mSQL & " WHERE TipoDaCor=" & "%" & pTipo
        Else
            ' The insert names no columns, so it depends on the table's column order being type
            ' first, then color.
            mSQL = "INSERT INTO  RGL_CALENDARIO_CORES VALUES ("
            mSQL = mSQL & "%" & pTipo & "," & "%" & pCor & ")"
        End If

        'Executar o comando SQL
        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: SetCorDia", 0)
            End If
        End With

Fim: 
		mRst = Nothing
		
		Exit Sub
		
TrataErro: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: SetCorDia")
		Resume Fim
	End Sub

    ''' <summary>
    ''' Deletes every row of the current CodEmpresa and CodGrupo whose Dia runs from pDataI to
    ''' pDataF inclusive, using the same range test as MontaSet.
    ''' </summary>
    Public Sub Exclui(ByVal pDataI As Object, ByVal pDataF As Object)
        On Error GoTo TrataErro
        Dim mSQLGerado As String = ""

        mSQLGerado = "DELETE FROM RGL_HORARIO_CALENDARIO"
        mSQLGerado = mSQLGerado & " WHERE "
        mSQLGerado = mSQLGerado & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSQLGerado = mSQLGerado & " AND CodGrupo =$[" & mCodGrupo & "]"
        mSQLGerado = mSQLGerado & (" AND Dia >= " & "@" & pDataI & " AND Dia <=" & "@" & pDataF)

        With CR77Lib.oSQL
            If .CR_Traduz(mSQLGerado, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MessageBoxIcon.Error, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MessageBoxIcon.Error, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
	
	''' <summary>
	''' Advances the set opened by MontaSet and loads the new row; Retorno 1 means there is no set
	''' or the end has been passed. Under Resume Next, errors here are skipped and not reported.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
	End Sub
	
	
	'Inicia as variaveis de Classe
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	
	''' <summary>
	''' Releases only the recordset; the connection supplied through BDConexao is not closed here.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		
		mDset = Nothing
		
	End Sub
	
	
	''' <summary>
	''' Starts with no connection, no set and empty codes, so BDConexao, BDClasse and the key
	''' properties must be assigned before any query.
	''' </summary>
	Public Sub New()
		MyBase.New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mCodEmpresa = ""
        mCodGrupo = ""
		Class_Initialize_VB6()
	End Sub
#Region "IDisposable Support"
    ' Este código foi adicionado por Visual Basic para implementar corretamente o padrão descartável.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        ' Runs the same cleanup whether disposing is True or False.
        Call Class_Terminate_VB6()
    End Sub
#End Region
End Class
