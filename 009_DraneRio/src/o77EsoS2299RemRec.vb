' Reads and writes rows of table ESO_S2299_REMUN_REC through an in-memory record: callers fill the
' key properties, then load, check, save or delete the matching row. Every statement is built as
' text with type-prefixed placeholders and passed through CR77Lib.oSQL.CR_Traduz, and only the
' generated SQL runs on the connection given through BDConexao. MontaSet opens one row or an
' ordered set into mDset and copies the current row into the fields through sMoveDados, and
' LeProximo moves to the next row. Salva needs a prior BuscaChave, whose result decides between
' INSERT and UPDATE. Outcomes come back through Retorno: 0 success, 1 no row, 2 error already
' shown through CR77Lib.oErr.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Friend Class o77EsoS2299RemRec
	Implements IDisposable
	
	'------------------------------------------------------------------------------------
	'objeto: o77EsoS2299RemRec
	'---------------------------------------------------------
	
	'Dependencias --> CR77Lib
	
	Private Const ctObj As String = "o77EsoS2299RemRec"
	
	''' <summary>
	''' Result of the last BuscaChave: True when a row with the full six-column key was found. Salva
	''' reads it to choose UPDATE (found) or INSERT (not found), and it is not reset after a save.
	''' </summary>
	Private mChaveExiste As Boolean
	
	''' <summary>
	''' True only when the last BuscaChave query ran to completion. Salva refuses to run while it is
	''' False.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	
	''' <summary>
	''' Holds the rows opened by MontaSet between calls, so LeProximo can walk them. BuscaChave uses
	''' its own local recordset and leaves this one untouched.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno: 0 success, 1 no row or end of set, 2 error. BuscaChave does not
	''' set it.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' Chooses MontaSet's query: False fetches one row by the full key, True fetches every row for
	''' the first five key columns.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	
	''' <summary>
	''' Starts at -1 from the constructor. MontaSet and BuscaChave stop with error 1020 until
	''' BDClasse sets another value.
	''' </summary>
	Private mTipoBanco As Short
	
	
	'PROPRIEDADES DO OBJETO o77EsoS2299RemRec (VARIÁVEIS PRIVADAS)
	Private mDataGeracao As String
	''' <summary>
	''' Together with mDataGeracao, this field and the next four, through mideRecPgto, are the
	''' columns matched in every WHERE clause. A loaded row overwrites them too.
	''' </summary>
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mchvIdentificacao As String
	Private mideRecPgto As String
	''' <summary>
	''' Written with the "#" marker from CStr, and read back through CR_fFormataValor before CDbl.
	''' </summary>
	Private mvrRec As Double
	''' <summary>
	''' Kept as text. An empty or blank value becomes NULL on INSERT, while UPDATE writes NULL
	''' whenever IsDate6 rejects the value.
	''' </summary>
	Private mdtPgto As String
	Private mcodConv0 As String
	Private mcodConv1 As String
	Private mcodConv2 As String
	Private mcodConv3 As String
	Private mcodConv4 As String
	Private mcodConv5 As String
	Private mcodConv6 As String
	Private mcodConv7 As String
	Private mcodConv8 As String
	Private mcodConv9 As String
	''' <summary>
	''' Maps to the column procCSnrProcJud, not a column of the same name.
	''' </summary>
	Private mnrProcJudCSR As String
	
	
	'PROPRIEDADES PÚBLICAS DO OBJETO (SET)
	
	Public Property DataGeracao() As String
		Set(ByVal Value As String)
			mDataGeracao = Value
		End Set
		
		Get
			DataGeracao = mDataGeracao
		End Get
		
	End Property
	
	Public Property HoraGeracao() As String
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
		
		Get
			HoraGeracao = mHoraGeracao
		End Get
		
	End Property
	
	Public Property CodEmpresa() As String
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
		
		Get
			CodEmpresa = mCodEmpresa
		End Get
		
	End Property
	
	Public Property Competencia() As Integer
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
		
		Get
			Competencia = mCompetencia
		End Get
		
	End Property
	
	Public Property chvIdentificacao() As String
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
		
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		
	End Property
	
	Public Property ideRecPgto() As String
		Set(ByVal Value As String)
			mideRecPgto = Value
		End Set
		
		Get
			ideRecPgto = mideRecPgto
		End Get
		
	End Property
	
	Public Property vrRec() As Double
		Set(ByVal Value As Double)
			mvrRec = Value
		End Set
		
		Get
			vrRec = mvrRec
		End Get
		
	End Property
	
	Public Property dtPgto() As Object
		Set(ByVal Value As Object)
			mdtPgto = Value
		End Set
		
		Get
			dtPgto = mdtPgto
		End Get
		
	End Property
	
	Public Property nrProcJudCSR() As String
		Set(ByVal Value As String)
			mnrProcJudCSR = Value
		End Set
		
		Get
			nrProcJudCSR = mnrProcJudCSR
		End Get
		
	End Property
	
	Public Property codConv0() As String
		Set(ByVal Value As String)
			mcodConv0 = Value
		End Set
		
		Get
			codConv0 = mcodConv0
		End Get
		
	End Property
	
	Public Property codConv1() As String
		Set(ByVal Value As String)
			mcodConv1 = Value
		End Set
		
		Get
			codConv1 = mcodConv1
		End Get
		
	End Property
	
	Public Property codConv2() As String
		Set(ByVal Value As String)
			mcodConv2 = Value
		End Set
		
		Get
			codConv2 = mcodConv2
		End Get
		
	End Property
	
	Public Property codConv3() As String
		Set(ByVal Value As String)
			mcodConv3 = Value
		End Set
		
		Get
			codConv3 = mcodConv3
		End Get
		
	End Property
	
	Public Property codConv4() As String
		Set(ByVal Value As String)
			mcodConv4 = Value
		End Set
		
		Get
			codConv4 = mcodConv4
		End Get
		
	End Property
	
	Public Property codConv5() As String
		Set(ByVal Value As String)
			mcodConv5 = Value
		End Set
		
		Get
			codConv5 = mcodConv5
		End Get
		
	End Property
	
	Public Property codConv6() As String
		Set(ByVal Value As String)
			mcodConv6 = Value
		End Set
		
		Get
			codConv6 = mcodConv6
		End Get
		
	End Property
	
	Public Property codConv7() As String
		Set(ByVal Value As String)
			mcodConv7 = Value
		End Set
		
		Get
			codConv7 = mcodConv7
		End Get
		
	End Property
	
	Public Property codConv8() As String
		Set(ByVal Value As String)
			mcodConv8 = Value
		End Set
		
		Get
			codConv8 = mcodConv8
		End Get
		
	End Property
	
	Public Property codConv9() As String
		Set(ByVal Value As String)
			mcodConv9 = Value
		End Set
		
		Get
			codConv9 = mcodConv9
		End Get
		
	End Property
	
	
	''' <summary>
	''' Setting the connection also sets mTotalSet to True, so MontaSet returns the whole ordered
	''' set unless TotalSet = False is assigned after this property.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Set(ByVal Value As ADODB.Connection)
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
		End Set
		
		Get
			BDConexao = mCnx
		End Get
		
	End Property
	
	Public ReadOnly Property Retorno() As Short
		Get
			
			Retorno = mRetorno
			
		End Get
		
	End Property
	
	''' <summary>
	''' Assign after BDConexao, since setting the connection forces this flag back to True.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
		
	End Property
	
	''' <summary>
	''' Any value other than -1 lets MontaSet and BuscaChave go ahead. The value is not read
	''' otherwise in this class.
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
    ''' Opens the recordset for the current key and loads its first row into the fields. With
    ''' TotalSet False that is the single row whose six key columns match. With TotalSet True it is
    ''' the first of all rows sharing the first five key columns, ordered by ideRecPgto, which
    ''' LeProximo then walks.
    ''' </summary>
    Sub MontaSet()

        On Error GoTo Erro_MontaSet

        Dim mSql As String

        mSql = ""

        ' Guard: with no connection, or with the database type still -1, it reports the error and
        ' returns 2 without touching the previous recordset.
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "MontaSet", 1)

            mRetorno = 2
            Exit Sub

        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "MontaSet", 1)

            mRetorno = 2
            Exit Sub

        End If

        ' The previous set is closed and released before a new one is opened, so a second MontaSet
        ' discards the position of the first.
        FechaRecordset(mDset)
        mDset = Nothing

        mDset = New ADODB.Recordset

        'monta query
        mSql = "SELECT * FROM ESO_S2299_REMUN_REC"

        mSql = mSql & " WHERE "

        ' Each value carries a marker prefix, and "$[...]" wraps text, which CR_Traduz turns into
        ' the SQL for the target database. The same marker is used for a column in every statement
        ' of this class. For example, Competencia 5 gives " AND Competencia = %5".
        mSql = mSql & " DataGeracao = " & "@" & (mDataGeracao)
        mSql = mSql & " AND HoraGeracao =" & "$" & "[" & (mHoraGeracao) & "]"
        mSql = mSql & " AND CodEmpresa =" & "$" & "[" & (mCodEmpresa) & "]"
        mSql = mSql & " AND Competencia = " & "%" & CStr(mCompetencia)
        mSql = mSql & " AND chvIdentificacao =" & "$" & "[" & (mchvIdentificacao) & "]"

        If mTotalSet = False Then
            mSql = mSql & " AND ideRecPgto = " & "$" & "[" & (mideRecPgto) & "]"

        Else

            'monta outro set

            mSql = mSql & " ORDER BY ideRecPgto ASC"
        End If

        Dim oSql As CRSql80.CRSql
        oSql = CR77Lib.oSQL

        ' If translation fails, the message and the partial SQL are shown, and nothing is
        ' executed.
        If oSql.CR_Traduz(mSql, False) = False Then
            CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "MontaSet", 0)

            mRetorno = 2
            Exit Sub

        End If

        mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)

        oSql = Nothing

        ' An empty result returns 1 and leaves the fields with their previous values, so callers
        ' must test Retorno before reading properties.
        If mDset.EOF Then
            mRetorno = 1

            Exit Sub

        End If

        ' Copies the first row into the fields and sets Retorno to 0, or to 2 if a field read
        ' fails.
        sMoveDados()

        Exit Sub

Erro_MontaSet: 
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "MontaSet", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Checks whether a row with all six key values exists, and returns True if so. It also stores
    ''' the answer for Salva. It must be called before every Salva, because Salva trusts the stored
    ''' answer.
    ''' </summary>
    Function BuscaChave() As Boolean

        On Error GoTo Erro_BuscaChave

        ' This local recordset hides the field of the same name, so the check never closes or
        ' moves the set opened by MontaSet.
        Dim mDset As ADODB.Recordset
        Dim mSql As String

        mSql = ""

        ' Both flags are cleared first, so any early exit below leaves Salva blocked until a later
        ' check succeeds.
        mBuscaChave = False
        BuscaChave = False


        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "BuscaChave", 1)

            Exit Function

        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "BuscaChave", 1)

            Exit Function

        End If


        'monta query
        mSql = "SELECT * FROM ESO_S2299_REMUN_REC"

        mSql = mSql & " WHERE "

        mSql = mSql & " DataGeracao = " & "@" & (mDataGeracao)
        mSql = mSql & " AND HoraGeracao =" & "$" & "[" & (mHoraGeracao) & "]"
        mSql = mSql & " AND CodEmpresa =" & "$" & "[" & (mCodEmpresa) & "]"
        mSql = mSql & " AND Competencia = " & "%" & CStr(mCompetencia)
        mSql = mSql & " AND chvIdentificacao =" & "$" & "[" & (mchvIdentificacao) & "]"
        mSql = mSql & " AND ideRecPgto = " & "$" & "[" & (mideRecPgto) & "]"
        Dim oSql As CRSql80.CRSql
        oSql = CR77Lib.oSQL

        If oSql.CR_Traduz(mSql, False) = False Then
            CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "BuscaChave", 0)

            ' A translation failure skips to the cleanup label with mBuscaChave still False.
            GoTo Fecha_Recordset

        End If

        mDset = mCnx.Execute(oSql.CR_SQLGerado, , 0)

        oSql = Nothing

        If mDset.EOF Then
            mChaveExiste = False
            BuscaChave = False

        Else
            mChaveExiste = True
            BuscaChave = True

        End If
        ' Set only after the query has run, whichever way the key test went.
        mBuscaChave = True

Fecha_Recordset: 

        FechaRecordset(mDset)
        mDset = Nothing

        Exit Function

' Runtime errors are shown, the check is marked as not done, and control resumes at the label that
' closes the local recordset.
Erro_BuscaChave: 
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        Resume Fecha_Recordset

    End Function

    ''' <summary>
    ''' Writes the current field values. pModo 1 asks for a new row and any other value asks to
    ''' change an existing one. The choice is checked against the last BuscaChave: pModo 1 with the
    ''' key found fails with error 15, and pModo 2 with the key missing fails with error 45. The
    ''' other two cases give INSERT (mModoSql 1) or UPDATE (mModoSql 0).
    ''' </summary>
    Sub Salva(ByVal pModo As Short)

        On Error GoTo Erro_Salva

        Dim mSql As String

        mSql = ""

        If mBuscaChave = False Then
            CR77Lib.oErr.CR_ExibeErros(1024, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Salva", 1)

            mRetorno = 2
            Exit Sub
        End If

        Dim mModoSql As Short

        If mChaveExiste Then
            If pModo = 1 Then

                'erro de chave ja existe

                CR77Lib.oErr.CR_ExibeErros(15, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Salva", 0)

                mRetorno = 2
                Exit Sub
            End If

            mModoSql = 0
        Else
            If pModo <> 1 Then
                'erro de chave nao existe

                CR77Lib.oErr.CR_ExibeErros(45, "", vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Salva", 0)

                mRetorno = 2

                Exit Sub

            End If

            mModoSql = 1

        End If

' The error handler can jump back here to rebuild and run the same statement again.
Monta_Sql: 

        If mModoSql = 1 Then
            'monta insert

            mSql = "INSERT INTO ESO_S2299_REMUN_REC("

            mSql = mSql & "DataGeracao,"
            mSql = mSql & "HoraGeracao,"
            mSql = mSql & "CodEmpresa,"
            mSql = mSql & "Competencia,"
            mSql = mSql & "chvIdentificacao,"
            mSql = mSql & "ideRecPgto,"
            mSql = mSql & "vrRec,"
            mSql = mSql & "indSimples,"
            mSql = mSql & "grauExp,"
            mSql = mSql & "codConv0,"
            mSql = mSql & "codConv1,"
            mSql = mSql & "codConv2,"
            mSql = mSql & "codConv3,"
            mSql = mSql & "codConv4,"
            mSql = mSql & "codConv5,"
            mSql = mSql & "codConv6,"
            mSql = mSql & "codConv7,"
            mSql = mSql & "codConv8,"
            mSql = mSql & "codConv9,"
            mSql = mSql & "procCSnrProcJud,"
            mSql = mSql & "dtPgto)"
            mSql = mSql & " VALUES ("

            ' An empty DataGeracao is inserted as NULL, although WHERE clauses always use the "@"
            ' form for it.
            If VB.Trim(mDataGeracao) = "" Then
                mSql = mSql & "NULL" & ","
            Else
                mSql = mSql & "@" & (mDataGeracao) & ","
            End If
            mSql = mSql & "$" & "[" & (mHoraGeracao) & "]" & ","
            mSql = mSql & "$" & "[" & (mCodEmpresa) & "]" & ","
            mSql = mSql & "%" & CStr(mCompetencia) & ","
            mSql = mSql & "$" & "[" & (mchvIdentificacao) & "]" & ","
            mSql = mSql & "$" & "[" & (mideRecPgto) & "]" & ","
            mSql = mSql & "#" & CStr(mvrRec) & ","
            ' indSimples and grauExp have no properties here, and both INSERT and UPDATE always
            ' write 0 to them.
            mSql = mSql & "%0" & ","
            mSql = mSql & "%0" & ","
            mSql = mSql & "$" & "[" & (mcodConv0) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv1) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv2) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv3) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv4) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv5) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv6) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv7) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv8) & "]" & ","
            mSql = mSql & "$" & "[" & (mcodConv9) & "]" & ","
            mSql = mSql & "$" & "[" & (mnrProcJudCSR) & "]" & ","

            If VB.Trim(mdtPgto) = "" Then
                mSql = mSql & "NULL" & ")"
            Else
                mSql = mSql & "@" & (mdtPgto) & ")"
            End If


        Else
            'monta update

            mSql = "UPDATE ESO_S2299_REMUN_REC" & " SET "

            ' UPDATE changes only the non-key columns. The six key columns stay in the WHERE
            ' clause, so a row's key cannot be changed through this path.
            mSql = mSql & "vrRec = " & "#" & CStr(mvrRec) & ","
            mSql = mSql & "indSimples = " & "%0" & ","
            mSql = mSql & "grauExp = " & "%0" & ","
            mSql = mSql & "codConv0 =" & "$" & "[" & (mcodConv0) & "]" & ","
            mSql = mSql & "codConv1 =" & "$" & "[" & (mcodConv1) & "]" & ","
            mSql = mSql & "codConv2 =" & "$" & "[" & (mcodConv2) & "]" & ","
            mSql = mSql & "codConv3 =" & "$" & "[" & (mcodConv3) & "]" & ","
            mSql = mSql & "codConv4 =" & "$" & "[" & (mcodConv4) & "]" & ","
            mSql = mSql & "codConv5 =" & "$" & "[" & (mcodConv5) & "]" & ","
            mSql = mSql & "codConv6 =" & "$" & "[" & (mcodConv6) & "]" & ","
            mSql = mSql & "codConv7 =" & "$" & "[" & (mcodConv7) & "]" & ","
            mSql = mSql & "codConv8 =" & "$" & "[" & (mcodConv8) & "]" & ","
            mSql = mSql & "codConv9 =" & "$" & "[" & (mcodConv9) & "]" & ","
            mSql = mSql & "procCSnrProcJud =" & "$" & "[" & (mnrProcJudCSR) & "]" & ","
            ' Unlike INSERT, which tests for blank text, UPDATE writes NULL for any value IsDate6
            ' does not accept as a date.
            If VB6Methods.IsDate6(mdtPgto) = False Then
                'dtPgto null
                mSql = mSql & "dtPgto = NULL"

            Else
                mSql = mSql & "dtPgto = " & "@" & (mdtPgto)
            End If

            mSql = mSql & " WHERE "

            mSql = mSql & " DataGeracao = " & "@" & (mDataGeracao)
            mSql = mSql & " AND HoraGeracao =" & "$" & "[" & (mHoraGeracao) & "]"
            mSql = mSql & " AND CodEmpresa =" & "$" & "[" & (mCodEmpresa) & "]"
            mSql = mSql & " AND Competencia = " & "%" & CStr(mCompetencia)
            mSql = mSql & " AND chvIdentificacao =" & "$" & "[" & (mchvIdentificacao) & "]"
            mSql = mSql & " AND ideRecPgto = " & "$" & "[" & (mideRecPgto) & "]"

        End If

        Dim oSql As CRSql80.CRSql
        oSql = CR77Lib.oSQL

        If oSql.CR_Traduz(mSql, False) = False Then
            CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Salva", 0)
            mRetorno = 2

            Exit Sub

        End If

        ' Runs without a recordset, and Retorno becomes 0 only if no error is raised.
        mCnx.Execute(oSql.CR_SQLGerado)

        oSql = Nothing

        mRetorno = 0

Sai_Salva: 

        Exit Sub

Erro_Salva: 
        ' The value returned by the error display decides what happens next. A return of 4
        ' rebuilds and re-executes from Monta_Sql. Any other return sets 2 and leaves through
        ' Sai_Salva.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Salva", 0)


            Case 4
                '83           Violação da chave primária ou unique key
                Resume Monta_Sql

        End Select


        mRetorno = 2

        Resume Sai_Salva

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every field, the key columns included. After a move,
    ''' Salva and Exclui therefore act on the loaded row. Database NULLs become "" for text and 0
    ''' for numbers. It returns 1 when there is no set or the set is at its end.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Erro_sMoveDados

        If mDset Is Nothing Then
            mRetorno = 1

            Exit Sub

        End If


        If mDset.EOF Then
            mRetorno = 1

            Exit Sub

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
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vrRec").Value) Then
            mvrRec = 0.0#
        Else
            ' The stored value goes to text, then through CR_fFormataValor, then back to Double.
            mvrRec = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vrRec").Value)))
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv0").Value) Then
            mcodConv0 = ""
        Else
            mcodConv0 = mDset.Fields("codConv0").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv1").Value) Then
            mcodConv1 = ""
        Else
            mcodConv1 = mDset.Fields("codConv1").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv2").Value) Then
            mcodConv2 = ""
        Else
            mcodConv2 = mDset.Fields("codConv2").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv3").Value) Then
            mcodConv3 = ""
        Else
            mcodConv3 = mDset.Fields("codConv3").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv4").Value) Then
            mcodConv4 = ""
        Else
            mcodConv4 = mDset.Fields("codConv4").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv5").Value) Then
            mcodConv5 = ""
        Else
            mcodConv5 = mDset.Fields("codConv5").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv6").Value) Then
            mcodConv6 = ""
        Else
            mcodConv6 = mDset.Fields("codConv6").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv7").Value) Then
            mcodConv7 = ""
        Else
            mcodConv7 = mDset.Fields("codConv7").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv8").Value) Then
            mcodConv8 = ""
        Else
            mcodConv8 = mDset.Fields("codConv8").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("codConv9").Value) Then
            mcodConv9 = ""
        Else
            mcodConv9 = mDset.Fields("codConv9").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("procCSnrProcJud").Value) Then
            mnrProcJudCSR = ""
        Else
            mnrProcJudCSR = mDset.Fields("procCSnrProcJud").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
            mdtPgto = ""
        Else
            mdtPgto = mDset.Fields("dtPgto").Value
        End If

        mRetorno = 0

        Exit Sub

Erro_sMoveDados: 
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "MoveDados", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the rows matching all six key values. It needs no BuscaChave, and it reports 0 even
    ''' when no row matched, since the affected count is not read.
    ''' </summary>
    Sub Exclui()

        On Error GoTo Erro_Exclui


        Dim mSql As String

        mSql = "DELETE FROM ESO_S2299_REMUN_REC"

        mSql = mSql & " WHERE "

        mSql = mSql & " DataGeracao = " & "@" & (mDataGeracao)
        mSql = mSql & " AND HoraGeracao =" & "$" & "[" & (mHoraGeracao) & "]"
        mSql = mSql & " AND CodEmpresa =" & "$" & "[" & (mCodEmpresa) & "]"
        mSql = mSql & " AND Competencia = " & "%" & CStr(mCompetencia)
        mSql = mSql & " AND chvIdentificacao =" & "$" & "[" & (mchvIdentificacao) & "]"
        mSql = mSql & " AND ideRecPgto = " & "$" & "[" & (mideRecPgto) & "]"

        Dim oSql As CRSql80.CRSql
        oSql = CR77Lib.oSQL

        If oSql.CR_Traduz(mSql, False) = False Then
            CR77Lib.oErr.CR_ExibeErros(1019, oSql.CR_MsgErro & vbNewLine & oSql.CR_SQLGerado, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Exclui", 0)

            mRetorno = 2
            Exit Sub
        End If

        mCnx.Execute(oSql.CR_SQLGerado)

        oSql = Nothing


        mRetorno = 0

        Exit Sub

Erro_Exclui: 
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical + vbOKOnly + vbApplicationModal, "Método: " & "Exclui", 0)

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Moves the set opened by MontaSet one row forward and loads it. At the end, or with no set,
    ''' it returns 1 and the fields keep the last row's values.
    ''' </summary>
    Sub LeProximo()


        ' Errors from MoveNext are not raised here. sMoveDados still reports its own errors
        ' through its handler.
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

        sMoveDados()

    End Sub

    '=========================================================
    '- inicializador da classe
    '=========================================================
    Private Sub Class_Initialize_VB6()

    End Sub

    '=========================================================
    '- finalizador da classe
    '=========================================================
    Private Sub Class_Terminate_VB6()

        ' Closes the recordset and clears the references. The connection is never closed here, so
        ' the caller that supplied it must close it.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Starts with no connection, no recordset and no completed key check. Text fields start empty,
    ''' except DataGeracao and dtPgto, which keep the String default.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing

        ' The -1 marks the database type as not yet given, which the guards in MontaSet and
        ' BuscaChave test.
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mchvIdentificacao = ""
        mideRecPgto = ""
        mcodConv0 = ""
        mcodConv1 = ""
        mcodConv2 = ""
        mcodConv3 = ""
        mcodConv4 = ""
        mcodConv5 = ""
        mcodConv6 = ""
        mcodConv7 = ""
        mcodConv8 = ""
        mcodConv9 = ""
        mnrProcJudCSR = ""
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the terminate routine and stops the runtime from also calling a finalizer for this
    ''' object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The terminate routine runs for either value of disposing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
