' Maps rows of table ESO_S2299_REMUN_REC_PLSAUOP to and from the private fields behind the public
' properties. Every method builds SQL text with marker prefixes (@ for the date, $[...] for text,
' % for whole numbers, # for the amount), has oSQL.CR_Traduz translate it, and runs the result on
' the connection held in mCnx. Callers set BDConexao and BDClasse, then fill the key properties.
' They then either read with MontaSet and step with LeProximo, or write with BuscaChave followed
' by Salva, or delete with Exclui. Retorno reports each outcome as 0 for success, 1 for no row or
' end of rows, and 2 for an error already shown through oErr.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary

Friend Class o77EsoS2299RemRecPlSauOp
	Implements IDisposable
	
	'---------------------------------------------------------------------------------------
    ' Classe      : o77EsoS2299RemRecPlSauOp
	' Arquivo     : o77EsoS2299RemRecPlSauOp.cls
	' Data        : 24/03/2015
	'
	' Tabela      : ESO_S2299_REMUN_REC_PLSAUOP 
	'---------------------------------------------------------------------------------------
	
	Private Const ctObj As String = "o77EsoS2299RemRecPlSauOp"
	
	''' <summary>
	''' Set by BuscaChave to whether the full eight-column key was found; Salva uses it to choose
	''' between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query without error, and Salva refuses to run while it is
	''' False. Nothing in this class clears it after Salva, so the last lookup's result stands until
	''' BuscaChave runs again.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and kept open so LeProximo can walk it; it is closed when
	''' MontaSet runs again or the object is disposed.
	''' </summary>
	Private mDset As ADODB.Recordset
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only on the six leading key columns and returns every matching
	''' row; when False it also filters on ideChaveLocal and cnpjOper.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Starts at -1 in the constructor; MontaSet and BuscaChave stop with error 1020 while it is
	''' still -1.
	''' </summary>
	Private mTipoBanco As Short
	
	''' <summary>
	''' Typed Object because it receives either the recordset's date value or "" when the column is
	''' null; Salva writes NULL when its trimmed text is empty.
	''' </summary>
	Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mchvIdentificacao As String
    Private mideRecPgto As String
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String
    Private mideEstabLotCodLotacao As String
    Private mideChaveLocal As String
    Private mcnpjOper As String
    Private mregANS As String
    Private mvrPgTit As Double
	
	
	Public Property DataGeracao As Object
		Get
			
			DataGeracao = mDataGeracao
			
		End Get
		Set(Value As Object)
			
			mDataGeracao = Value
			
		End Set
	End Property
	
	Public Property HoraGeracao As String
		Get
			
			HoraGeracao = mHoraGeracao
			
		End Get
		Set(Value As String)
			
			mHoraGeracao = Value
			
		End Set
	End Property
	
	Public Property CodEmpresa As String
		Get
			
			CodEmpresa = mCodEmpresa
			
		End Get
		Set(Value As String)
			
			mCodEmpresa = Value
			
		End Set
	End Property
	
	Public Property Competencia As Integer
		Get
			
			Competencia = mCompetencia
			
		End Get
		Set(Value As Integer)
			
			mCompetencia = Value
			
		End Set
	End Property
	
	Public Property chvIdentificacao As String
		Get
			
			chvIdentificacao = mchvIdentificacao
			
		End Get
		Set(Value As String)
			
			mchvIdentificacao = Value
			
		End Set
	End Property
	
	Public Property ideRecPgto As String
		Get
			
			ideRecPgto = mideRecPgto
			
		End Get
		Set(Value As String)
			
			mideRecPgto = Value
			
		End Set
	End Property
	
	Public Property ideEstabLotTpInsc As Short
		Get
			
			ideEstabLotTpInsc = mideEstabLotTpInsc
			
		End Get
		Set(Value As Short)
			
			mideEstabLotTpInsc = Value
			
		End Set
	End Property
	
	Public Property ideEstabLotNrInsc As String
		Get
			
			ideEstabLotNrInsc = mideEstabLotNrInsc
			
		End Get
		Set(Value As String)
			
			mideEstabLotNrInsc = Value
			
		End Set
	End Property
	
	Public Property ideEstabLotCodLotacao As String
		Get
			
			ideEstabLotCodLotacao = mideEstabLotCodLotacao
			
		End Get
		Set(Value As String)
			
			mideEstabLotCodLotacao = Value
			
		End Set
	End Property
	
	Public Property ideChaveLocal As String
		Get
			
			ideChaveLocal = mideChaveLocal
			
		End Get
		Set(Value As String)
			
			mideChaveLocal = Value
			
		End Set
	End Property
	
	Public Property cnpjOper As String
		Get
			
			cnpjOper = mcnpjOper
			
		End Get
		Set(Value As String)
			
			mcnpjOper = Value
			
		End Set
	End Property
	
	Public Property regANS As String
		Get
			
			regANS = mregANS
			
		End Get
		Set(Value As String)
			
			mregANS = Value
			
		End Set
	End Property
	
	Public Property vrPgTit As Double
		Get
			
			vrPgTit = mvrPgTit
			
		End Get
		Set(Value As Double)
			
			mvrPgTit = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' The setter keeps the caller's connection object and also turns mTotalSet back to True. Set
	''' TotalSet to False after this property, not before, to get a single-row MontaSet.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As ADODB.Connection)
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
	
	''' <summary>
	''' False narrows MontaSet to one full key. The BDConexao setter overwrites this value, so order
	''' the two assignments accordingly.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Only compared against -1 in this class; any other value lets the query methods run.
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
	''' Opens the rows for the current key and loads the first one into the fields through
	''' sMoveDados. Example: with TotalSet True it returns all rows sharing DataGeracao through
	''' ideRecPgto, sorted by ideChaveLocal then cnpjOper, and LeProximo moves through them. Retorno
	''' is 1 when nothing matches and 2 on a missing connection, unset BDClasse, failed translation
	''' or runtime error. Otherwise sMoveDados sets it.
	''' </summary>
	Public Sub MontaSet()
		
		On Error GoTo L0
		
		Dim wSql As String
        wSql = ""
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			
			Exit Sub
		End If
		
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			
			Exit Sub
		End If
		
		' The previous recordset is closed before a new one is assigned, so repeated calls do not
		' leave earlier cursors open.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		wSql = "SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOP"
		wSql = wSql & " WHERE "
		' The values are inserted into the text directly after each marker, and CR_Traduz must
		' accept the whole string before anything runs.
		wSql = wSql & " DataGeracao = @" & mDataGeracao
		wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSql = wSql & " AND Competencia = %" & mCompetencia
		wSql = wSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		wSql = wSql & " AND ideRecPgto =$[" & mideRecPgto & "]"
		
		If Not mTotalSet Then
			wSql = wSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
			wSql = wSql & " AND cnpjOper =$[" & mcnpjOper & "]"
		Else 
			wSql = wSql & " Order by ideChaveLocal, cnpjOper ASC"
		End If
		
		With oSQL
			If Not .CR_Traduz(wSql, False) Then
				Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				GoTo Fim
			Else 
				' The translated statement is executed and its result replaces mDset.
				mDset = mCnx.Execute(.CR_SQLGerado, , 0)
			End If
		End With
		
		' EOF right after opening means no row matched. The fields keep the caller's key values
		' because sMoveDados is not called.
		If mDset.EOF Then
			mRetorno = 1
			GoTo Fim
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
' Runtime errors land here, set Retorno to 2, and fall through to the exit at Fim.
L0: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
Fim: 
		Exit Sub
	End Sub
	
	''' <summary>
	''' Checks whether a row with the full eight-column key exists and records the answer in
	''' mChaveExiste and mBuscaChave for Salva. It returns False both when the row is missing and
	''' when something fails; only mBuscaChave tells the two apart. It never changes Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		
		On Error GoTo L0
		
		Dim wSql As String
        wSql = ""
        Dim wSet As ADODB.Recordset
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			' Leaving here keeps mBuscaChave False, so a following Salva stops with error 1024.
			Exit Function
		End If
		
		If mTipoBanco = - 1 Then
			Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		wSql = "SELECT * FROM ESO_S2299_REMUN_REC_PLSAUOP"
		wSql = wSql & " WHERE "
		wSql = wSql & " DataGeracao = @" & mDataGeracao
		wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		wSql = wSql & " AND Competencia = %" & mCompetencia
		wSql = wSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
		wSql = wSql & " AND ideRecPgto =$[" & mideRecPgto & "]"
		wSql = wSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
		wSql = wSql & " AND cnpjOper =$[" & mcnpjOper & "]"

        With oSQL
            If .CR_Traduz(wSql, False) Then
                ' Uses a local recordset, so the cursor in mDset from MontaSet is not disturbed.
                wSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo Fim
            End If
        End With
		
		If wSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else 
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' Reached on success, on failed translation and, through Resume Fim, on runtime errors, so the
' local recordset is released on every path.
Fim: 
		FechaRecordset(wSet)
		wSet = Nothing
		Exit Function
		
L0: 
		Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume Fim
	End Function
	
	''' <summary>
	''' Writes the current fields after BuscaChave has run. pModo 1 means insert, and any other
	''' value means update; the mode is checked against mChaveExiste. Example: pModo 1 with an
	''' existing key gives error 15 and Retorno 2, and pModo 2 with a missing key gives error 45 and
	''' Retorno 2. Only insert-and-missing or update-and-existing reach the SQL.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
        On Error GoTo L0

        Dim wSql As String
        wSql = ""
        Dim wHaReg As Short

        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2

            Exit Sub
        End If

        If Not mChaveExiste Then
            If pModo = 1 Then
                wHaReg = 1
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
                wHaReg = 0
            End If
        End If

' Target of Resume Grava in the error handler; the statement is built and executed again from
' here.
Grava:
        If wHaReg = 1 Then
            wSql = "INSERT INTO ESO_S2299_REMUN_REC_PLSAUOP("
            wSql = wSql & "DataGeracao,"
            wSql = wSql & "HoraGeracao,"
            wSql = wSql & "CodEmpresa,"
            wSql = wSql & "Competencia,"
            wSql = wSql & "chvIdentificacao,"
            wSql = wSql & "ideRecPgto,"
            wSql = wSql & "ideEstabLotTpInsc,"
            wSql = wSql & "ideEstabLotNrInsc,"
            wSql = wSql & "ideEstabLotCodLotacao,"
            wSql = wSql & "ideChaveLocal,"
            wSql = wSql & "cnpjOper,"
            wSql = wSql & "regANS,"
            wSql = wSql & "vrPgTit)"
            wSql = wSql & " VALUES ("

            ' A null date loaded by sMoveDados became "", so it is written back as NULL rather
            ' than as an empty date marker.
            If Trim(mDataGeracao) = "" Then
                wSql = wSql & "NULL,"
            Else
                wSql = wSql & "@" & mDataGeracao & ","
            End If

            wSql = wSql & "$[" & mHoraGeracao & "],"
            wSql = wSql & "$[" & mCodEmpresa & "],"
            wSql = wSql & "%" & mCompetencia & ","
            wSql = wSql & "$[" & mchvIdentificacao & "],"
            wSql = wSql & "$[" & mideRecPgto & "],"
            wSql = wSql & "%" & mideEstabLotTpInsc & ","
            wSql = wSql & "$[" & mideEstabLotNrInsc & "],"
            wSql = wSql & "$[" & mideEstabLotCodLotacao & "],"
            wSql = wSql & "$[" & mideChaveLocal & "],"
            wSql = wSql & "$[" & mcnpjOper & "],"
            wSql = wSql & "$[" & mregANS & "],"
            wSql = wSql & "#" & mvrPgTit & ")"
        Else
            ' Only the five non-key columns are updated. The eight key columns appear only in the
            ' WHERE clause, so changing a key value takes Exclui plus an insert.
            wSql = "UPDATE ESO_S2299_REMUN_REC_PLSAUOP SET "
            wSql = wSql & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            wSql = wSql & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            wSql = wSql & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            wSql = wSql & "regANS =$[" & mregANS & "],"
            wSql = wSql & "vrPgTit = #" & mvrPgTit
            wSql = wSql & " WHERE "
            wSql = wSql & " DataGeracao = @" & mDataGeracao
            wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            wSql = wSql & " AND Competencia = %" & mCompetencia
            wSql = wSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            wSql = wSql & " AND ideRecPgto =$[" & mideRecPgto & "]"
            wSql = wSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            wSql = wSql & " AND cnpjOper =$[" & mcnpjOper & "]"
        End If

        With oSQL
            If .CR_Traduz(wSql, False) Then
                ' The statement is executed without reading a result or a count of affected rows.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Fim:
        Exit Sub

L0:
        ' When CR_ExibeErros returns 4 the write is retried from Grava; any other answer ends with
        ' Retorno 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Grava
        End If

        mRetorno = 2

        Resume Fim
    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. Null columns become "" for text and the
    ''' date, and 0 for numbers. Retorno is 1 when there is no recordset or it is at EOF, 0 after a
    ''' full copy, and 2 on a conversion error, reported under the name MoveDados.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo L0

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
            mHoraGeracao = "" 'Desconhecido
        Else
            mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0 'Desconhecido
        Else
            mCompetencia = CInt(mDset.Fields("Competencia").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = "" 'Desconhecido
        Else
            mchvIdentificacao = CStr(mDset.Fields("chvIdentificacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = "" 'Desconhecido
        Else
            mideRecPgto = CStr(mDset.Fields("ideRecPgto").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0 'Desconhecido
        Else
            mideEstabLotTpInsc = CShort(mDset.Fields("ideEstabLotTpInsc").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = "" 'Desconhecido
        Else
            mideEstabLotNrInsc = CStr(mDset.Fields("ideEstabLotNrInsc").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = "" 'Desconhecido
        Else
            mideEstabLotCodLotacao = CStr(mDset.Fields("ideEstabLotCodLotacao").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = "" 'Desconhecido
        Else
            mideChaveLocal = CStr(mDset.Fields("ideChaveLocal").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjOper").Value) Then
            mcnpjOper = "" 'Desconhecido
        Else
            mcnpjOper = CStr(mDset.Fields("cnpjOper").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("regANS").Value) Then
            mregANS = "" 'Desconhecido
        Else
            mregANS = CStr(mDset.Fields("regANS").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrPgTit").Value) Then
            mvrPgTit = 0 'Desconhecido
        Else
            ' The amount is turned into text, passed through oLib.CR_fFormataValor, and the result
            ' is converted with CDbl, so the field holds whatever number that formatting yields.
            mvrPgTit = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("vrPgTit").Value)))
        End If

        mRetorno = 0

        Exit Sub

L0:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes by the full eight-column key taken from the current fields. It needs no prior
    ''' BuscaChave and does not check mCnx or BDClasse first. Retorno is 0 even when no row matched.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo L0

        Dim wSql As String
        wSql = "DELETE FROM ESO_S2299_REMUN_REC_PLSAUOP"
        wSql = wSql & " WHERE "
        wSql = wSql & " DataGeracao = @" & mDataGeracao
        wSql = wSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        wSql = wSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        wSql = wSql & " AND Competencia = %" & mCompetencia
        wSql = wSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        wSql = wSql & " AND ideRecPgto =$[" & mideRecPgto & "]"
        wSql = wSql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        wSql = wSql & " AND cnpjOper =$[" & mcnpjOper & "]"

        With oSQL
            If .CR_Traduz(wSql, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

        Exit Sub

L0:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the new row. With On Error Resume Next, a
    ''' failing MoveNext does not stop the method. The EOF test then decides whether Retorno becomes
    ''' 1 or sMoveDados runs.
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

    Private Sub Class_Initialize_VB6() 
	End Sub
	
	''' <summary>
	''' Errors are ignored so disposing never raises. The connection reference is dropped but the
	''' connection itself is left open for its owner.
	''' </summary>
	Private Sub Class_Terminate_VB6() 
		On Error Resume Next
		
		FechaRecordset(mDset)
		mDset = Nothing
		mCnx = Nothing
		
	End Sub
	
	''' <summary>
	''' Sets mTipoBanco to -1 so BDClasse must be assigned before MontaSet or BuscaChave will query,
	''' and starts every text key field as "" rather than Nothing.
	''' </summary>
	Public Sub New() 
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = - 1
		mHoraGeracao = ""
		mCodEmpresa = ""
		mchvIdentificacao = ""
		mideRecPgto = ""
		mideEstabLotNrInsc = ""
		mideEstabLotCodLotacao = ""
		mideChaveLocal = ""
		mcnpjOper = ""
		mregANS = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the shared cleanup once and skips finalization, since the class defines no finalizer
	''' work beyond what Dispose does.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' This closes the recordset and drops the references to it and the connection. The connection
	''' is not closed here.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
