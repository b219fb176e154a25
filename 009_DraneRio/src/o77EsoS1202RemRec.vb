' Maps one row of table ESO_S1202_RMRPPS_REC onto private fields exposed as properties, and reads,
' checks, inserts, updates and deletes that row through an ADODB connection the caller supplies.
' Each command is built as text with value markers, passed through CR77Lib.oSQL.CR_Traduz, and the
' resulting CR_SQLGerado is executed. The seven columns DataGeracao, HoraGeracao, CodEmpresa,
' Competencia, cpfTrab, ideRecPgto and CodPessoa act as the row key. A caller sets BDConexao and
' BDClasse first. MontaSet and LeProximo then walk a result set, copying each row into the fields
' through sMoveDados, and BuscaChave must succeed before Salva will write.
Option Strict Off
Option Explicit On
Friend Class o77EsoS1202RemRec
	Implements System.IDisposable
    Private Const ctObj As String = "o77EsoS1202RemRec"
	
	''' <summary>
	''' Result of the last completed BuscaChave: True when a row with all seven key values was
	''' found. Salva uses it to decide whether an insert or an update is allowed.
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave finished its query without failing. Salva refuses to run while
	''' this is False, which makes BuscaChave a required first step.
	''' </summary>
	Private mBuscaChave As Boolean
	
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Result set opened by MontaSet and advanced by LeProximo. It is closed and replaced on every
	''' MontaSet call and closed again on disposal.
	''' </summary>
	Private mDset As ADODB.Recordset
	
	''' <summary>
	''' Outcome code read through Retorno: 0 means success, 1 means no row matched or the end of the
	''' set was reached, and 2 means an error was already shown by CR_ExibeErros.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet filters on only the first five key columns and sorts by ideRecPgto, so
	''' it returns every ideRecPgto row for that worker and generation.
	''' </summary>
	Private mTotalSet As Boolean
	
	Private mOrdemSet As Short
	''' <summary>
	''' Set to -1 in New. MontaSet and BuscaChave stop with message 1020 until BDClasse stores a
	''' different value.
	''' </summary>
	Private mTipoBanco As Short
	
	Private mDataGeracao As String
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mcpfTrab As String
	Private mideRecPgto As String
	Private mvrRec As Double
	Private mCodPessoa As Integer
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mcodCateg As String
	Private mdtPgto As String
	Private mmatrEsocial As String
	
	Public Property vrRec() As Double
		Get
			vrRec = mvrRec
		End Get
		Set(ByVal Value As Double)
			mvrRec = Value
		End Set
	End Property
	
	Public Property matrESocial() As String
		Get
			matrESocial = mmatrEsocial
		End Get
		Set(ByVal Value As String)
			mmatrEsocial = Value
		End Set
	End Property
	
	Public Property dtPgto() As String
		Get
			dtPgto = mdtPgto
		End Get
		Set(ByVal Value As String)
			mdtPgto = Value
		End Set
	End Property
	
	Public Property DataGeracao() As String
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As String)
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
	''' Assigning a connection also turns mTotalSet on. A caller who wants MontaSet to match a
	''' single row must therefore set TotalSet to False after BDConexao, not before it. Only the
	''' reference is kept, and disposal drops it without closing it.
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
	''' Opens mDset for the current key values and, if a row comes back, copies the first one into
	''' the fields. Retorno ends as 0 on success, 1 on no match, or 2 on error.
	''' </summary>
	Public Sub MontaSet()
        On Error GoTo MontaSet_Err

        Dim DSQLLocal As String = ""
        Dim X As Short

        If Me.mCnx Is Nothing Then
            X = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            Me.mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            X = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            Me.mRetorno = 2
            Exit Sub
        End If

        ' The earlier set is closed and replaced before querying, so LeProximo can never continue
        ' rows from a previous call.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' The markers @ for dates, $[...] for text, % for integers and # for Double values are
        ' consumed by CR_Traduz. For example, with TotalSet True the text ends "AND cpfTrab
        ' =$[value] ORDER BY ideRecPgto ASC". With TotalSet False it ends "AND CodPessoa = %value"
        ' instead.
        DSQLLocal = "SELECT * FROM ESO_S1202_RMRPPS_REC"
        DSQLLocal = DSQLLocal & " WHERE "
        DSQLLocal = DSQLLocal & " DataGeracao = @" & Me.mDataGeracao
        DSQLLocal = DSQLLocal & " AND HoraGeracao =$[" & Me.mHoraGeracao & "]"
        DSQLLocal = DSQLLocal & " AND CodEmpresa =$[" & Me.mCodEmpresa & "]"
        DSQLLocal = DSQLLocal & " AND Competencia = %" & Me.mCompetencia
        DSQLLocal = DSQLLocal & " AND cpfTrab =$[" & Me.mcpfTrab & "]"

        If mTotalSet = False Then
            DSQLLocal = DSQLLocal & " AND ideRecPgto = $[" & Me.mideRecPgto & "]"
            DSQLLocal = DSQLLocal & " AND CodPessoa = %" & Me.mCodPessoa
        Else
            DSQLLocal = DSQLLocal & " ORDER BY ideRecPgto ASC"
        End If


        ' Corrige a Sintaxe SQL para o Servidor
        With CR77Lib.oSQL
            ' If CR_Traduz rejects the text, its message and the generated SQL are shown with code
            ' 1019, and nothing is executed.
            If .CR_Traduz(DSQLLocal, False) Then
                Me.mDset = Me.mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                X = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                Me.mRetorno = 2
                Exit Sub
            End If
        End With

        ' An EOF right after opening means nothing matched. Retorno becomes 1 and the fields keep
        ' whatever values they held before.
        If Me.mDset.EOF Then
            Me.mRetorno = 1
        Else
            Me.sMoveDados()
        End If

        Exit Sub

MontaSet_Err:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        Me.mRetorno = 2
	End Sub

	''' <summary>
	''' Runs the full seven-column key query on a local recordset, so mDset and Retorno are left
	''' untouched. It returns True only when a matching row exists.
	''' </summary>
	Public Function BuscaChave() As Boolean
        On Error GoTo BuscaChave_Err

        Dim DSQLLocal As String = ""
        Dim X As Short

        ' Both flags are cleared first, so any failed or stopped call leaves Salva blocked until
        ' BuscaChave succeeds.
        Me.mBuscaChave = False
        BuscaChave = False

        If Me.mCnx Is Nothing Then
            X = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            X = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        DSQLLocal = "SELECT * FROM ESO_S1202_RMRPPS_REC"
        DSQLLocal = DSQLLocal & " WHERE "
        DSQLLocal = DSQLLocal & " DataGeracao = @" & Me.mDataGeracao
        DSQLLocal = DSQLLocal & " AND HoraGeracao =$[" & Me.mHoraGeracao & "]"
        DSQLLocal = DSQLLocal & " AND CodEmpresa =$[" & Me.mCodEmpresa & "]"
        DSQLLocal = DSQLLocal & " AND Competencia = %" & Me.mCompetencia
        DSQLLocal = DSQLLocal & " AND cpfTrab =$[" & Me.mcpfTrab & "]"
        DSQLLocal = DSQLLocal & " AND ideRecPgto = $[" & Me.mideRecPgto & "]"
        DSQLLocal = DSQLLocal & " AND CodPessoa = %" & Me.mCodPessoa

        Dim mDLocal As ADODB.Recordset

        ' Corrige a Sintaxe SQL para o Servidor
        With CR77Lib.oSQL
            If .CR_Traduz(DSQLLocal, False) Then
                mDLocal = Me.mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                X = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                GoTo SaidaTratada
            End If
        End With

        If mDLocal.EOF Then
            Me.mChaveExiste = False
            BuscaChave = False
        Else
            Me.mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only after the query ran. A CR_Traduz failure jumps past this line to
        ' SaidaTratada, which keeps mBuscaChave False.
        Me.mBuscaChave = True
SaidaTratada:
        ' Shared exit for success, translation failure and the error handler's Resume, so the
        ' local recordset is released on each of these paths.
        FechaRecordset(mDLocal)
        mDLocal = Nothing
        Exit Function

BuscaChave_Err:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        Me.mBuscaChave = False
        BuscaChave = False
        Resume SaidaTratada
	End Function

	''' <summary>
	''' pModo 1 inserts a new row. Any other value updates the row matched by the full key. Retorno
	''' ends as 0 on success and 2 on any failure.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
        On Error GoTo Salva_Err

        Dim DSQLLocal As String = ""
        Dim X As Short

        If Me.mBuscaChave = False Then
            X = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            Me.mRetorno = 2
            Exit Sub
        End If

        ' Mode is checked against the last lookup. If the key exists and pModo is 1, message 15 is
        ' shown. If the key is absent and pModo is anything else, message 45 is shown. For
        ' example, a lookup that found the row plus pModo 2 goes on to the UPDATE.
        Select Case Me.mChaveExiste
            Case True
                If pModo = 1 Then
                    X = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                    Me.mRetorno = 2
                    Exit Sub
                End If
            Case False
                If pModo <> 1 Then
                    X = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                    Me.mRetorno = 2
                    Exit Sub
                End If
        End Select

' Target of the retry in Salva_Err, so a retried attempt rebuilds the whole command from the
' current field values.
MontaComando:
        Select Case pModo
            Case 1
                DSQLLocal = "INSERT INTO ESO_S1202_RMRPPS_REC("
                DSQLLocal = DSQLLocal & "DataGeracao,"
                DSQLLocal = DSQLLocal & "HoraGeracao,"
                DSQLLocal = DSQLLocal & "CodEmpresa,"
                DSQLLocal = DSQLLocal & "Competencia,"
                DSQLLocal = DSQLLocal & "cpfTrab,"
                DSQLLocal = DSQLLocal & "ideRecPgto,"
                DSQLLocal = DSQLLocal & "vrRec,"
                DSQLLocal = DSQLLocal & "CodPessoa,"
                DSQLLocal = DSQLLocal & "matricula,"
                DSQLLocal = DSQLLocal & "ESTipoCategoria,"
                DSQLLocal = DSQLLocal & "ESTipoVinculo,"
                DSQLLocal = DSQLLocal & "codCateg,dtPgto,matrESocial)"

                DSQLLocal = DSQLLocal & " VALUES ("

                ' A blank or empty DataGeracao is written as NULL rather than as an empty date
                ' marker. dtPgto is handled the same way below.
                If Trim$(Me.mDataGeracao) = "" Then
                    DSQLLocal = DSQLLocal & "NULL,"
                Else
                    DSQLLocal = DSQLLocal & "@" & Me.mDataGeracao & ","
                End If
                DSQLLocal = DSQLLocal & "$[" & Me.mHoraGeracao & "],"
                DSQLLocal = DSQLLocal & "$[" & Me.mCodEmpresa & "],"
                DSQLLocal = DSQLLocal & "%" & Me.mCompetencia & ","
                DSQLLocal = DSQLLocal & "$[" & Me.mcpfTrab & "],"
                DSQLLocal = DSQLLocal & "$[" & Me.mideRecPgto & "],"
                DSQLLocal = DSQLLocal & "#" & Me.mvrRec & ","
                DSQLLocal = DSQLLocal & "%" & Me.mCodPessoa & ","
                DSQLLocal = DSQLLocal & "$[" & Me.mmatricula & "],"
                DSQLLocal = DSQLLocal & "%" & Me.mESTipoCategoria & ","
                DSQLLocal = DSQLLocal & "%" & Me.mESTipoVinculo & ","
                DSQLLocal = DSQLLocal & "$[" & Me.mcodCateg & "],"
                If Trim$(Me.mdtPgto) = "" Then
                    DSQLLocal = DSQLLocal & "NULL,"
                Else
                    DSQLLocal = DSQLLocal & "@" & Me.mdtPgto & ","
                End If
                DSQLLocal = DSQLLocal & "$[" & Me.mmatrEsocial & "])"
            Case Else
                ' Only non-key columns are changed. Key columns appear only in the WHERE clause,
                ' so moving a row to a new key requires Exclui followed by an insert.
                DSQLLocal = "UPDATE ESO_S1202_RMRPPS_REC SET "
                DSQLLocal = DSQLLocal & "vrRec = #" & Me.mvrRec & ","
                DSQLLocal = DSQLLocal & "matricula =$[" & Me.mmatricula & "],"
                DSQLLocal = DSQLLocal & "ESTipoCategoria = %" & Me.mESTipoCategoria & ","
                DSQLLocal = DSQLLocal & "ESTipoVinculo = %" & Me.mESTipoVinculo & ","
                DSQLLocal = DSQLLocal & "codCateg =$[" & Me.mcodCateg & "],"
                If Trim$(Me.mdtPgto) = "" Then
                    DSQLLocal = DSQLLocal & "dtPgto = NULL,"
                Else
                    DSQLLocal = DSQLLocal & "dtPgto = @" & Me.mdtPgto & ","
                End If
                DSQLLocal = DSQLLocal & "matrESocial =$[" & Me.mmatrEsocial & "]"
                DSQLLocal = DSQLLocal & " WHERE "
                DSQLLocal = DSQLLocal & " DataGeracao = @" & Me.mDataGeracao
                DSQLLocal = DSQLLocal & " AND HoraGeracao =$[" & Me.mHoraGeracao & "]"
                DSQLLocal = DSQLLocal & " AND CodEmpresa =$[" & Me.mCodEmpresa & "]"
                DSQLLocal = DSQLLocal & " AND Competencia = %" & Me.mCompetencia
                DSQLLocal = DSQLLocal & " AND cpfTrab =$[" & Me.mcpfTrab & "]"
                DSQLLocal = DSQLLocal & " AND ideRecPgto = $[" & Me.mideRecPgto & "]"
                DSQLLocal = DSQLLocal & " AND CodPessoa = %" & Me.mCodPessoa
        End Select

        ' Corrige a Sintaxe SQL para o Servidor
        With CR77Lib.oSQL
            If .CR_Traduz(DSQLLocal, False) Then
                Me.mCnx.Execute(.CR_SQLGerado)
            Else
                X = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        Me.mRetorno = 0
SaidaTratada:
        Exit Sub

Salva_Err:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)
        ' When CR_ExibeErros returns 4, the command is built and executed again from MontaComando.
        ' Any other return value ends the call with Retorno 2.
        If X = 4 Then Resume MontaComando
        Me.mRetorno = 2
        Resume SaidaTratada
	End Sub

	''' <summary>
	''' Copies the current mDset row into the fields. Each NULL column becomes "" for text fields
	''' and 0 for numeric ones. Retorno is 1 when no set is open or it is at EOF, 0 after a full
	''' copy, and 2 if a read fails part way, which can leave some fields holding values from the
	''' new row and some from the old.
	''' </summary>
	Private Sub sMoveDados()
        On Error GoTo MoveDados_Err

        If Me.mDset Is Nothing Then
            Me.mRetorno = 1
            Exit Sub
        Else
            If Me.mDset.EOF Then
                Me.mRetorno = 1
                Exit Sub
            End If
        End If

        ' Date and other column values are assigned to String and numeric fields by implicit
        ' conversion, which Option Strict Off allows.
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("DataGeracao").Value) Then Me.mDataGeracao = "" Else Me.mDataGeracao = Me.mDset.Fields("DataGeracao").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("HoraGeracao").Value) Then Me.mHoraGeracao = "" Else Me.mHoraGeracao = Me.mDset.Fields("HoraGeracao").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("CodEmpresa").Value) Then Me.mCodEmpresa = "" Else Me.mCodEmpresa = Me.mDset.Fields("CodEmpresa").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("Competencia").Value) Then Me.mCompetencia = 0 Else Me.mCompetencia = Me.mDset.Fields("Competencia").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("cpfTrab").Value) Then Me.mcpfTrab = "" Else Me.mcpfTrab = Me.mDset.Fields("cpfTrab").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("ideRecPgto").Value) Then Me.mideRecPgto = "" Else Me.mideRecPgto = Me.mDset.Fields("ideRecPgto").Value
        ' vrRec passes through CR77Lib.oLib.CR_fFormataValor before being stored, unlike the other
        ' numeric columns, which are assigned directly.
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("vrRec").Value) Then Me.mvrRec = 0 Else Me.mvrRec = CR77Lib.oLib.CR_fFormataValor(Me.mDset.Fields("vrRec").Value)
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("CodPessoa").Value) Then Me.mCodPessoa = 0 Else Me.mCodPessoa = Me.mDset.Fields("CodPessoa").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("matricula").Value) Then Me.mmatricula = "" Else Me.mmatricula = Me.mDset.Fields("matricula").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("ESTipoCategoria").Value) Then Me.mESTipoCategoria = 0 Else Me.mESTipoCategoria = Me.mDset.Fields("ESTipoCategoria").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("ESTipoVinculo").Value) Then Me.mESTipoVinculo = 0 Else Me.mESTipoVinculo = Me.mDset.Fields("ESTipoVinculo").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("codCateg").Value) Then Me.mcodCateg = "" Else Me.mcodCateg = Me.mDset.Fields("codCateg").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("dtPgto").Value) Then Me.mdtPgto = "" Else Me.mdtPgto = Me.mDset.Fields("dtPgto").Value
        If VBLibrary.VB6VariantMethods.IsNull6(Me.mDset.Fields("matrESocial").Value) Then Me.mmatrEsocial = "" Else Me.mmatrEsocial = Me.mDset.Fields("matrESocial").Value
        Me.mRetorno = 0
        Exit Sub

MoveDados_Err:
        Dim X As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        Me.mRetorno = 2
	End Sub

	''' <summary>
	''' Deletes the rows matching all seven key values. Retorno becomes 0 once Execute returns,
	''' whether or not any row was actually removed.
	''' </summary>
	Public Sub Exclui()
        On Error GoTo Exclui_Err

        Dim DSQLLocal As String = ""
        Dim X As Short

        DSQLLocal = "DELETE FROM ESO_S1202_RMRPPS_REC"
        DSQLLocal = DSQLLocal & " WHERE "
        DSQLLocal = DSQLLocal & " DataGeracao = @" & Me.mDataGeracao
        DSQLLocal = DSQLLocal & " AND HoraGeracao =$[" & Me.mHoraGeracao & "]"
        DSQLLocal = DSQLLocal & " AND CodEmpresa =$[" & Me.mCodEmpresa & "]"
        DSQLLocal = DSQLLocal & " AND Competencia = %" & Me.mCompetencia
        DSQLLocal = DSQLLocal & " AND cpfTrab =$[" & Me.mcpfTrab & "]"
        DSQLLocal = DSQLLocal & " AND ideRecPgto = $[" & Me.mideRecPgto & "]"
        DSQLLocal = DSQLLocal & " AND CodPessoa = %" & Me.mCodPessoa


        ' Corrige a Sintaxe SQL para o Servidor
        With CR77Lib.oSQL
            If .CR_Traduz(DSQLLocal, False) Then
                Me.mCnx.Execute(.CR_SQLGerado)
            Else
                X = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                Me.mRetorno = 2
                Exit Sub
            End If
        End With
        Me.mRetorno = 0
        Exit Sub

Exclui_Err:
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        Me.mRetorno = 2
	End Sub

	''' <summary>
	''' Moves to the next row of the set opened by MontaSet and copies it through sMoveDados. A
	''' typical loop calls MontaSet, then processes the fields and calls LeProximo while Retorno is
	''' 0.
	''' </summary>
	Public Sub LeProximo()
		
		' Runtime errors inside this method are skipped rather than shown, so a failed MoveNext
		' does not raise a message.
		On Error Resume Next
		
		If Me.mDset Is Nothing Then
            Me.mRetorno = 1
			Exit Sub
		End If
		
		Me.mDset.MoveNext()
		
		' Past the last row, Retorno becomes 1 and the fields keep the values of the final row
		' read.
		If Me.mDset.EOF Then
            Me.mRetorno = 1
			Exit Sub
		End If
		
		Me.sMoveDados()
	End Sub


    Private Sub Class_Initialize_VB6()
    End Sub
	
	
    ''' <summary>
    ''' Closes the result set and drops both references. The connection itself is not closed here
    ''' and remains the caller's to manage.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(Me.mDset)
        Me.mDset = Nothing
        Me.mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Text fields start empty and mTipoBanco starts at -1, which blocks queries until BDClasse is
    ''' set. Numeric fields, DataGeracao and dtPgto keep their type defaults.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.mChaveExiste = False
        Me.mBuscaChave = False
        Me.mCnx = Nothing
        Me.mDset = Nothing
        Me.mTipoBanco = -1
        Me.mHoraGeracao = ""
        Me.mCodEmpresa = ""
        Me.mcpfTrab = ""
        Me.mideRecPgto = ""
        Me.mmatricula = ""
        Me.mcodCateg = ""
        Me.mmatrEsocial = ""
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        Me.Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Cleanup runs whatever the value of disposing, because the class defines no finalizer and the
    ''' only caller is Dispose().
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
