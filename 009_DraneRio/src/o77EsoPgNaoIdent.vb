' Reads and writes rows of ESO_PAGTO_NAO_IDENTIF, keyed by company code, branch, competence,
' payment date and sequence, and maps their columns to this object's properties. Every method
' builds marked SQL text, passes it to oSQL.CR_Traduz and runs CR_SQLGerado on the connection
' given through BDConexao; errors are reported through oErr.CR_ExibeErros. Results are left in
' Retorno: 0 for success, 1 for no row or end of set, 2 for error. Callers must set BDConexao and
' BDClasse, then the key fields, and must call BuscaChave before Salva. MontaSet opens a set and
' loads its first row, and LeProximo then steps through the rest.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoPgNaoIdent
    Implements IDisposable
#Disable Warning IDE1006 ' Estilos de Nomenclatura
    Private Const ctObj As String = "o77EsoPgNaoIdent"
#Enable Warning IDE1006 ' Estilos de Nomenclatura

	Private mcodEmpresa As String
	Private mNroFilial As Short
	Private mCompetencia As Integer
	''' <summary>
	''' Holds a date, or "" when the column was NULL; it is concatenated straight after the @ marker
	''' in every WHERE clause.
	''' </summary>
	Private mDtPagto As Object
	Private mNroSeq As Integer
	Private mVlrLiq As Double
	Private mVlrReaj As Double
	Private mVlrIRRF As Double
	''' <summary>
	''' Both flags are set only by BuscaChave; Salva refuses to run unless mBuscaChave is True, and
	''' uses mChaveExiste to choose between INSERT and UPDATE.
	''' </summary>
	Private mChaveExiste As Boolean
	Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Opened by MontaSet, advanced by LeProximo and closed on Dispose; the properties always
	''' reflect its current row after a successful sMoveDados.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' 0 = done, 1 = no row or end of set, 2 = error (already shown to the user by oErr).
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet drops the dtPagto and NroSeq filters and returns every row for the
	''' company, branch and competence.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' New sets -1 to mean "database type not informed"; MontaSet, BuscaChave and ProximoRegistro
	''' refuse to run while it stays -1.
	''' </summary>
	Private mTipoBanco As Short


	'=== PROPRIEDADES=============================

	Public Property codEmpresa() As String
		Get
            codEmpresa = mcodEmpresa
        End Get
		Set(ByVal Value As String)
            mcodEmpresa = Value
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


	Public Property Competencia() As Integer
		Get
            Competencia = mCompetencia
        End Get
		Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
	End Property


	Public Property dtPagto() As Object
		Get
            dtPagto = mDtPagto
        End Get
		Set(ByVal Value As Object)
            mDtPagto = Value
        End Set
	End Property


	Public Property NroSeq() As Integer
		Get
            NroSeq = mNroSeq
        End Get
		Set(ByVal Value As Integer)
            mNroSeq = Value
        End Set
	End Property


	Public Property VlrLiq() As Double
		Get
            VlrLiq = mVlrLiq
        End Get
		Set(ByVal Value As Double)
            mVlrLiq = Value
        End Set
	End Property


	Public Property VlrReaj() As Double
		Get
            VlrReaj = mVlrReaj
        End Get
		Set(ByVal Value As Double)
            mVlrReaj = Value
        End Set
	End Property


	Public Property VlrIRRF() As Double
		Get
            VlrIRRF = mVlrIRRF
        End Get
		Set(ByVal Value As Double)
            mVlrIRRF = Value
        End Set
	End Property


	'=== FUNCOES   ==============================
	Public Property BDConexao() As ADODB.Connection
		Get
            BDConexao = mCnx
        End Get
		Set(ByVal Value As ADODB.Connection)
            ' The new Connection is replaced at once by Value. Setting the connection also sets
            ' mTotalSet to True, so TotalSet = False must be assigned after BDConexao to load a
            ' single key.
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


	''' <summary>
	''' Only the -1 check reads this value, so any other number lets the methods run.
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


	'Metodo que monta o recordset
	Public Sub MontaSet()

        On Error GoTo MontaSet_Err

		Dim lSql As String
		Dim intResposta As Short

		lSql = ""
        'verifica a conexao com o banco
        If mCnx Is Nothing Then
            intResposta = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'verifica o tipo do banco de dados
        If mTipoBanco = -1 Then
            intResposta = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Releases any set left by an earlier call before opening a new one, so repeated MontaSet
        ' calls don't keep old cursors open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        lSql = "SELECT * FROM ESO_PAGTO_NAO_IDENTIF"
        lSql = lSql & " WHERE "
        ' Each value carries a marker matching its field type in this class: a string inside $[ ],
        ' Short and Integer values after %, the date after @, and Double values after #. CR_Traduz
        ' turns this text into the SQL that is actually run.
        lSql = lSql & " codEmpresa =$[" & mcodEmpresa & "]"
        lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
        lSql = lSql & " AND Competencia = %" & CStr(mCompetencia)

        'Compoenteres opcionais
        If Not mTotalSet Then
            lSql = lSql & " AND dtPagto = @" & mDtPagto
            lSql = lSql & " AND NroSeq = %" & CStr(mNroSeq)

        End If

        'Ordem dos registros (Não esta incluido no SQL traduzido)
        lSql = lSql & " Order by dtpagto ASC, nroseq ASC"

        With oSQL

            If Not .CR_Traduz(lSql) Then
                intResposta = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If

            mDset = mCnx.Execute(.CR_SQLGerado, , 0)
        End With
		'FIM .......................................................

		'verifica se retornou registro
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If


		'move dados para as propriedades
        sMoveDados()

        Exit Sub

MontaSet_Err:
        intResposta = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub


	'Metodo que efetua a busca baseada na chave do objeto
	'IN: mCodEmpresa,mNroFilial, mCompetencia, mDtPagto, mNroSeq
	'Out: mChaveExiste, mRetorno
	Public Function BuscaChave() As Boolean

        On Error GoTo BuscaChave_Err

		Dim lSql As String
		Dim intResposta As Short

		' Resetting first means any failed or aborted lookup leaves Salva blocked until a lookup
		' succeeds.
		mBuscaChave = False
		BuscaChave = False

        'verifica a conexao com o banco
        If mCnx Is Nothing Then
            ' BuscaChave leaves mRetorno unchanged; callers read its Boolean result instead.
            intResposta = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'verifica o tipo do banco de dados
        If mTipoBanco = -1 Then
            intResposta = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        lSql = "SELECT * FROM ESO_PAGTO_NAO_IDENTIF"
        lSql = lSql & " WHERE "
        lSql = lSql & " codEmpresa =$[" & mcodEmpresa & "]"
        lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
        lSql = lSql & " AND Competencia = %" & CStr(mCompetencia)

        lSql = lSql & " AND dtPagto = @" & mDtPagto
        lSql = lSql & " AND NroSeq = %" & CStr(mNroSeq)

        Dim fCursor As ADODB.Recordset

        With oSQL

            If Not .CR_Traduz(lSql) Then
                intResposta = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Skips setting mBuscaChave, so a translation failure also blocks Salva.
                GoTo Sai_Busca
            End If

            fCursor = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

		If fCursor.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If

		' Reached only after the query ran, whether or not a row was found.
		mBuscaChave = True

Sai_Busca: 
		FechaRecordset(fCursor)
		fCursor = Nothing
		Exit Function

BuscaChave_Err: 
        intResposta = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
		BuscaChave = False
		' Goes through Sai_Busca so the cursor is still closed after an error.
		Resume Sai_Busca
    End Function


	''' <summary>
	''' Returns MAX(NroSeq)+1 for rows with the same company, branch, competence and payment date,
	''' e.g. existing sequences 1, 2 and 5 give 6. After an early exit or a handled error it returns
	''' 0, the Integer default.
	''' </summary>
	Public Function ProximoRegistro() As Integer

        On Error GoTo ProximoRegistro_Err

		Dim fCursor As ADODB.Recordset
		Dim lSql As String
		Dim intResposta As Short

        'verifica o tipo do banco de dados
        If mTipoBanco = -1 Then

            MsgBox6("oSauMedico:Tipo do Banco de Dados não informado!", VB.MsgBoxStyle.Critical, "Método: ProximoRegistro")
            Exit Function
        End If

        lSql = "SELECT Max(NroSeq)  as M FROM ESO_PAGTO_NAO_IDENTIF"
        lSql = lSql & " WHERE "
        lSql = lSql & " codEmpresa =$[" & mcodEmpresa & "]"
        lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
        lSql = lSql & " AND Competencia = %" & CStr(mCompetencia)

        lSql = lSql & " AND dtPagto = @" & mDtPagto

        With oSQL

            If Not .CR_Traduz(lSql) Then
                intResposta = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ProximoRegistro", 0)
                GoTo Sai_Prox
            End If

            fCursor = mCnx.Execute(.CR_SQLGerado, , 0)
        End With

        If fCursor.EOF Then
            ProximoRegistro = 1
        Else
            ' MAX over no matching rows yields one row with a NULL value rather than EOF, so this
            ' branch is the usual "first sequence" case.
            If IsNull6(fCursor.Fields("m").Value) Then
                ProximoRegistro = 1
            Else
                ProximoRegistro = fCursor.Fields("m").Value + 1
            End If
        End If

Sai_Prox:
        FechaRecordset(fCursor)
        fCursor = Nothing
        Exit Function

ProximoRegistro_Err:
        intResposta = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ProximoRegistro", 0)
        Resume Sai_Prox
    End Function


	''' <summary>
	''' pModo = 1 asks for an insert; any other value asks for an update of an existing key.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)


        On Error GoTo Salva_Err

		Dim lSql As String
		Dim lInsert As Short
		Dim intResposta As Short

		lSql = ""

		'verifica se a rotina de busca foi executada
		If Not mBuscaChave Then
			intResposta = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If

        'grava o registro no banco de dados
        If Not mChaveExiste Then
            ' Error 45 is shown when an update is requested for a key that doesn't exist; error 15
            ' when an insert is requested for a key that already exists.
            If pModo = 1 Then
                lInsert = 1
            Else
                intResposta = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                intResposta = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub

            End If
            lInsert = 0
        End If

' Resume target used by the error handler to rebuild and rerun the statement from the current
' field values.
Gera_Sql:
        'Gera o SQl de acordo com o modo de operacao (INSERÇÂO ou ALTERAÇÂO)
        If lInsert = 1 Then
            lSql = "INSERT INTO ESO_PAGTO_NAO_IDENTIF("

            lSql = lSql & "codEmpresa,"
            lSql = lSql & "NroFilial,"
            lSql = lSql & "Competencia,"
            lSql = lSql & "dtPagto,"
            lSql = lSql & "NroSeq,"

            lSql = lSql & "VlrLiq,"
            lSql = lSql & "VlrReaj,"
            lSql = lSql & "VlrIRRF)"

            lSql = lSql & " VALUES ("

            lSql = lSql & "$[" & mcodEmpresa & "],"
            lSql = lSql & "%" & CStr(mNroFilial) & ","
            lSql = lSql & "%" & CStr(mCompetencia) & ","

            ' A date that is empty after trimming, such as one loaded from a NULL column, is
            ' inserted as NULL.
            If VB.Trim(CStr(mDtPagto)) = "" Then
                lSql = lSql & "NULL,"
            Else
                lSql = lSql & "@" & mDtPagto & ","
            End If
            lSql = lSql & "%" & CStr(mNroSeq) & ","

            lSql = lSql & "#" & CStr(mVlrLiq) & ","
            lSql = lSql & "#" & CStr(mVlrReaj) & ","
            lSql = lSql & "#" & CStr(mVlrIRRF) & ")"
        Else
            ' Only the three value columns change; the five key fields select the row and are
            ' never updated.
            lSql = "UPDATE ESO_PAGTO_NAO_IDENTIF SET "

            lSql = lSql & "VlrLiq = #" & CStr(mVlrLiq) & ","
            lSql = lSql & "VlrReaj = #" & CStr(mVlrReaj) & ","
            lSql = lSql & "VlrIRRF = #" & CStr(mVlrIRRF)

            lSql = lSql & " WHERE "
            lSql = lSql & " codEmpresa =$[" & mcodEmpresa & "]"
            lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
            lSql = lSql & " AND Competencia = %" & CStr(mCompetencia)

            lSql = lSql & " AND dtPagto = @" & mDtPagto
            lSql = lSql & " AND NroSeq = %" & CStr(mNroSeq)

        End If

        'Chamada da funcao que traduz o SQL
        With oSQL

            If Not .CR_Traduz(lSql) Then
                intResposta = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            'Executa o comando
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Set after Execute without reading the affected row count, and mChaveExiste is not
        ' refreshed here.
        mRetorno = 0

Sai_Salva:
        Exit Sub

Salva_Err:
        ' When CR_ExibeErros returns 4 the statement is built and run again; any other answer ends
        ' the call with Retorno = 2.
        Select Case CShort(oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0))
            Case 4
                Resume Gera_Sql
            Case Else
                mRetorno = 2
        End Select

        Resume Sai_Salva

    End Sub


	'Metodo que move os dados do Recordset para as Propriedades
	Private Sub sMoveDados()

		On Error GoTo Move_Err

		' Both guards cover a call when no set was opened or it is already past the last row.
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If

		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If


		' NULL columns become "" or 0, so a row read with a NULL dtPagto is written back as NULL
		' by Salva's insert.
		If IsNull6(mDset.Fields("codEmpresa").Value) Then
			mcodEmpresa = ""
		Else
			mcodEmpresa = mDset.Fields("codEmpresa").Value
		End If

		If IsNull6(mDset.Fields("NroFilial").Value) Then
			mNroFilial = 0
		Else
			mNroFilial = mDset.Fields("NroFilial").Value
		End If

		If IsNull6(mDset.Fields("Competencia").Value) Then
			mCompetencia = 0
		Else
			mCompetencia = mDset.Fields("Competencia").Value
		End If

		If IsNull6(mDset.Fields("dtPagto").Value) Then
			mDtPagto = ""
		Else
			mDtPagto = mDset.Fields("dtPagto").Value
		End If

		If IsNull6(mDset.Fields("NroSeq").Value) Then
			mNroSeq = 0
		Else
			mNroSeq = mDset.Fields("NroSeq").Value
		End If

		If IsNull6(mDset.Fields("VlrLiq").Value) Then
			mVlrLiq = 0
		Else
			' Value columns go through CStr and then oLib.CR_fFormataValor before being stored as
			' Double.
			mVlrLiq = oLib.CR_fFormataValor(CStr(mDset.Fields("VlrLiq").Value))
		End If

		If IsNull6(mDset.Fields("VlrReaj").Value) Then
			mVlrReaj = 0
		Else
			mVlrReaj = oLib.CR_fFormataValor(CStr(mDset.Fields("VlrReaj").Value))
		End If

		If IsNull6(mDset.Fields("VlrIRRF").Value) Then
			mVlrIRRF = 0
		Else
			mVlrIRRF = oLib.CR_fFormataValor(CStr(mDset.Fields("VlrIRRF").Value))
		End If

		mRetorno = 0

		Exit Sub

Move_Err: 
		' Fields assigned before the failing column keep their new values, so the object may hold
		' a mix of the old and the new row.
		Dim intResposta As Short = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2

		Exit Sub
	End Sub


	'Metodo que exclui uma linha do banco de dados
	Public Sub Exclui()

        ' Unlike the other methods, Exclui checks neither the connection nor the database type; a
        ' missing connection raises, is caught below and yields Retorno = 2.
        On Error GoTo Exclui_Err

		Dim lSql As String
		Dim intResposta As Short

		lSql = "DELETE FROM ESO_PAGTO_NAO_IDENTIF"
		lSql = lSql & " WHERE "
		lSql = lSql & " codEmpresa =$[" & mcodEmpresa & "]"
		lSql = lSql & " AND NroFilial = %" & CStr(mNroFilial)
		lSql = lSql & " AND Competencia = %" & CStr(mCompetencia)

		lSql = lSql & " AND dtPagto = @" & mDtPagto
		lSql = lSql & " AND NroSeq = %" & CStr(mNroSeq)

        'Chamada da funcao que traduz o SQL
        With oSQL

            If Not .CR_Traduz(lSql) Then
                intResposta = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If


            'Executa o comando
            mCnx.Execute(.CR_SQLGerado)
        End With

        ' Also 0 when no row matched the key, since the number of deleted rows isn't checked.
        mRetorno = 0

Sai_Exclui:
        Exit Sub

Exclui_Err:
        intResposta = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub

    End Sub


	'  Metodo LeProximo
	Public Sub LeProximo()

        'trata erros
        On Error Resume Next

        'testa a existencia de conjunto
        If mDset Is Nothing Then
            ' MontaSet must have run first; errors from MoveNext are skipped by Resume Next, and
            ' the EOF test below decides the result.
            mRetorno = 1
            Exit Sub
        End If

        'vai para o proximo registro
        mDset.MoveNext()

        'verifica se eh final do conjunto
        If mDset.EOF Then
            ' Past the last row the fields keep the previous row's values; otherwise sMoveDados
            ' sets Retorno to 0 or 2.
            mRetorno = 1
            Exit Sub
        End If

        'move dados
        sMoveDados()

    End Sub


	Private Sub Class_Initialize_VB6()

	End Sub


	Private Sub Class_Terminate_VB6()

		'trata erro
		On Error Resume Next

		'libera o recordset
		FechaRecordset(mDset)
		' Only the reference to the connection is dropped; it is not closed here, so it stays with
		' the code that assigned it.
		mDset = Nothing
		mCnx = Nothing

		On Error GoTo 0
	End Sub

    '- PUBLICAS------------------------------
    Sub New()
        ' mTipoBanco = -1 marks the database type as not yet informed, which keeps MontaSet,
        ' BuscaChave and ProximoRegistro from running until BDClasse is set.
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mcodEmpresa = ""

        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Runs the cleanup whatever disposing is; Resume Next inside it means repeated Dispose
        ' calls don't raise.
        Class_Terminate_VB6()

    End Sub

End Class
