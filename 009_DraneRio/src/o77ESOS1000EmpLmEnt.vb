' Maps rows of table ESO_S1000_TAB_EMPR_LIMENT to fields, and reads, inserts, updates and deletes
' them through an ADODB connection supplied by the caller. Each statement is built as text with a
' prefix per value kind (@ for the date, $[ ] for strings, % for Short, # for Double). It is
' passed to CR77Lib.oSQL.CR_Traduz, and only the generated text runs, and only when that call
' returns True. MontaSet opens a cursor for one date, hour, company and branch and loads its first
' row, LeProximo walks the remaining rows, and both fill the fields through sMoveDados. Salva
' needs a prior BuscaChave on the full key, whose flags decide between INSERT and UPDATE. Results
' are read from Retorno: 0 done, 1 no row or end of cursor, 2 error.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary

Friend Class o77ESOS1000EmpLmEnt
	Implements IDisposable
	'ARQUIVO: o77ESOS1000EmpLmEnt.CLS
	
	Private Const ctObj As String = "o77ESOS1000EmpLmEnt"
	
	'Variaveis de erro da classe
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave's query has run. Salva stops with error 1024 while it is False,
    ''' and BuscaChave clears it at its start and on every failure.
    ''' </summary>
    Private mBuscaChave As Boolean
	
	'Conexao para o banco de dados e retorno do objeto
    Private mCnx As Connection
    ''' <summary>
    ''' Cursor opened by MontaSet and advanced by LeProximo. BuscaChave queries into its own local
    ''' recordset, so this position is left where it was.
    ''' </summary>
    Private mDset As Recordset
    ''' <summary>
    ''' Outcome of the last call: 0 done, 1 no row or past the last row, 2 error already reported
    ''' through oErr.
    ''' </summary>
    Private mRetorno As Short
	
	'Cursor total?
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Assigned through BDClasse. The constructor sets it to -1, and MontaSet and BuscaChave stop
    ''' with error 1020 while it still holds -1.
    ''' </summary>
    Private mTipoBanco As Short
	
	'Tabela ESO_S1000_TAB_EMPR_LIMENT
	Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mNroOcorrencia As Short
    Private mideSubteto As Short
    Private mvalsubteto As Double
    Private midMaior As Short
    Private mChaveAlteracao As String


	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property
	
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property
	
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property
	
	Public Property NroOcorrencia() As Short
		Get
			NroOcorrencia = mNroOcorrencia
		End Get
		
		Set(ByVal Value As Short)
			mNroOcorrencia = Value
		End Set
	End Property
	
	Public Property ideSubteto() As Short
		Get
			ideSubteto = mideSubteto
		End Get
		
		Set(ByVal Value As Short)
			mideSubteto = Value
		End Set
	End Property
	
	Public Property valsubteto() As Double
		Get
			valsubteto = mvalsubteto
		End Get
		
		Set(ByVal Value As Double)
			mvalsubteto = Value
		End Set
	End Property
	
	Public Property idMaior() As Short
		Get
			idMaior = midMaior
		End Get
		
		Set(ByVal Value As Short)
			midMaior = Value
		End Set
	End Property
	
	Public Property ChaveAlteracao() As String
		Get
			ChaveAlteracao = mChaveAlteracao
		End Get
		
		Set(ByVal Value As String)
			mChaveAlteracao = Value
		End Set
	End Property
	
	Public Property BDConexao() As Connection
		Get
			BDConexao = mCnx
		End Get
		
		Set(ByVal Value As Connection)
			' The caller's connection replaces the one just created, so the object shares the
			' connection rather than owning it.
			mCnx = New ADODB.Connection
			mCnx = Value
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
	''' Filters on four of the five key columns and leaves out NroOcorrencia, so the cursor can hold
	''' several occurrences of one generation. Example: two stored occurrences give Retorno 0 with
	''' whichever row the database returns first. One LeProximo loads the other row, and a second
	''' LeProximo gives Retorno 1.
	''' </summary>
	Public Sub MontaSet()
		
		Dim SQL As String = ""
		Dim oSQL As CRSql80.CRSql
		
		On Error GoTo MontaErr
		
        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 : Exit Sub
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2 : Exit Sub
        End If

        ' Any earlier cursor is passed to FechaRecordset and released before a new recordset takes
        ' its place, so repeated MontaSet calls reuse a single field.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        SQL = "SELECT * FROM ESO_S1000_TAB_EMPR_LIMENT"
        SQL = SQL & " WHERE "
        SQL = SQL & " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & mNroFilial
		
		
		oSQL = CR77Lib.oSQL

        ' When translation fails, the message and the generated text are reported with code 1019
        ' and nothing is executed.
        If oSQL.CR_Traduz(SQL, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2 : Exit Sub
        End If

        oSQL = Nothing

        ' An empty result leaves the fields holding the filter values the caller set, and Retorno
        ' becomes 1.
        If mDset.EOF Then mRetorno = 1 : Exit Sub

        sMoveDados()
		
		Exit Sub
		
MontaErr: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Checks whether a row exists for all five key columns and stores the answer in mChaveExiste
	''' and mBuscaChave for Salva. The return value mirrors mChaveExiste. It changes neither Retorno
	''' nor the loaded fields.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		Dim SQL As String = ""
		Dim oSQL As CRSql80.CRSql
		Dim Dset As ADODB.Recordset
		
		On Error GoTo BuscaErr
		
		
        ' Cleared first, so every early exit (no connection, BDClasse not set, failed translation
        ' or a raised error) leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If


        SQL = "SELECT * FROM ESO_S1000_TAB_EMPR_LIMENT"
        SQL = SQL & " WHERE "
        SQL = SQL & " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & mNroFilial
        SQL = SQL & " AND NroOcorrencia = %" & mNroOcorrencia


        oSQL = CR77Lib.oSQL

        If oSQL.CR_Traduz(SQL, False) Then
            Dset = mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            ' Jumping straight to BuscaSai skips setting mBuscaChave, so a translation failure
            ' counts as no lookup at all.
            GoTo BuscaSai
        End If


        oSQL = Nothing

        If Dset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True

        End If

        ' Reached only after the query has run, whatever EOF turned out to be.
        mBuscaChave = True
		
BuscaSai: 
        FechaRecordset(Dset)
        Dset = Nothing
		
		Exit Function
		
BuscaErr: 
		oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		' The error path also ends at BuscaSai, so the local recordset goes through FechaRecordset
		' on every exit.
		Resume BuscaSai
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update, and the request must
	''' match the last BuscaChave result. Example: key not found with pModo 1 gives lModo 1 and an
	''' INSERT. Key found with pModo 0 gives lModo 0 and an UPDATE. Key found with pModo 1 reports
	''' error 15, and key not found with pModo 0 reports error 45; both set Retorno 2 before any SQL
	''' is built.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
        Dim SQL As String = ""
        Dim oSQL As CRSql80.CRSql
        Dim lModo As Short

        On Error GoTo SalvaErr


        If mBuscaChave = False Then
            oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2 : Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                lModo = 1
            Else
                oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2 : Exit Sub
            End If
        Else
            If pModo = 1 Then
                oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2 : Exit Sub
            Else
                lModo = 0
            End If
        End If


        'Monta o comando insert/udpate
        If lModo = 1 Then
            SQL = "INSERT INTO ESO_S1000_TAB_EMPR_LIMENT("
            SQL = SQL & "DataGeracao,"
            SQL = SQL & "HoraGeracao,"
            SQL = SQL & "CodEmpresa,"
            SQL = SQL & "NroFilial,"
            SQL = SQL & "NroOcorrencia,"
            SQL = SQL & "ideSubteto,"
            SQL = SQL & "valsubteto,"
            SQL = SQL & "idMaior,"
            SQL = SQL & "ChaveAlteracao)"
            SQL = SQL & " VALUES ("

            ' A blank date, which is what sMoveDados stores for a NULL column, is written as NULL
            ' instead of as a prefixed empty value.
            If Trim(mDataGeracao) = "" Then
                SQL = SQL & "NULL,"
            Else
                SQL = SQL & "@" & mDataGeracao & ","
            End If


            SQL = SQL & "$[" & mHoraGeracao & "],"
            SQL = SQL & "$[" & mCodEmpresa & "],"
            SQL = SQL & "%" & mNroFilial & ","
            SQL = SQL & "%" & mNroOcorrencia & ","
            SQL = SQL & "%" & mideSubteto & ","
            SQL = SQL & "#" & mvalsubteto & ","
            SQL = SQL & "%" & midMaior & ","
            SQL = SQL & "$[" & mChaveAlteracao & "])"

        Else
            ' Only the four non-key columns are changed. The five key columns form the WHERE
            ' filter, so a row keeps its key here.
            SQL = "UPDATE ESO_S1000_TAB_EMPR_LIMENT SET "
            SQL = SQL & "ideSubteto = %" & mideSubteto & ","
            SQL = SQL & "valsubteto = #" & mvalsubteto & ","
            SQL = SQL & "idMaior = %" & midMaior & ","
            SQL = SQL & "ChaveAlteracao =$[" & mChaveAlteracao & "]"

            SQL = SQL & " WHERE "
            SQL = SQL & " DataGeracao = @" & mDataGeracao
            SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            SQL = SQL & " AND NroFilial = %" & mNroFilial
            SQL = SQL & " AND NroOcorrencia = %" & mNroOcorrencia
        End If

        oSQL = CR77Lib.oSQL

        If oSQL.CR_Traduz(SQL, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado, , -1)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2 : Exit Sub
        End If

        oSQL = Nothing

        mRetorno = 0
SalvaSai:

        Exit Sub

SalvaErr:

        ' If CR_ExibeErros returns vbRetry, Resume repeats the statement that raised the error.
        ' Any other answer sets Retorno 2 and leaves through SalvaSai.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = vbRetry Then
            Resume
        End If

        mRetorno = 2
        Resume SalvaSai

    End Sub
	
    ''' <summary>
    ''' Copies the current cursor row into the fields. NULL columns become "" for text and the date,
    ''' and 0 for numbers, so later SQL building always has a value to concatenate. valsubteto
    ''' passes through oLib.CR_fFormataValor before it is stored.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo MoveErr

        ' Both guards report 1, so callers see a missing row the same way as an empty MontaSet
        ' result.
        If mDset Is Nothing Then mRetorno = 1 : Exit Sub
        If mDset.EOF Then mRetorno = 1 : Exit Sub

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


        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("NroOcorrencia").Value) Then
            mNroOcorrencia = 0
        Else
            mNroOcorrencia = mDset.Fields("NroOcorrencia").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("ideSubteto").Value) Then
            mideSubteto = 0
        Else
            mideSubteto = mDset.Fields("ideSubteto").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("valsubteto").Value) Then
            mvalsubteto = 0
        Else
            mvalsubteto = oLib.CR_fFormataValor(mDset.Fields("valsubteto").Value)
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("idMaior").Value) Then
            midMaior = 0
        Else
            midMaior = mDset.Fields("idMaior").Value
        End If


        If VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If


        mRetorno = 0

        Exit Sub

MoveErr:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub
	
	''' <summary>
	''' Deletes by the full five-column key without needing BuscaChave first. Retorno 0 means the
	''' statement ran, not that a row matched.
	''' </summary>
	Public Sub Exclui()
        Dim SQL As String = ""
        Dim oSQL As CRSql80.CRSql

        On Error GoTo ExcluiErr

        SQL = "DELETE FROM ESO_S1000_TAB_EMPR_LIMENT"
        SQL = SQL & " WHERE "
        SQL = SQL & " DataGeracao = @" & mDataGeracao
        SQL = SQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SQL = SQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SQL = SQL & " AND NroFilial = %" & mNroFilial
        SQL = SQL & " AND NroOcorrencia = %" & mNroOcorrencia
        oSQL = CR77Lib.oSQL

        If oSQL.CR_Traduz(SQL, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado, , -1)
        Else
            oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2 : Exit Sub
        End If

        oSQL = Nothing

        mRetorno = 0

        Exit Sub

ExcluiErr:

        oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the MontaSet cursor and loads the next row through sMoveDados, which sets Retorno.
    ''' Stepping past the last row sets Retorno 1, as does calling this before any MontaSet.
    ''' </summary>
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1 : Exit Sub
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1 : Exit Sub
            Else
                sMoveDados()
            End If
        End If


    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub


    ''' <summary>
    ''' Closes the recordset and drops the references. The connection belongs to the caller and is not closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub


    ''' <summary>
    ''' mTipoBanco -1 marks the database kind as unset until BDClasse is assigned, which blocks
    ''' MontaSet and BuscaChave until then.
    ''' </summary>
    Public Sub New()

        'Inicia as variaveis de controle de erro da classe
        mChaveExiste = False
        mBuscaChave = False

        'Conexao para o banco de dados e retorno do objeto
        mCnx = Nothing
        mDset = Nothing

        'Valores default da classe
        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mChaveAlteracao = ""

        Class_Initialize_VB6()

    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' disposing is not tested, so the same cleanup runs on every call.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
