' Wraps one table, ESO_S1200_REMUN_REC_PENSAO_PA, as a record object: its properties mirror the
' table's columns, and its methods read, test, write and delete rows through an ADODB Connection
' that the caller supplies. Each statement is built as text with typed markers and passed to
' CR77Lib.oSQL.CR_Traduz, and only the text that call generates is executed. Failures are shown
' through CR77Lib.oErr.CR_ExibeErros and reported in Retorno. Callers assign BDConexao and
' BDClasse before MontaSet or BuscaChave, which refuse to run without them. To walk rows, call
' MontaSet and then LeProximo; to write, set the key properties, call BuscaChave and then Salva,
' which reads the flags that BuscaChave leaves.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class o77EsoS1200RemRecPensaoPAnt
	Implements IDisposable
	
	Const ctObj As String = "o77EsoS1200RemRecPensaoPAnt"
	
    ' *** V A R I A V E I S  D E   P R O P R I E D A D E S ***
    Private mDataGeracao As String
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mideChavePeriodo As String
    Private mperRef As String
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String
    Private mideEstabLotCodLotacao As String
    Private mideChaveLocal As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mcpfBenef As String
    Private mdtNasctoBenef As String
    Private mnmBenefic As String
    Private mvlrPensao As Double

	
	' *** VARIAVEIS DE USO EXCLUSIVO DA CLASSE ***
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave finished its lookup without error, and Salva refuses to run while
	''' it is False. Neither Salva nor Exclui resets it, so it keeps the result of the last lookup.
	''' </summary>
	Private mBuscaChave As Boolean
	Private mCnx As Connection
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
	''' into the properties.
	''' </summary>
	Private mDset As Recordset
	''' <summary>
	''' Outcome of the last operation as a vb6.enumRetorno value: ctOk, ctVazio when no row was
	''' available, or ctErro on failure. BuscaChave does not set it.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet reads every row that sWHERE selects, in key order; when False, it reads
	''' only the row matching the current key properties. Assigning BDConexao sets it back to True.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database type from BDClasse. While it is still vb6.enumTipoDoBanco.ctNulo, as New leaves it,
	''' MontaSet and BuscaChave show error 1020 and stop.
	''' </summary>
	Private mTipoBanco As Short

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

	Public Property ideChavePeriodo() As String
		Get
			ideChavePeriodo = mideChavePeriodo
		End Get
		Set(ByVal Value As String)
			mideChavePeriodo = Value
		End Set
	End Property

	Public Property perRef() As String
		Get
			perRef = mperRef
		End Get
		Set(ByVal Value As String)
			mperRef = Value
		End Set
	End Property

	Public Property ideEstabLotTpInsc() As Short
		Get
			ideEstabLotTpInsc = mideEstabLotTpInsc
		End Get
		Set(ByVal Value As Short)
			mideEstabLotTpInsc = Value
		End Set
	End Property

	Public Property ideEstabLotNrInsc() As String
		Get
			ideEstabLotNrInsc = mideEstabLotNrInsc
		End Get
		Set(ByVal Value As String)
			mideEstabLotNrInsc = Value
		End Set
	End Property

	Public Property ideEstabLotCodLotacao() As String
		Get
			ideEstabLotCodLotacao = mideEstabLotCodLotacao
		End Get
		Set(ByVal Value As String)
			mideEstabLotCodLotacao = Value
		End Set
	End Property

	Public Property ideChaveLocal() As String
		Get
			ideChaveLocal = mideChaveLocal
		End Get
		Set(ByVal Value As String)
			mideChaveLocal = Value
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

	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property

	Public Property dtNasctoBenef() As String
		Get
			dtNasctoBenef = mdtNasctoBenef
		End Get
		Set(ByVal Value As String)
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
	
	''' <summary>
	''' The getter returns the caller's connection as stored; the class never opens or closes it.
	''' </summary>
	Public Property BDConexao() As Connection
		Get
            BDConexao = mCnx
		End Get
		Set(ByVal Value As Connection)
			' The New Connection is immediately replaced by Value, so the field ends up referring
			' to the caller's object. Setting the connection also sets mTotalSet, so a keyed
			' MontaSet needs TotalSet = False after this assignment, not before it.
			mCnx = New Connection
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
	''' Must be set to something other than ctNulo before MontaSet or BuscaChave will run.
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
	''' Reloads mDset and copies its first row into the properties. With mTotalSet, the query lists
	''' every row that sWHERE selects, sorted by the four key columns; otherwise it adds equality
	''' tests on the current key properties. Retorno becomes ctOk with the first row loaded, ctVazio
	''' when nothing matches (the properties keep their previous values), or ctErro.
	''' </summary>
	Public Sub MontaSet()
        On Error GoTo SubErro
        Dim zSQL As String

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 1)
            mRetorno = vb6.enumRetorno.ctErro
            Exit Sub
        End If

        If mTipoBanco = vb6.enumTipoDoBanco.ctNulo Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 1)
            mRetorno = vb6.enumRetorno.ctErro
            Exit Sub
        End If

        ' Any recordset from an earlier MontaSet is closed before the new query runs, so its rows
        ' cannot be read after this call.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset
        zSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PENSAO_PA"
        zSQL = zSQL & sWHERE()

        ' For example, with TotalSet False and CodPessoa 57, the text gains " AND CodPessoa = %57"
        ' along with the perRef, ideChaveLocal and cpfBenef tests, each string value placed
        ' between $[ and ].
        If mTotalSet Then
            zSQL = zSQL & " ORDER BY perRef, " & "ideChaveLocal, CodPessoa, cpfBenef ASc"
        Else
            zSQL = zSQL & " AND perRef =$[" & perRef & "]"
            zSQL = zSQL & " AND ideChaveLocal =$[" & ideChaveLocal & "]"
            zSQL = zSQL & " AND CodPessoa = %" & CodPessoa
            zSQL = zSQL & " AND cpfBenef =$[" & cpfBenef & "]"
        End If

        Dim xlTb As CRSql80.CRSql
        xlTb = CR77Lib.oSQL
        ' The marked-up text is not sent as written. CR_Traduz must accept it, and only
        ' CR_SQLGerado reaches the connection. On rejection, the translator's message and
        ' generated text are shown as error 1019.
        If xlTb.CR_Traduz(zSQL, False) Then
            mDset = mCnx.Execute(xlTb.CR_SQLGerado, , 0)
        Else
            CR77Lib.oErr.CR_ExibeErros(1019, xlTb.CR_MsgErro & vbNewLine & xlTb.CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 0)
            mRetorno = vb6.enumRetorno.ctErro
            Exit Sub
        End If
        xlTb = Nothing

        ' An empty result ends here without touching the properties, so they still hold the key
        ' used for the query.
        If mDset.EOF Then
            mRetorno = vb6.enumRetorno.ctVazio
            Exit Sub
        End If

        sMoveDados()
        Exit Sub
SubErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MontaSet", 0)
        mRetorno = vb6.enumRetorno.ctErro
    End Sub
	''' <summary>
	''' Tests whether a row exists for the current key (perRef, ideChaveLocal, CodPessoa and
	''' cpfBenef, after the sWHERE condition) and returns True if so. It records the answer in
	''' mChaveExiste and sets mBuscaChave only when the lookup finishes. A missing connection, an
	''' unset database type, a rejected translation or a runtime error all return False with
	''' mBuscaChave False, which Salva then refuses. The row itself is not loaded into the
	''' properties.
	''' </summary>
	Public Function BuscaChave() As Boolean
        On Error GoTo SubErro
        Dim zSQL As String
        Dim zbseChaveExiste As Recordset
        ' Cleared first so that a failed lookup cannot leave an earlier True behind for Salva to
        ' act on.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = vb6.enumTipoDoBanco.ctNulo Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 1)
            Exit Function
        End If

        zSQL = "SELECT * FROM ESO_S1200_REMUN_REC_PENSAO_PA"
        zSQL = zSQL & sWHERE()
        zSQL = zSQL & " AND perRef =$[" & perRef & "]"
        zSQL = zSQL & " AND ideChaveLocal =$[" & ideChaveLocal & "]"
        zSQL = zSQL & " AND CodPessoa = %" & CodPessoa
        zSQL = zSQL & " AND cpfBenef =$[" & cpfBenef & "]"

        Dim xlTb As CRSql80.CRSql
        xlTb = CR77Lib.oSQL
        If xlTb.CR_Traduz(zSQL, False) Then
            zbseChaveExiste = mCnx.Execute(xlTb.CR_SQLGerado, , 0)
        Else
            CR77Lib.oErr.CR_ExibeErros(1019, xlTb.CR_MsgErro & vbNewLine & xlTb.CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 0)
            GoTo SaidaErro
        End If
        xlTb = Nothing
        If zbseChaveExiste.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True
' Reached both after a successful lookup and, through GoTo or Resume, after a failure, so the
' lookup recordset is closed on both outcomes.
SaidaErro:
        FechaRecordset(zbseChaveExiste)
        zbseChaveExiste = Nothing
        Exit Function

SubErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume SaidaErro
    End Function
	''' <summary>
	''' Writes the current properties as an INSERT or an UPDATE, chosen from the last BuscaChave and
	''' the requested pModo. A key that was not found allows only ctInclui; a key that was found
	''' rejects ctInclui and performs an update for any other mode. For instance, after BuscaChave
	''' returned False and pModo = ctInclui, zModo becomes ctInclui and an INSERT runs. After it
	''' returned True and pModo = ctInclui, error 15 is shown and nothing is written.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
        On Error GoTo SubErro
        Dim zSQL As String
        Dim zModo As Short

        ' Without a completed BuscaChave there is no basis for choosing the statement, so error
        ' 1024 is shown.
        If Not mBuscaChave Then
            CR77Lib.oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 1)
            mRetorno = vb6.enumRetorno.ctErro
            Exit Sub
        End If

        If Not mChaveExiste Then
            If pModo <> vb6.enumModoGravacao.ctInclui Then
                CR77Lib.oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
                mRetorno = vb6.enumRetorno.ctErro
                Exit Sub
            Else
                zModo = vb6.enumModoGravacao.ctInclui
            End If
        Else
            If pModo = vb6.enumModoGravacao.ctInclui Then
                CR77Lib.oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
                mRetorno = vb6.enumRetorno.ctErro
                Exit Sub
            Else
                zModo = vb6.enumModoGravacao.ctAltera
            End If
        End If

' Retry target: the error handler can Resume here, which rebuilds the statement from the current
' field values and runs it again.
ReExecuta:
        If zModo = vb6.enumModoGravacao.ctInclui Then
            zSQL = "INSERT INTO ESO_S1200_REMUN_REC_PENSAO_PA("
            zSQL = zSQL & "DataGeracao,"
            zSQL = zSQL & "HoraGeracao,"
            zSQL = zSQL & "CodEmpresa,"
            zSQL = zSQL & "Competencia,"
            zSQL = zSQL & "cpfTrab,"
            zSQL = zSQL & "ideChavePeriodo,"
            zSQL = zSQL & "perRef,"
            zSQL = zSQL & "ideEstabLotTpInsc,"
            zSQL = zSQL & "ideEstabLotNrInsc,"
            zSQL = zSQL & "ideEstabLotCodLotacao,"
            zSQL = zSQL & "ideChaveLocal,"
            zSQL = zSQL & "CodPessoa,"
            zSQL = zSQL & "matricula,"
            zSQL = zSQL & "cpfBenef,"
            zSQL = zSQL & "dtNasctoBenef,"
            zSQL = zSQL & "nmBenefic,"
            zSQL = zSQL & "vlrPensao)"
            zSQL = zSQL & " VALUES ("
            ' Trim of an empty or never-assigned string yields "", so a blank generation date is
            ' inserted as NULL; otherwise the value follows an @ marker. New does not initialise
            ' mDataGeracao or mdtNasctoBenef, so both go in as NULL unless they are set.
            If Trim(mDataGeracao) = "" Then
                zSQL = zSQL & "NULL,"
            Else
                zSQL = zSQL & "@" & mDataGeracao & ","
            End If
            zSQL = zSQL & "$[" & mHoraGeracao & "],"
            zSQL = zSQL & "$[" & mCodEmpresa & "],"
            zSQL = zSQL & "%" & mCompetencia & ","
            zSQL = zSQL & "$[" & mcpfTrab & "],"
            zSQL = zSQL & "$[" & mideChavePeriodo & "],"
            zSQL = zSQL & "$[" & mperRef & "],"
            zSQL = zSQL & "%" & mideEstabLotTpInsc & ","
            zSQL = zSQL & "$[" & mideEstabLotNrInsc & "],"
            zSQL = zSQL & "$[" & mideEstabLotCodLotacao & "],"
            zSQL = zSQL & "$[" & mideChaveLocal & "],"
            zSQL = zSQL & "%" & mCodPessoa & ","
            zSQL = zSQL & "$[" & mmatricula & "],"
            zSQL = zSQL & "$[" & mcpfBenef & "],"
            If Trim(mdtNasctoBenef) = "" Then
                zSQL = zSQL & "NULL,"
            Else
                zSQL = zSQL & "@" & mdtNasctoBenef & ","
            End If
            zSQL = zSQL & "$[" & mnmBenefic & "],"
            zSQL = zSQL & "#" & mvlrPensao & ")"
        Else
            ' The UPDATE leaves the key columns untouched, along with DataGeracao, HoraGeracao,
            ' CodEmpresa, Competencia, cpfTrab and ideChavePeriodo. It rewrites only the remaining
            ' data columns of the row with the current key.
            zSQL = "UPDATE ESO_S1200_REMUN_REC_PENSAO_PA SET "
            zSQL = zSQL & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            zSQL = zSQL & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            zSQL = zSQL & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            zSQL = zSQL & "matricula =$[" & mmatricula & "],"
            ' The INSERT branch treats only a blank value as NULL, but here any value that IsDate6
            ' does not accept as a date is written as NULL.
            If Not VBLibrary.VB6Methods.IsDate6(mdtNasctoBenef) Then
                zSQL = zSQL & "dtNasctoBenef = NULL,"
            Else
                zSQL = zSQL & "dtNasctoBenef = @" & mdtNasctoBenef & ","
            End If
            zSQL = zSQL & "nmBenefic =$[" & mnmBenefic & "],"
            zSQL = zSQL & "vlrPensao = #" & mvlrPensao
            zSQL = zSQL & sWHERE()
            zSQL = zSQL & " AND perRef =$[" & perRef & "]"
            zSQL = zSQL & " AND ideChaveLocal =$[" & ideChaveLocal & "]"
            zSQL = zSQL & " AND CodPessoa = %" & CodPessoa
            zSQL = zSQL & " AND cpfBenef =$[" & cpfBenef & "]"
        End If

        Dim xlTb As CRSql80.CRSql
        xlTb = CR77Lib.oSQL
        If xlTb.CR_Traduz(zSQL, False) Then
            mCnx.Execute(xlTb.CR_SQLGerado)
        Else
            CR77Lib.oErr.CR_ExibeErros(1019, xlTb.CR_MsgErro & vbNewLine & xlTb.CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If
        xlTb = Nothing

        mRetorno = vb6.enumRetorno.ctOk
SaidaErro:
        Exit Sub

SubErro:
        ' CR_ExibeErros returns the chosen action. ctReExecute jumps back to ReExecuta for another
        ' attempt; any other answer ends with ctErro.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Salva", 0) = vb6.enumAcao.ctReExecute Then
            Resume ReExecuta
        End If
        mRetorno = vb6.enumRetorno.ctErro
        Resume SaidaErro
    End Sub
	
	
	
	''' <summary>
	''' Copies the current row of mDset into the properties through their setters. A NULL column
	''' becomes "" for text properties and 0 for numeric ones; other values are converted
	''' implicitly, which Option Strict Off allows. Retorno is left as ctVazio when there is no
	''' recordset or no current row, and ctOk after a full copy. It becomes ctErro if a field is
	''' absent or cannot be converted, in which case the properties already copied keep their new
	''' values.
	''' </summary>
	Private Sub sMoveDados()
        On Error GoTo SubErro
        If mDset Is Nothing Then
            mRetorno = vb6.enumRetorno.ctVazio
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = vb6.enumRetorno.ctVazio
            Exit Sub
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            DataGeracao = ""
        Else
            DataGeracao = mDset.Fields("DataGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            HoraGeracao = ""
        Else
            HoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            CodEmpresa = ""
        Else
            CodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            Competencia = 0
        Else
            Competencia = mDset.Fields("Competencia").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            cpfTrab = ""
        Else
            cpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideChavePeriodo").Value) Then
            ideChavePeriodo = ""
        Else
            ideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("perRef").Value) Then
            perRef = ""
        Else
            perRef = mDset.Fields("perRef").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            ideEstabLotTpInsc = 0
        Else
            ideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            ideEstabLotNrInsc = ""
        Else
            ideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            ideEstabLotCodLotacao = ""
        Else
            ideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            ideChaveLocal = ""
        Else
            ideChaveLocal = mDset.Fields("ideChaveLocal").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            CodPessoa = 0
        Else
            CodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            matricula = ""
        Else
            matricula = mDset.Fields("matricula").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfBenef").Value) Then
            cpfBenef = ""
        Else
            cpfBenef = mDset.Fields("cpfBenef").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtNasctoBenef").Value) Then
            dtNasctoBenef = ""
        Else
            dtNasctoBenef = mDset.Fields("dtNasctoBenef").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nmBenefic").Value) Then
            nmBenefic = ""
        Else
            nmBenefic = mDset.Fields("nmBenefic").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("vlrPensao").Value) Then
            vlrPensao = 0
        Else
            ' vlrPensao passes through CR_fFormataValor before it is stored, while the other
            ' columns are assigned directly.
            vlrPensao = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vlrPensao").Value)
        End If

        mRetorno = vb6.enumRetorno.ctOk
        Exit Sub
SubErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: MoveDados", 0)
        mRetorno = vb6.enumRetorno.ctErro

    End Sub
	
	''' <summary>
	''' Deletes the row matching the current key properties, after the sWHERE condition, without
	''' consulting BuscaChave's flags. Retorno becomes ctOk once the statement runs, whether or not
	''' any row matched, or ctErro on failure.
	''' </summary>
	Public Sub Exclui()
        On Error GoTo SubErro
        Dim zSQL As String

        zSQL = "DELETE FROM ESO_S1200_REMUN_REC_PENSAO_PA"
        zSQL = zSQL & sWHERE()
        zSQL = zSQL & " AND perRef =$[" & perRef & "]"
        zSQL = zSQL & " AND ideChaveLocal =$[" & ideChaveLocal & "]"
        zSQL = zSQL & " AND CodPessoa = %" & CodPessoa
        zSQL = zSQL & " AND cpfBenef =$[" & cpfBenef & "]"
        Dim xlTb As CRSql80.CRSql
        xlTb = CR77Lib.oSQL
        If xlTb.CR_Traduz(zSQL, False) Then
            mCnx.Execute(xlTb.CR_SQLGerado)
        Else
            CR77Lib.oErr.CR_ExibeErros(1019, xlTb.CR_MsgErro & vbNewLine & xlTb.CR_SQLGerado, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Exclui", 0)
            mRetorno = vb6.enumRetorno.ctErro
            Exit Sub
        End If
        xlTb = Nothing
        mRetorno = vb6.enumRetorno.ctOk
        Exit Sub

SubErro:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: Exclui", 0)
        mRetorno = vb6.enumRetorno.ctErro

    End Sub
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the new row. Resume Next suppresses
	''' errors, and Err is checked right after MoveNext, so a failure there shows the error and
	''' returns ctErro. Reaching the end gives ctVazio and leaves the properties holding the last
	''' row, so callers can loop until Retorno is no longer ctOk.
	''' </summary>
	Public Sub LeProximo()
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = vb6.enumRetorno.ctVazio
            Exit Sub
        Else
            mDset.MoveNext()
            If Err.Number <> 0 Then
                Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Método: LeProximo", 0)
                mRetorno = vb6.enumRetorno.ctErro
                Exit Sub
            End If
            If mDset.EOF Then
                mRetorno = vb6.enumRetorno.ctVazio
            Else
                sMoveDados()
            End If
        End If
    End Sub
	
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Runs from Dispose: it closes the open recordset and drops both references. The connection is
	''' only released here, not closed.
	''' </summary>
	Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' Sets every text property except DataGeracao and dtNasctoBenef to "", clears both lookup
    ''' flags and marks the database type as ctNulo. As a result, MontaSet and BuscaChave refuse to
    ''' run on a fresh instance until BDClasse is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		mTipoBanco = vb6.enumTipoDoBanco.ctNulo
		mHoraGeracao = ""
		mCodEmpresa = ""
		mcpfTrab = ""
		mideChavePeriodo = ""
		mperRef = ""
		mideEstabLotNrInsc = ""
		mideEstabLotCodLotacao = ""
		mideChaveLocal = ""
		mmatricula = ""
		mcpfBenef = ""
		mnmBenefic = ""
        Class_Initialize_VB6()
    End Sub
#Region "IDisposable Support"
	
	''' <summary>
	''' The disposing flag is ignored, and both Dispose entry points end in Class_Terminate_VB6.
	''' Calling Dispose again repeats the same steps under On Error Resume Next.
	''' </summary>
	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
	
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
End Class
