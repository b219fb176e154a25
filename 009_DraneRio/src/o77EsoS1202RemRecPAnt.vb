' Reads and writes rows of table ESO_S1202_RMRPPS_REC_PA by a seven-field key, copying each column
' to and from matching private fields exposed as properties. The caller first assigns BDConexao
' and BDClasse, then sets the key properties. MontaSet opens a result set and loads its first row
' through sMoveDados, and LeProximo moves to each following row. For writes, BuscaChave must run
' before Salva, which uses the lookup to choose INSERT or UPDATE; Exclui deletes by the same key.
' Every statement is built with type markers, passed through oSQL.CR_Traduz and run on the
' connection, and the outcome is left in Retorno.
Option Strict Off
Option Explicit On

Friend Class o77EsoS1202RemRecPAnt
	Implements System.IDisposable
	
	Const ctObj As String = "o77EsoS1202RemRecPAnt"
	
	''' <summary>
	''' Only BuscaChave sets these two flags. Salva refuses to run until mBuscaChave is True and
	''' uses mChaveExiste to pick INSERT or UPDATE, so it always acts on the result of the most
	''' recent lookup.
	''' </summary>
	Private mChaveExiste As Boolean = False
	Private mBuscaChave As Boolean = False
	
	Private mCnx As ADODB.Connection = Nothing
	Private mDset As ADODB.Recordset = Nothing
	''' <summary>
	''' Status for the caller: 0 when a row was loaded or a statement ran, 1 when no row is
	''' available, 2 when an error was reported.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters only on the first five key fields and sorts the rows; when
	''' False, it also filters on ideChavePeriodo and CodPessoa. Assigning BDConexao sets it to
	''' True.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' -1 means not yet assigned: MontaSet and BuscaChave report error 1020 and stop until BDClasse
	''' has been set.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	
	Private mDataGeracao As Object
	Private mHoraGeracao As String = ""
	Private mCodEmpresa As String = ""
	Private mCompetencia As Integer
	Private mcpfTrab As String = ""
	Private mideRecPgto As String = ""
	Private mvrRec As Double
	Private mideChavePeriodo As String = ""
	Private mCodPessoa As Integer
	Private mmatricula As String = ""
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mcodCateg As String = ""
	''' <summary>
	''' Held as Object so that each of these can hold either a date or the empty string that
	''' sMoveDados stores for a NULL column; Salva turns that empty text back into NULL.
	''' </summary>
	Private mdtPgto As Object
    Private mMatrESocial As String = ""
    Private mdtLei As Object
    Private mnrLei As String = ""
    Private mdtEfLei As Object

    Public Property vrRec() As Double
        Get
            vrRec = mvrRec
        End Get
        Set(ByVal Value As Double)
            mvrRec = Value
        End Set
    End Property
    Public Property dtLei() As Object
        Get
            dtLei = mdtLei
        End Get
        Set(ByVal Value As Object)
            mdtLei = Value
        End Set
    End Property
    Public Property dtEfLei() As Object
        Get
            dtEfLei = mdtEfLei
        End Get
        Set(ByVal Value As Object)
            mdtEfLei = Value
        End Set
    End Property
    Public Property NrLei() As String
        Get
            NrLei = mnrLei
        End Get
        Set(ByVal Value As String)
            mnrLei = Value
        End Set
    End Property
    Public Property MatrESocial() As String
        Get
            MatrESocial = mMatrESocial
        End Get
        Set(ByVal Value As String)
            mMatrESocial = Value
        End Set
    End Property
    Public Property dtPgto() As Object
        Get
            dtPgto = mdtPgto
        End Get
        Set(ByVal Value As Object)
            mdtPgto = Value
        End Set
    End Property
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
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
        End Set
    End Property
    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal Value As String)
            mideRecPgto = Value
        End Set
    End Property
    Public Property ideChavePeriodo() As String
        Get
            ideChavePeriodo = mideChavePeriodo
        End Get
        Set(ByVal Value As String)
            mideChavePeriodo = Value
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property
    Public Property matricula() As String
        Get
            matricula = mmatricula
        End Get
        Set(ByVal Value As String)
            mmatricula = Value
        End Set
    End Property
    Public Property ESTipoCategoria() As Short
        Get
            ESTipoCategoria = mESTipoCategoria
        End Get
        Set(ByVal Value As Short)
            mESTipoCategoria = Value
        End Set
    End Property
    Public Property ESTipoVinculo() As Short
        Get
            ESTipoVinculo = mESTipoVinculo
        End Get
        Set(ByVal Value As Short)
            mESTipoVinculo = Value
        End Set
    End Property
    Public Property codCateg() As String
        Get
            codCateg = mcodCateg
        End Get
        Set(ByVal Value As String)
            mcodCateg = Value
        End Set
    End Property
	
	
	''' <summary>
	''' The setter leaves mCnx pointing at the caller's connection and switches to whole-set mode,
	''' so a keyed read needs TotalSet = False assigned after this property.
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
	''' Checks the setup, replaces any earlier result set, runs the SELECT and loads the first row.
	''' When the query returns nothing, Retorno becomes 1; otherwise sMoveDados sets it to 0. For
	''' example, with TotalSet True the rows come back sorted by ideChavePeriodo, ideRecPgto and
	''' CodPessoa, and the caller then calls LeProximo until Retorno is 1.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo TrataErro
		
		Dim lSQL As String = ""
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros((1002), "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros((1020), "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous result set is passed to FechaRecordset before the reference is dropped, so
		' calling MontaSet again does not leave the old one behind.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset
		
		lSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PA"
		lSQL = lSQL & " WHERE "
		
		' The markers depend on the field's type: @ precedes the date value, $[ ] wraps text, %
		' precedes integers, and Salva uses # for the Double. CR_Traduz turns them into the final
		' SQL.
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
		lSQL = lSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		
		If Not mTotalSet Then
			lSQL = lSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
			lSQL = lSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		Else
			lSQL = lSQL & " ORDER BY ideChavePeriodo, ideRecPgto, CodPessoa ASC"
		End If
		
		With oSQL
			' When translation fails, error 1019 is shown with the translator's message and the
			' generated SQL, and the method stops with Retorno 2.
			If .CR_Traduz(lSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
				
			Else
				Call oErr.CR_ExibeErros((1019), .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
		' --------------------------------------------------------------
TrataErro: 
		
		' Any runtime error, including one raised inside the query, leaves Retorno at 2.
		Call oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Looks for a row matching all seven key fields and returns True if one exists. mBuscaChave
	''' becomes True only after the query has actually run. Every earlier exit leaves it False, so a
	''' following Salva stops with error 1024. Retorno is not changed here.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo TrataErro
		
		Dim lSQL As String = ""
		Dim RSBusca As ADODB.Recordset
		
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			Call oErr.CR_ExibeErros((1002), "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			Call oErr.CR_ExibeErros((1020), "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		lSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PA"
		lSQL = lSQL & " WHERE "
		
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
		lSQL = lSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		
		lSQL = lSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		lSQL = lSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
                RSBusca = mCnx.Execute(.CR_SQLGerado, , 0)
				
			Else
				Call oErr.CR_ExibeErros((1019), .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
				GoTo SaidaFunc
			End If
		End With
		
		If RSBusca.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		mBuscaChave = True
		
' The success path, the translation failure and the error handler (through Resume) all reach this
' label, so the lookup result set is passed to FechaRecordset on every exit after the query is
' attempted.
SaidaFunc: 
		
		FechaRecordset(RSBusca)
		RSBusca = Nothing
		Exit Function
		' --------------------------------------------------------------
TrataErro: 
		
		Call oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume SaidaFunc
		
	End Function
	
	''' <summary>
	''' pModo 1 asks for an insert and any other value asks for an update. No row found with pModo 1
	''' gives INSERT, and no row with another pModo gives error 45. A row found with pModo other
	''' than 1 gives UPDATE, and a row found with pModo 1 gives error 15. For example, BuscaChave
	''' returning True followed by Salva(2) runs an UPDATE.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo TrataErro
		
		Dim lSQL As String = ""
		Dim lModo As Short
		
		If Not mBuscaChave Then
			Call oErr.CR_ExibeErros((1024), "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If Not mChaveExiste Then
			If pModo = 1 Then
				lModo = 1
			Else
				Call oErr.CR_ExibeErros((45), "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				lModo = 0
			Else
				Call oErr.CR_ExibeErros((15), "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If
		
' The error handler resumes here when CR_ExibeErros returns 4, which rebuilds and re-runs the
' whole statement from the current field values.
MontaComando: 
		If lModo = 1 Then
			' The column list and the VALUES list must stay in the same order, with 18 entries
			' each. Adding a column means adding it to both lists at matching positions.
			lSQL = "INSERT INTO ESO_S1202_RMRPPS_REC_PA("
			lSQL = lSQL & "DataGeracao,"
			lSQL = lSQL & "HoraGeracao,"
			lSQL = lSQL & "CodEmpresa,"
			lSQL = lSQL & "Competencia,"
			lSQL = lSQL & "cpfTrab,"
            lSQL = lSQL & "dtLei,"
            lSQL = lSQL & "nrLei,"
            lSQL = lSQL & "dtEfLei,"
            lSQL = lSQL & "ideRecPgto,"
			lSQL = lSQL & "vrRec,"
			lSQL = lSQL & "ideChavePeriodo,"
			lSQL = lSQL & "CodPessoa,"
			lSQL = lSQL & "matricula,"
			lSQL = lSQL & "ESTipoCategoria,"
			lSQL = lSQL & "ESTipoVinculo,"
			lSQL = lSQL & "codCateg,dtPgto,matrESocial)"
			lSQL = lSQL & " VALUES ("
			
			' A date field that sMoveDados loaded from NULL holds "", so it is written back as
			' NULL instead of an empty date literal.
			If Trim(CStr(mDataGeracao)) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mDataGeracao & ","
			End If
			lSQL = lSQL & "$[" & mHoraGeracao & "],"
			lSQL = lSQL & "$[" & mCodEmpresa & "],"
			lSQL = lSQL & "%" & CStr(mCompetencia) & ","
			lSQL = lSQL & "$[" & mcpfTrab & "],"
            If Trim(CStr(mdtLei)) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtLei & ","
            End If
            lSQL = lSQL & "$[" & mnrLei & "],"
            If Trim(CStr(mdtEfLei)) = "" Then
                lSQL = lSQL & "NULL,"
            Else
                lSQL = lSQL & "@" & mdtEfLei & ","
            End If
            lSQL = lSQL & "$[" & mideRecPgto & "],"
            lSQL = lSQL & "#" & CStr(mvrRec) & ","
			lSQL = lSQL & "$[" & mideChavePeriodo & "],"
			lSQL = lSQL & "%" & CStr(mCodPessoa) & ","
			lSQL = lSQL & "$[" & mmatricula & "],"
			lSQL = lSQL & "%" & CStr(mESTipoCategoria) & ","
			lSQL = lSQL & "%" & CStr(mESTipoVinculo) & ","
			lSQL = lSQL & "$[" & mcodCateg & "],"
			If Trim(CStr(mdtPgto)) = "" Then
				lSQL = lSQL & "NULL,"
			Else
				lSQL = lSQL & "@" & mdtPgto & ","
			End If
            lSQL = lSQL & "$[" & mMatrESocial & "])"

        Else
            ' Only the non-key columns are SET. The seven key fields appear only in the WHERE
            ' clause, so Salva cannot change a row's key.
            lSQL = "UPDATE ESO_S1202_RMRPPS_REC_PA SET "
            ' dtLei and dtEfLei are tested with IsDate6, so any text that is not a date becomes
            ' NULL. dtPgto below uses the same empty-text test as the INSERT.
            If Not VBLibrary.VB6Methods.IsDate6(mdtLei) Then
                lSQL = lSQL & "dtLei = NULL,"
            Else
                lSQL = lSQL & "dtLei = @" & mdtLei & ","
            End If
            lSQL = lSQL & "NrLei =$[" & mnrLei & "],"
            If Not VBLibrary.VB6Methods.IsDate6(mdtEfLei) Then
                lSQL = lSQL & "dtEfLei = NULL,"
            Else
                lSQL = lSQL & "dtEfLei = @" & mdtEfLei & ","
            End If
            lSQL = lSQL & "ideRecPgto =$[" & mideRecPgto & "],"
            lSQL = lSQL & "vrRec = #" & CStr(mvrRec) & ","
            lSQL = lSQL & "matricula =$[" & mmatricula & "],"
            lSQL = lSQL & "ESTipoCategoria = %" & CStr(mESTipoCategoria) & ","
            lSQL = lSQL & "ESTipoVinculo = %" & CStr(mESTipoVinculo) & ","
            lSQL = lSQL & "codCateg =$[" & mcodCateg & "],"
            If Trim(CStr(mdtPgto)) = "" Then
                lSQL = lSQL & "dtPgto = NULL,"
            Else
                lSQL = lSQL & "dtPgto = @" & mdtPgto & ","
            End If
            lSQL = lSQL & "matrESocial =$[" & mMatrESocial & "]"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " DataGeracao = @" & mDataGeracao
            lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
            lSQL = lSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
            lSQL = lSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
            lSQL = lSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
        End If

        With oSQL
            If .CR_Traduz(lSQL, False) Then
                ' The statement's affected-row count is not read, so Retorno becomes 0 even if the
                ' UPDATE matched no row.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros((1019), .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

SaidaPrg:

        Exit Sub
        ' --------------------------------------------------------------
TrataErro:

        ' A return value of 4 from CR_ExibeErros retries the statement from MontaComando; any
        ' other value sets Retorno to 2 and leaves the method.
        If oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: Salva", 0) = 4 Then
            Resume MontaComando
        End If
        mRetorno = 2
        Resume SaidaPrg

    End Sub
	
	''' <summary>
	''' Copies the current row into the fields: NULL becomes "" for text and date fields and 0 for
	''' numeric fields. vrRec is not among the columns read, so mvrRec keeps whatever value it held
	''' before.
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
		
		' Columns are looked up by name. A missing column raises an error that ends the copy
		' partway, leaving earlier fields updated and Retorno at 2.
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
			mDataGeracao = ""
		Else
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
			mHoraGeracao = ""
		Else
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
			mCodEmpresa = ""
		Else
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
			mcpfTrab = ""
		Else
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtLei").Value) Then
            mdtLei = ""
        Else
            mdtLei = mDset.Fields("dtLei").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NrLei").Value) Then
            mnrLei = ""
        Else
            mnrLei = mDset.Fields("NrLei").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtEfLei").Value) Then
            mdtEfLei = ""
        Else
            mdtEfLei = mDset.Fields("dtEfLei").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideChavePeriodo").Value) Then
			mideChavePeriodo = ""
		Else
			mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
			mCodPessoa = 0
		Else
			mCodPessoa = mDset.Fields("CodPessoa").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
			mmatricula = ""
		Else
			mmatricula = mDset.Fields("matricula").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
			mESTipoCategoria = 0
		Else
			mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
			mESTipoVinculo = 0
		Else
			mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("codCateg").Value) Then
			mcodCateg = ""
		Else
			mcodCateg = mDset.Fields("codCateg").Value
		End If
		If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtPgto").Value) Then
			mdtPgto = ""
		Else
			mdtPgto = mDset.Fields("dtPgto").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("MatrESocial").Value) Then
            mMatrESocial = ""
        Else
            mMatrESocial = mDset.Fields("MatrESocial").Value
        End If
        mRetorno = 0
		
		Exit Sub
		' --------------------------------------------------------------
TrataErro: 
		
		Call oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes the row matching all seven key fields, with no BuscaChave required. There is no
	''' up-front connection or BDClasse check, so a missing connection surfaces through TrataErro as
	''' Retorno 2.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo TrataErro
		
		Dim lSQL As String = ""
		
		lSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PA"
		lSQL = lSQL & " WHERE "
		
		lSQL = lSQL & " DataGeracao = @" & mDataGeracao
		lSQL = lSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		lSQL = lSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		lSQL = lSQL & " AND Competencia = %" & CStr(mCompetencia)
		lSQL = lSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
		
		lSQL = lSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
		lSQL = lSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
		
		With oSQL
			If .CR_Traduz(lSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)

            Else
				Call oErr.CR_ExibeErros((1019), .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
				mRetorno = 2
				Exit Sub
			End If
		End With
		
		mRetorno = 0
		
		Exit Sub
		' --------------------------------------------------------------
TrataErro: 
		
		Call oErr.CR_ExibeErros((Err.Number), (Err.Description), 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Moves to the next row and loads it, or sets Retorno to 1 at the end or when no set is open.
	''' On Error Resume Next means a failing MoveNext does not stop the method, so Retorno comes
	''' from the EOF test or from sMoveDados.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
        
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
	End Sub
	
	Private Sub Class_Initialize_VB6()
		
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Drops only the references. The connection came from the caller through BDConexao and is not
	''' closed here.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		
        mDset = Nothing
        mCnx = Nothing
		
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_VB6()
		MyBase.Finalize()
	End Sub
	#Region "DisposeDoIDisposable"
	''' <summary>
	''' SuppressFinalize keeps the finalizer from running Class_Terminate_VB6 a second time after
	''' Dispose has done so.
	''' </summary>
	Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' Only an explicit Dispose passes the open result set to FechaRecordset; the finalizer path
	''' just clears the references.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then FechaRecordset(mDset)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
