' Maps one row of table ESO_S1210_PAGTO_REND_TRAB_PAGP, identified by nine key columns from
' DataGeracao to cpfBenef, and reads, inserts, updates or deletes it through an ADODB connection
' the caller supplies. Each SQL text marks values with a prefix that depends on their type (@
' before dates, $[...] around strings, % before the integer, # before the double) and runs only
' what CR77Lib.oSQL.CR_Traduz generates from it. Callers set BDConexao and BDClasse and fill the
' key properties. They then either read with MontaSet and LeProximo, or write with BuscaChave
' followed by Salva. Retorno reports 0 for success, 1 for no row and 2 for an error.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoS1210RendTrabPagP
	Implements IDisposable
	
	Private Const ctObj As String = "o77EsoS1210RendTrabPagP"
	
	
	''' <summary>
	''' Holds the result of the last completed BuscaChave; Salva uses it to choose between INSERT
	''' and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query to the end; until then Salva stops with error 1024.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As Connection
	Private mDset As Recordset
	
	''' <summary>
	''' Status of the last call: 0 when it succeeded or a row was loaded, 1 at end of data, 2 after
	''' any reported error.
	''' </summary>
	Private mRetorno As Short
	
	''' <summary>
	''' When True, MontaSet drops the cpfBenef filter and returns every beneficiary for the other
	''' eight key values, ordered by cpfBenef.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	
	''' <summary>
	''' The constructor sets -1 here; MontaSet and BuscaChave refuse with error 1020 until BDClasse
	''' stores another value.
	''' </summary>
	Private mTipoBanco As Short
	
	
	''' <summary>
	''' Declared as Object because it holds either the recordset's date or "" when the column is
	''' null, and it is concatenated straight after the @ marker.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mchvIdentificacao As String
	Private mchvSegmento As String
	Private mcodRubr As String
	Private mcpfBenef As String
	''' <summary>
	''' Same Object handling as mDataGeracao; Salva writes NULL for a blank or non-date value.
	''' </summary>
	Private mdtNasctoBenef As Object
	Private mnmBenefic As String
	Private mvlrPensao As Double
	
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
	
	
	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property
	
	
	Public Property chvSegmento() As String
		Get
			chvSegmento = mchvSegmento
		End Get
		Set(ByVal Value As String)
			mchvSegmento = Value
		End Set
	End Property
	
	
	Public Property codRubr() As String
		Get
			codRubr = mcodRubr
		End Get
		Set(ByVal Value As String)
			mcodRubr = Value
		End Set
	End Property
	
	
	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property
	
	
	Public Property dtNasctoBenef() As Object
		Get
			dtNasctoBenef = mdtNasctoBenef
		End Get
		Set(ByVal Value As Object)
			mdtNasctoBenef = Value
		End Set
	End Property
	
	
	Public Property nmBenefic() As String
		Get
			nmBenefic = mnmBenefic
		End Get
		Set(ByVal Value As String)
			mnmBenefic = Value
		End Set
	End Property
	
	
	Public Property vlrPensao() As Double
		Get
			vlrPensao = mvlrPensao
		End Get
		Set(ByVal Value As Double)
			mvlrPensao = Value
		End Set
	End Property
	
	
	Public Property BDConexao() As Connection
		Get
			BDConexao = mCnx
		End Get
		Set(ByVal Value As Connection)
			mCnx = New Connection
			mCnx = Value
			' Assigning a connection switches MontaSet to the all-beneficiaries mode, so a
			' single-row read needs TotalSet set to False after BDConexao, not before.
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
	''' Opens the query into mDset and loads its first row through sMoveDados; LeProximo then walks
	''' the remaining rows of this same recordset.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo ErroMontaSet
		
        Dim vSql As String = ""
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Releases the cursor from an earlier MontaSet before the new one replaces it.
		FechaRecordset(mDset)
		mDset = Nothing
		
		mDset = New Recordset
		
		vSql = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGP"
		vSql = vSql & " WHERE "
	vSql = vSql & " DataGeracao = @" & mDataGeracao
	vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
	vSql = vSql & " AND cpfTrab =$[" & mcpfTrab & "]"
	vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	vSql = vSql & " AND chvSegmento =$[" & mchvSegmento & "]"
	vSql = vSql & " AND codRubr =$[" & mcodRubr & "]"
		' With TotalSet True the text ends "... AND codRubr =$[x] ORDER BY cpfBenef"; with it
		' False it ends "... AND cpfBenef =$[y]" and has no ORDER BY.
		If Not (mTotalSet) Then 
	vSql = vSql & " AND cpfBenef =$[" & mcpfBenef & "]"
		Else 
            vSql = vSql & " ORDER BY cpfBenef"
        End If
		
        With CR77Lib.oSQL
            ' When CR_Traduz returns False, its message and the generated text are shown and
            ' nothing is executed.
            If .CR_Traduz(vSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
		
		' No match gives Retorno 1 and leaves the fields holding their previous values.
		If mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		End If
		
		Call sMoveDados()
		
		Exit Sub
		
ErroMontaSet: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Runs the full nine-column key query in a local recordset and returns True when a row exists.
	''' A missing connection or database type returns False and leaves mBuscaChave False.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo ErroBuscaChave
		
        Dim vSql As String = "" , vRSet As Recordset
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
		vSql = "SELECT * FROM ESO_S1210_PAGTO_REND_TRAB_PAGP"
		vSql = vSql & " WHERE "
	vSql = vSql & " DataGeracao = @" & mDataGeracao
	vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
	vSql = vSql & " AND cpfTrab =$[" & mcpfTrab & "]"
	vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	vSql = vSql & " AND chvSegmento =$[" & mchvSegmento & "]"
	vSql = vSql & " AND codRubr =$[" & mcodRubr & "]"
	vSql = vSql & " AND cpfBenef =$[" & mcpfBenef & "]"
		
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                vRSet = mCnx.Execute(.CR_SQLGerado)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Skips setting mBuscaChave, so a following Salva is refused.
                GoTo sai_BuscaChave
            End If
        End With
		
        If vRSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
		
        mBuscaChave = True

' Both the normal path and the error path close the local recordset here.
sai_BuscaChave:
        FechaRecordset(vRSet)
        vRSet = Nothing

        Exit Function

ErroBuscaChave: CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume sai_BuscaChave
	End Function
	
	
	''' <summary>
	''' pModo 1 requests an insert and any other value an update. An insert is allowed only when
	''' BuscaChave found no row (else error 15), and an update only when it found one (else error
	''' 45).
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo ErroSalva
		
		Dim vSql As String = ""
		Dim xModo As Short = 0

        If Not mBuscaChave Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		'Verifica modo de acesso
		
		If Not mChaveExiste Then 
			'Registro não existe
			If pModo = 1 Then 
				'inclusao
				xModo = 1
			Else 
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else 
			'registro existe
			If pModo = 1 Then 
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			Else 
				xModo = 0
			End If
		End If
		
		If xModo = 1 Then 
			'Monta SQL para insert
			vSql = "INSERT INTO ESO_S1210_PAGTO_REND_TRAB_PAGP("
			vSql = vSql & "DataGeracao,"
			vSql = vSql & "HoraGeracao,"
			vSql = vSql & "CodEmpresa,"
			vSql = vSql & "Competencia,"
			vSql = vSql & "cpfTrab,"
			vSql = vSql & "chvIdentificacao,"
			vSql = vSql & "chvSegmento,"
			vSql = vSql & "codRubr,"
			vSql = vSql & "cpfBenef,"
			vSql = vSql & "dtNasctoBenef,"
			vSql = vSql & "nmBenefic,"
			vSql = vSql & "vlrPensao)"
			vSql = vSql & " VALUES ("
			' A blank date is sent as NULL; for example, "" gives "NULL," in place of "@...,".
			If Trim(CStr(mDataGeracao)) = "" Then 
				vSql = vSql & "NULL,"
			Else 
				vSql = vSql & "@" & mDataGeracao & ","
			End If
			vSql = vSql & "$[" & mHoraGeracao & "],"
			vSql = vSql & "$[" & mCodEmpresa & "],"
			vSql = vSql & "%" & CStr(mCompetencia) & ","
			vSql = vSql & "$[" & mcpfTrab & "],"
			vSql = vSql & "$[" & mchvIdentificacao & "],"
			vSql = vSql & "$[" & mchvSegmento & "],"
			vSql = vSql & "$[" & mcodRubr & "],"
			vSql = vSql & "$[" & mcpfBenef & "],"
			If Trim(CStr(mdtNasctoBenef)) = "" Then 
				vSql = vSql & "NULL,"
			Else 
				vSql = vSql & "@" & mdtNasctoBenef & ","
			End If
			vSql = vSql & "$[" & mnmBenefic & "],"
			vSql = vSql & "#" & CStr(mvlrPensao) & ")"
		Else 
			'Monta SQL para update
			vSql = "UPDATE ESO_S1210_PAGTO_REND_TRAB_PAGP SET "
			' The update tests IsDate6 instead of blankness, so any value that is not a date is
			' written as NULL. Only dtNasctoBenef, nmBenefic and vlrPensao are changed; the key
			' columns appear only in the WHERE clause.
			If Not IsDate6(mdtNasctoBenef) Then 
				vSql = vSql & "dtNasctoBenef = NULL,"
			Else 
				vSql = vSql & "dtNasctoBenef = @" & mdtNasctoBenef & ","
			End If
			vSql = vSql & "nmBenefic =$[" & mnmBenefic & "],"
			vSql = vSql & "vlrPensao = #" & CStr(mvlrPensao)
			vSql = vSql & " WHERE "
	vSql = vSql & " DataGeracao = @" & mDataGeracao
	vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
	vSql = vSql & " AND cpfTrab =$[" & mcpfTrab & "]"
	vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	vSql = vSql & " AND chvSegmento =$[" & mchvSegmento & "]"
	vSql = vSql & " AND codRubr =$[" & mcodRubr & "]"
	vSql = vSql & " AND cpfBenef =$[" & mcpfBenef & "]"
		End If
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0

sai_salva:
		
		Exit Sub
		
ErroSalva: 
		' When CR_ExibeErros returns 4, Resume re-runs the statement that raised the error; any
		' other answer ends with Retorno 2.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume
		End If
		mRetorno = 2
		Resume sai_salva
		
	End Sub
	
	
	''' <summary>
	''' Copies the current row of mDset into the fields. Null string and date columns become "", and
	''' null numeric columns become 0.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo ErroMoveDados
		
		If mDset Is Nothing Then 
			mRetorno = 1
			Exit Sub
		End If
		
		If mDset.EOF Then 
			mRetorno = 1
			Exit Sub
		End If
		
		If IsNull6(mDset.Fields("DataGeracao").Value) Then 
			mDataGeracao = ""
		Else 
			mDataGeracao = mDset.Fields("DataGeracao").Value
		End If
		
		If IsNull6(mDset.Fields("HoraGeracao").Value) Then 
			mHoraGeracao = ""
		Else 
			mHoraGeracao = mDset.Fields("HoraGeracao").Value
		End If
		
		If IsNull6(mDset.Fields("CodEmpresa").Value) Then 
			mCodEmpresa = ""
		Else 
			mCodEmpresa = mDset.Fields("CodEmpresa").Value
		End If
		
		If IsNull6(mDset.Fields("Competencia").Value) Then 
			mCompetencia = 0
		Else 
			mCompetencia = mDset.Fields("Competencia").Value
		End If
		
		If IsNull6(mDset.Fields("cpfTrab").Value) Then 
			mcpfTrab = ""
		Else 
			mcpfTrab = mDset.Fields("cpfTrab").Value
		End If
		
		If IsNull6(mDset.Fields("chvIdentificacao").Value) Then 
			mchvIdentificacao = ""
		Else 
			mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
		End If
		
		If IsNull6(mDset.Fields("chvSegmento").Value) Then 
			mchvSegmento = ""
		Else 
			mchvSegmento = mDset.Fields("chvSegmento").Value
		End If
		
		If IsNull6(mDset.Fields("codRubr").Value) Then 
			mcodRubr = ""
		Else 
			mcodRubr = mDset.Fields("codRubr").Value
		End If
		
		If IsNull6(mDset.Fields("cpfBenef").Value) Then 
			mcpfBenef = ""
		Else 
			mcpfBenef = mDset.Fields("cpfBenef").Value
		End If
		
		If IsNull6(mDset.Fields("dtNasctoBenef").Value) Then 
			mdtNasctoBenef = ""
		Else 
			mdtNasctoBenef = mDset.Fields("dtNasctoBenef").Value
		End If
		
		If IsNull6(mDset.Fields("nmBenefic").Value) Then 
			mnmBenefic = ""
		Else 
			mnmBenefic = mDset.Fields("nmBenefic").Value
		End If
		
		If IsNull6(mDset.Fields("vlrPensao").Value) Then 
			mvlrPensao = 0
		Else 
			' The pension value passes through CR_fFormataValor as text before CDbl converts it.
			mvlrPensao = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vlrPensao").Value)))
		End If
		
		mRetorno = 0
		
		Exit Sub
		
ErroMoveDados: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Deletes by the nine-column key without checking the connection or BuscaChave first. A key
	''' that matches no row still ends with Retorno 0, because DELETE raises no error then.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo ErroExclui
		
		Dim vSql As String
		
		vSql = "DELETE FROM ESO_S1210_PAGTO_REND_TRAB_PAGP"
		vSql = vSql & " WHERE "
	vSql = vSql & " DataGeracao = @" & mDataGeracao
	vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
	vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
	vSql = vSql & " AND Competencia = %" & CStr(mCompetencia)
	vSql = vSql & " AND cpfTrab =$[" & mcpfTrab & "]"
	vSql = vSql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
	vSql = vSql & " AND chvSegmento =$[" & mchvSegmento & "]"
	vSql = vSql & " AND codRubr =$[" & mcodRubr & "]"
	vSql = vSql & " AND cpfBenef =$[" & mcpfBenef & "]"
		
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
		mRetorno = 0
		
		Exit Sub
		
ErroExclui: 
		CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
		
	End Sub
	
	
	''' <summary>
	''' Resume Next means a failing MoveNext or load is not reported here, and Retorno may keep an
	''' earlier value.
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
    ''' Closes the recordset this object opened and only drops the reference to the connection,
    ''' which stays with the caller.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    ''' <summary>
    ''' Strings start as "" and mTipoBanco as -1, so BDClasse must be set before any query. The date
    ''' fields start as Nothing.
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
        mchvIdentificacao = ""
        mchvSegmento = ""
        mcodRubr = ""
        mcpfBenef = ""
        mnmBenefic = ""
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Finalization and Dispose both go through Class_Terminate_VB6.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_VB6()
        MyBase.Finalize()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' After an explicit Dispose, finalization is suppressed, so the cleanup does not run a
        ' second time from Finalize.
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
