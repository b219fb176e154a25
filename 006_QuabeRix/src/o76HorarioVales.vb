''' <summary>
''' Reads, inserts or updates, and deletes rows of RGL_HORARIO_VALE identified by company code,
''' group code and month number, over an ADO connection the caller supplies. The caller sets
''' BDConexao and BDClasse, fills the key properties, and calls MontaSet to load either one month
''' or, when TotalSet is true, every month of the pair ordered by NroMes; LeProximo then walks that
''' cursor. Each row read is copied into the same private fields the properties expose, so they
''' serve both as filter input and as the current row. SQL is written with $[ ], % and # markers
''' that CR77Lib.oSQL.CR_Traduz converts before execution, and Retorno reports 0 for success, 1 for
''' no row and 2 for error.
''' </summary>
Class o76HorarioVales
	Implements IDisposable

    '********************************************************************************
	'DECLARAÇÕES LOCAIS
	'********************************************************************************
	
    'ADO
	Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Cursor shared by MontaSet, sMoveDados and LeProximo; Salva uses its own local recordset and
    ''' leaves this one untouched.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing
    'Demais
    Private mRetorno As Short
	''' <summary>
	''' True asks MontaSet for all months of the company and group; False restricts it to NroMes.
	''' </summary>
	Private mTotalSet As Boolean
    Private mOrdemSet As Short
	''' <summary>
	''' -1 means the database kind was never set through BDClasse, and MontaSet refuses to run in
	''' that state.
	''' </summary>
	Private mTipoBanco As Short = -1
	
	'********************************************************************************
	'FIM DAS DECLARAÇÕES
	'********************************************************************************
	

	Dim mCodEmpresa As String = ""
	''' <summary>
	''' Key fields and values are both filter input and output: sMoveDados overwrites them with the
	''' row just read.
	''' </summary>
	Dim mCodGrupo As String = ""
	Dim mNroMes As Short
	Dim mValor1 As Double
	Dim mValor2 As Double
	Dim mValor3 As Double
	
    '********************************************************************************
	'PROPRIEDADES DE ENTRADA PARA FILTRO
	'********************************************************************************

	'ABA MAIN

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


	Public Property NroMes() As Short
        Get
            NroMes = mNroMes
        End Get
        Set(ByVal Value As Short)
            mNroMes = Value
        End Set
    End Property

	Public Property Valor1() As Double
		Get
			Valor1 = mValor1
		End Get
		Set(ByVal Value As Double)
			mValor1 = Value
		End Set
	End Property

    Public Property Valor2() As Double
        Get
            Valor2 = mValor2
        End Get
        Set(ByVal Value As Double)
            mValor2 = Value
        End Set
    End Property

    Public Property Valor3() As Double
        Get
            Valor3 = mValor3
        End Get
        Set(ByVal Value As Double)
            mValor3 = Value
        End Set
    End Property



	'********************************************************************************
	'FIM DE PROPRIEDADES DE ENTRADA
	'********************************************************************************
	
    '********************************************************************************
	'PROPRIEDADES LOCAIS
	'********************************************************************************
	
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The connection setter also switches to the all-months mode, so TotalSet = False must
            ' be assigned after BDConexao to load a single month.
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 success, 1 no matching or further row, 2 error already shown to the user.
    ''' </summary>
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
    '********************************************************************************
	'FIM DE PROPRIEDADES LOCAIS
	'********************************************************************************

    Public Sub MontaSet()

        On Error GoTo ROTINA_ERRO
        Dim mSQL As String = ""

        'Verifica criação pelo BD
        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Verifica se foi definido o tipo do banco de dados
        'Executa operações ADO sem suas constantes
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        mDset = Nothing
        mDset = New ADODB.Recordset

        mSQL = "SELECT * FROM RGL_HORARIO_VALE"

        ' With CodEmpresa "01", CodGrupo "A", NroMes 5 and TotalSet False, the text ends in "AND
        ' CodGrupo =$[A] AND NroMes = %5" before CR_Traduz converts the markers.
        mSQL = mSQL & " WHERE CodEmpresa =$[" & mCodEmpresa & "]"
        mSQL = mSQL & " AND CodGrupo =$[" & mCodGrupo & "]"
        If Not mTotalSet Then
            mSQL = mSQL & " AND NroMes = %" & mNroMes
        Else
            mSQL = mSQL & " ORDER BY NroMes ASC"
        End If


        With CR77Lib.oSQL
            If .CR_Traduz(mSQL, False) Then
                ' Executing through the connection returns a fresh recordset that replaces the one
                ' just created.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019,
                    .CR_MsgErro & vbNewLine &
                    .CR_SQLGerado, 16, "Método: MontaSet",
                    0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        'VERIFICA REGISTROS
        If mDset.EOF Then
            mRetorno = 1
        Else
            Call sMoveDados()
        End If

        Exit Sub
ROTINA_ERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description,
                16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

	''' <summary>
	''' Upserts one row: it looks for the company, group and month key first and inserts if absent,
	''' otherwise updates the three values.
	''' </summary>
	Public Sub Salva()
		
        On Error GoTo ROTINA_ERRO
        Dim sSQL As String
        Dim bTemp As Short

        sSQL = "SELECT * FROM RGL_HORARIO_VALE"
        sSQL = sSQL & " WHERE CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND CodGrupo =$[" & mCodGrupo & "]"
        sSQL = sSQL & " AND NroMes = %" & mNroMes

        ' This local shadows the mDset field, so a cursor opened by MontaSet keeps its position
        ' across a save.
        Dim mDset As ADODB.Recordset

        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019,
                    .CR_MsgErro & vbNewLine &
                    .CR_SQLGerado, 16, "Método: BuscaChave",
                    0)
                mRetorno = 2
                GoTo ROTINA_SAIDA
            End If
        End With


        ' bTemp 1 selects INSERT, 0 selects UPDATE.
        If mDset.EOF Then
            bTemp = 1
        Else
            bTemp = 0
        End If


ROTINA_INSERE_OK:

        If bTemp = 1 Then
            'INSERE
            sSQL = "INSERT INTO RGL_HORARIO_VALE("
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "CodGrupo,"
            sSQL = sSQL & "NroMes,"
            sSQL = sSQL & "Valor1,"
            sSQL = sSQL & "Valor2,"
            sSQL = sSQL & "Valor3)"

            sSQL = sSQL & " VALUES ("
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "$[" & mCodGrupo & "],"
            sSQL = sSQL & "%" & mNroMes & ","
            ' Values go in with the # marker and month with %, so CR_Traduz decides their final
            ' SQL form.
            sSQL = sSQL & "#" & mValor1 & ","
            sSQL = sSQL & "#" & mValor2 & ","
            sSQL = sSQL & "#" & mValor3 & ")"

        Else
            ' The update changes only the three values; the key columns stay as they are.
            sSQL = "UPDATE RGL_HORARIO_VALE SET "
            sSQL = sSQL & "Valor1 = #" & mValor1 & ","
            sSQL = sSQL & "Valor2 = #" & mValor2 & ","
            sSQL = sSQL & "Valor3 = #" & mValor3

            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND CodGrupo =$[" & mCodGrupo & "]"
            sSQL = sSQL & " AND NroMes = %" & mNroMes

        End If

        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                Call mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019,
                    .CR_MsgErro & vbNewLine &
                    .CR_SQLGerado, 16, "Método: Salva",
                    0)
                mRetorno = 2
                GoTo ROTINA_SAIDA
            End If
        End With

        ' Retorno is set to 0 only after the INSERT or UPDATE ran without raising.
        mRetorno = 0

ROTINA_SAIDA:
        ' Only the local recordset is released here.
        mDset = Nothing
        Exit Sub

ROTINA_ERRO:
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description,
            16, "Método: Salva", 0)
            ' When the error routine returns 4, execution resumes at ROTINA_INSERE_OK, rebuilding
            ' and rerunning the statement with the current bTemp; any other result ends with
            ' Retorno 2.
            Case 4
                Resume ROTINA_INSERE_OK
            Case Else
                mRetorno = 2
                Resume ROTINA_SAIDA
        End Select

    End Sub
    ''' <summary>
    ''' Copies the current cursor row into the property fields and sets Retorno 0; NULL text becomes
    ''' "" and NULL numbers become 0.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo ROTINA_ERRO


        'VERIFICA SE EXISTE RECORDSET
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        'VERIFICA REGISTROS
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsDBNull(mDset.Fields("CodGrupo").Value) Then
            mCodGrupo = ""
        Else
            mCodGrupo = mDset.Fields("CodGrupo").Value
        End If

        If IsDBNull(mDset.Fields("NroMes").Value) Then
            mNroMes = 0
        Else
            ' The month column is converted implicitly to Short, and a non-numeric or out-of-range
            ' value goes to the error routine with Retorno 2.
            mNroMes = mDset.Fields("NroMes").Value
        End If

        If IsDBNull(mDset.Fields("Valor1").Value) Then
            mValor1 = 0
        Else
            ' Non-null values pass through CR_fFormataValor before being stored as Double.
            mValor1 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("Valor1").Value)
        End If

        If IsDBNull(mDset.Fields("Valor2").Value) Then
            mValor2 = 0
        Else
            mValor2 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("Valor2").Value)
        End If

        If IsDBNull(mDset.Fields("Valor3").Value) Then
            mValor3 = 0
        Else
            mValor3 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("Valor3").Value)
        End If

        mRetorno = 0
        Exit Sub

ROTINA_ERRO:

        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description,
            16, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub

	''' <summary>
	''' Deletes the row matching the three key fields as currently set, which may be the last row
	''' loaded by MontaSet or LeProximo.
	''' </summary>
	Public Sub Exclui()
		
        On Error GoTo ROTINA_ERRO
        Dim sSQL As String

        sSQL = "DELETE FROM RGL_HORARIO_VALE"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND CodGrupo =$[" & mCodGrupo & "]"
        sSQL = sSQL & " AND NroMes = %" & mNroMes


        With CR77Lib.oSQL
            If .CR_Traduz(sSQL, False) Then
                ' Affected rows are not checked, so a key matching nothing still ends with Retorno
                ' 0.
                Call mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019,
                    .CR_MsgErro & vbNewLine &
                    .CR_SQLGerado, 16, "Método: Exclui",
                    0)
                    mRetorno = 2
                Exit Sub
            End If

        End With

        mRetorno = 0

        Exit Sub

ROTINA_ERRO:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description,
            16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

	''' <summary>
	''' Advances the cursor from MontaSet. With months 1, 2 and 3 loaded, the properties hold month
	''' 1 after MontaSet, then 2 and 3 after two calls; a third call sets Retorno 1 and leaves month
	''' 3's values in place.
	''' </summary>
	Public Sub LeProximo()
		' Errors from MoveNext are ignored, so the EOF test below decides the result.
		On Error Resume Next
        
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

		mDset.MoveNext()
        
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()
        End If

    End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Only drops the recordset reference; the connection belongs to the caller and is not touched.
	''' </summary>
	Private Sub Class_Terminate_VB6()
        On Error Resume Next
        mDset = Nothing
	End Sub
	
	''' <summary>
	''' Dispose runs the same release as Class_Terminate_VB6, and finalization is suppressed
	''' afterwards.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_VB6()
    End Sub

End Class
