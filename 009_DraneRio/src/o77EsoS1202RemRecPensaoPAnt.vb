' Reads and writes rows of the table ESO_S1202_RMRPPS_REC_PENSAO_PA through an ADODB connection
' supplied by the caller, exposing one row's columns as properties. Each statement is built as
' text with marker prefixes (@, $[ ], %, #) around the values and passed to oSQL.CR_Traduz, whose
' CR_SQLGerado output is what actually runs. Callers set BDConexao and BDClasse first; MontaSet
' opens a recordset and loads its first row, LeProximo advances it, and sMoveDados copies the
' current row into the fields. Salva needs a prior BuscaChave, which records whether the
' nine-column key exists and so decides between INSERT and UPDATE. Outcomes are reported through
' Retorno: 0 done, 1 no row or end of set, 2 error already shown by oErr.
Imports ADODB
Imports VBLibrary

Friend Class o77EsoS1202RemRecPensaoPAnt
    Implements IDisposable

    Private Const ctObj As String = "o77EsoS1202RemRecPensaoPAnt"
    ''' <summary>
    ''' Set by BuscaChave to whether a row with the full key was found; Salva uses it to choose
    ''' INSERT (absent) or UPDATE (present) and to reject a mode that contradicts it.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave finished its query without error; Salva refuses to run (error
    ''' 1024) while it is False, and nothing but BuscaChave changes it after construction.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet; sMoveDados reads its current row and LeProximo moves it
    ''' forward, so it stays open between those calls until MontaSet runs again or the object is
    ''' disposed.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ''' <summary>
    ''' Result code read through Retorno: 0 success, 1 no matching row or past the last row, 2
    ''' failure after an error message was displayed.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet filters on only the first six key columns and orders the result,
    ''' returning every beneficiary row for that worker and period; when False it filters on all
    ''' nine key columns.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1, which MontaSet and BuscaChave treat as not configured and refuse with error
    ''' 1020; BDClasse must set another value first.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Part of the key; it is inserted after the @ marker with no brackets, and on INSERT a blank
    ''' value is written as NULL instead.
    ''' </summary>
    Private mDataGeracao As String
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mideChavePeriodo As String
    Private mperRef As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mcpfBenef As String
    Private mdtNasctoBenef As String
    Private mnmBenefic As String
    Private mvlrPensao As Double

    Public Property perRef() As String
        Get
            Return mperRef
        End Get
        Set(value As String)
            mperRef = value
        End Set
    End Property

    Public Property DataGeracao() As String
        Get
            Return mDataGeracao
        End Get
        Set(value As String)
            mDataGeracao = value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            Return mHoraGeracao
        End Get
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(value As String)
            mCodEmpresa = value
        End Set
    End Property

    Public Property Competencia() As Integer
        Get
            Return mCompetencia
        End Get
        Set(value As Integer)
            mCompetencia = value
        End Set
    End Property

    Public Property cpfTrab() As String
        Get
            Return mcpfTrab
        End Get
        Set(value As String)
            mcpfTrab = value
        End Set
    End Property

    Public Property ideChavePeriodo() As String
        Get
            Return mideChavePeriodo
        End Get
        Set(value As String)
            mideChavePeriodo = value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            Return mCodPessoa
        End Get
        Set(value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Property matricula() As String
        Get
            Return mmatricula
        End Get
        Set(value As String)
            mmatricula = value
        End Set
    End Property

    Public Property cpfBenef() As String
        Get
            Return mcpfBenef
        End Get
        Set(value As String)
            mcpfBenef = value
        End Set
    End Property

    Public Property dtNasctoBenef() As String
        Get
            Return mdtNasctoBenef
        End Get
        Set(value As String)
            mdtNasctoBenef = value
        End Set
    End Property

    Public Property nmBenefic() As String
        Get
            Return mnmBenefic
        End Get
        Set(value As String)
            mnmBenefic = value
        End Set
    End Property

    Public Property vlrPensao() As Double
        Get
            Return mvlrPensao
        End Get
        Set(value As Double)
            mvlrPensao = value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(value As ADODB.Connection)
            ' The freshly created Connection is replaced at once by the caller's object, so this
            ' class works on the caller's connection and Class_Terminate_VB6 never closes it.
            mCnx = New ADODB.Connection
            mCnx = value
            ' Setting the connection also switches TotalSet on, so a caller wanting a single-row
            ' MontaSet must set TotalSet to False after BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Return mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(value As Boolean)
            mTotalSet = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the database kind in mTipoBanco; any value other than -1 lets MontaSet and BuscaChave
    ''' proceed.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(value As Short)
            mTipoBanco = value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(value As Short)
            mOrdemSet = value
        End Set
    End Property

    ''' <summary>
    ''' Loads matching rows into mDset and the first of them into the properties; the key properties
    ''' must be set beforehand because they form the WHERE clause.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo Trata_Erro

        Dim sSQL As String = ""

        If mCnx Is Nothing Then
            '-------------------------------------
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            '-------------------------------------
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            '-------------------------------------
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            '-------------------------------------
            mRetorno = 2
            Exit Sub
        End If

        ' Closes any recordset left from a previous MontaSet before replacing it, so repeated
        ' calls do not leave earlier sets open.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PENSAO_PA"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL = sSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        ' With mTotalSet False the three remaining key columns are added, so at most the one row
        ' with the full key is expected.
        If Not mTotalSet Then
            sSQL = sSQL & " AND perRef =$[" & mperRef & "]"
            sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
            sSQL = sSQL & " AND cpfBenef =$[" & mcpfBenef & "]"
        Else
            ' Only cpfBenef carries an explicit direction, but perRef and CodPessoa sort ascending
            ' by default, so the whole order is ascending; for example rows with perRef "2023-01"
            ' come before "2023-02".
            sSQL = sSQL & " ORDER BY perRef, CodPessoa, cpfBenef ASc"
        End If


        With oSQL
            If .CR_Traduz(sSQL, False) Then
                ' The recordset returned by Execute becomes the new mDset that LeProximo will
                ' walk.
                Me.mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                '---------------------------------------------------------------
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                            16, "Método: MontaSet", 0)
                '---------------------------------------------------------------
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' An empty result gives Retorno 1 and leaves every property at its prior value, since
        ' sMoveDados is not reached.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados copies the first row and sets Retorno to 0 on success.
        sMoveDados()

        Exit Sub

' Runtime errors from building, executing or reading end here with Retorno 2; mDset may still hold
' a partly opened recordset.
Trata_Erro:
        '-------------------------------------------------------------------
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        '-------------------------------------------------------------------
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Returns True when a row with all nine key values exists, and records that result in
    ''' mChaveExiste and completion in mBuscaChave for Salva to use.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo Trata_Erro

        Dim sSQL As String = ""

        Dim Rst As Recordset

        ' Both flags are cleared before any check so an early exit or error leaves Salva blocked
        ' rather than trusting a stale lookup.
        mBuscaChave = False

        BuscaChave = False

        ' These early exits return False without touching Retorno, unlike MontaSet.
        If mCnx Is Nothing Then
            '-------------------------------------
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            '-------------------------------------
            Exit Function
        End If

        If mTipoBanco = -1 Then
            '-------------------------------------
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            '-------------------------------------
            Exit Function
        End If


        sSQL = "SELECT * FROM ESO_S1202_RMRPPS_REC_PENSAO_PA"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL = sSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        sSQL = sSQL & " AND perRef =$[" & mperRef & "]"
        sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
        sSQL = sSQL & " AND cpfBenef =$[" & mcpfBenef & "]"

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                Rst = Me.mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                '---------------------------------------------------------------
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                            16, "Método: BuscaChave", 0)
                '---------------------------------------------------------------
                GoTo Sai
            End If
        End With

        ' Only the presence of a first row is tested; the row's values are not loaded into the
        ' properties.
        If Rst.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran, so a lookup that found nothing still allows Salva to
        ' insert.
        mBuscaChave = True

' Both the normal path and the translation-failure path come through here so the temporary
' recordset is released.
Sai:
        FechaRecordset(Rst)
        Rst = Nothing

        Exit Function

Trata_Erro:
        '-------------------------------------------------------------------
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        '-------------------------------------------------------------------
        mBuscaChave = False
        BuscaChave = False

        ' After an error the flags are False and control goes through Sai so the recordset is
        ' still released.
        Resume Sai

    End Function

    ''' <summary>
    ''' pModo 1 asks for an insert and any other value for an update; the request must agree with
    ''' the last BuscaChave, e.g. pModo 1 with an existing key gives error 15 and pModo 0 with a
    ''' missing key gives error 45.
    ''' </summary>
    Public Sub Salva(pModo As Short)

        On Error GoTo Trata_Erro

        Dim sSQL As String = ""

        If mBuscaChave = False Then
            '----------------------------------------------------------
            Call oErr.CR_ExibeErros(1024, _
                         "", 16, "Método: Salva", 1)
            '-----------------------------------------------------------
            mRetorno = 2
            Exit Sub
        End If

        Dim iModoAux As Short
        If mChaveExiste = False Then
            If pModo = 1 Then
                iModoAux = 1
            Else
                '-------------------------------------------------------
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                '-------------------------------------------------------
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                iModoAux = 0
            Else
                '-------------------------------------------------------
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                '---------------------------------------------------------
                mRetorno = 2
                Exit Sub
            End If

        End If

' Target of Resume when the error dialog returns 4, so the statement is rebuilt from the current
' fields and executed again.
Monta_SQL:
        If iModoAux = 1 Then
            sSQL = "INSERT INTO ESO_S1202_RMRPPS_REC_PENSAO_PA("
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "cpfTrab,"
            sSQL = sSQL & "ideChavePeriodo,"
            sSQL = sSQL & "perRef,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "matricula,"
            sSQL = sSQL & "cpfBenef,"
            sSQL = sSQL & "dtNasctoBenef,"
            sSQL = sSQL & "nmBenefic,"
            sSQL = sSQL & "vlrPensao)"
            sSQL = sSQL & " VALUES ("
            ' Trim of an unset string gives an empty string, so a DataGeracao never assigned is
            ' written as NULL.
            If Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mDataGeracao & ","
            End If
            sSQL = sSQL & "$[" & mHoraGeracao & "],"
            sSQL = sSQL & "$[" & mCodEmpresa & "],"
            sSQL = sSQL & "%" & CStr(mCompetencia) & ","
            sSQL = sSQL & "$[" & mcpfTrab & "],"
            sSQL = sSQL & "$[" & mideChavePeriodo & "],"
            sSQL = sSQL & "$[" & mperRef & "],"
            sSQL = sSQL & "%" & CStr(mCodPessoa) & ","
            sSQL = sSQL & "$[" & mmatricula & "],"
            sSQL = sSQL & "$[" & mcpfBenef & "],"
            ' INSERT writes any non-blank dtNasctoBenef as a date literal, whereas UPDATE writes
            ' NULL unless IsDate6 accepts the text.
            If Trim(mdtNasctoBenef) = "" Then
                sSQL = sSQL & "NULL,"
            Else
                sSQL = sSQL & "@" & mdtNasctoBenef & ","
            End If
            sSQL = sSQL & "$[" & mnmBenefic & "],"
            ' CStr formats the Double with the current culture, so the decimal separator in the
            ' text given to CR_Traduz follows regional settings.
            sSQL = sSQL & "#" & CStr(mvlrPensao) & ")"

        Else

            ' Only the four non-key columns are changed; the nine key columns identify the row in
            ' the WHERE clause and cannot be altered through Salva.
            sSQL = "UPDATE ESO_S1202_RMRPPS_REC_PENSAO_PA SET "
            sSQL = sSQL & "matricula =$[" & mmatricula & "],"
            If Not VB6Methods.IsDate6(mdtNasctoBenef) Then
                sSQL = sSQL & "dtNasctoBenef = NULL,"
            Else
                sSQL = sSQL & "dtNasctoBenef = @" & mdtNasctoBenef & ","
            End If
            sSQL = sSQL & "nmBenefic =$[" & mnmBenefic & "],"
            sSQL = sSQL & "vlrPensao = #" & CStr(mvlrPensao)
            sSQL = sSQL & " WHERE "
            sSQL = sSQL & " DataGeracao = @" & mDataGeracao
            sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
            sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
            sSQL = sSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
            sSQL = sSQL & " AND perRef =$[" & mperRef & "]"
            sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
            sSQL = sSQL & " AND cpfBenef =$[" & mcpfBenef & "]"
        End If

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                ' No row count is checked, so an UPDATE that matches nothing still ends with
                ' Retorno 0.
                Me.mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                '---------------------------------------------------------------
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                            16, "Método: Salva", 0)
                '---------------------------------------------------------------
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Sai:
        Exit Sub

Trata_Erro:
        '---------------------------------------------------------------
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume Monta_SQL
        End If
        '---------------------------------------------------------------
        mRetorno = 2

        Resume Sai

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, turning NULL into "" for text columns and 0
    ''' for numeric ones, so a NULL cannot be told apart from an empty or zero value afterwards.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Trata_Erro

        ' A missing or exhausted recordset gives Retorno 1 without changing any field.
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
            ' The Variant is converted implicitly to Integer; a value that does not fit raises an
            ' error handled below with Retorno 2.
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideChavePeriodo").Value) Then
            mideChavePeriodo = ""
        Else
            mideChavePeriodo = mDset.Fields("ideChavePeriodo").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("perRef").Value) Then
            mperRef = ""
        Else
            mperRef = mDset.Fields("perRef").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("cpfBenef").Value) Then
            mcpfBenef = ""
        Else
            mcpfBenef = mDset.Fields("cpfBenef").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("dtNasctoBenef").Value) Then
            mdtNasctoBenef = ""
        Else
            mdtNasctoBenef = mDset.Fields("dtNasctoBenef").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("nmBenefic").Value) Then
            mnmBenefic = ""
        Else
            mnmBenefic = mDset.Fields("nmBenefic").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vlrPensao").Value) Then
            mvlrPensao = 0
        Else
            ' The value goes through CStr, then oLib.CR_fFormataValor, then CDbl, so the stored
            ' Double is whatever that formatting yields when parsed back.
            mvlrPensao = CDbl(oLib.CR_fFormataValor(CStr(mDset.Fields("vlrPensao").Value)))
        End If

        ' Only a full copy of every column reaches this success code; an error part way leaves
        ' earlier fields updated and later ones unchanged.
        mRetorno = 0

        Exit Sub

Trata_Erro:
        '-------------------------------------------------------------------
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        '--------------------------------------------------------------------
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row matching all nine key properties without checking mCnx or mTipoBanco first;
    ''' a missing connection surfaces as a runtime error and Retorno 2.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo Trata_Erro

        Dim sSQL As String = ""

        sSQL = "DELETE FROM ESO_S1202_RMRPPS_REC_PENSAO_PA"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " DataGeracao = @" & mDataGeracao
        sSQL = sSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sSQL = sSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sSQL = sSQL & " AND Competencia = %" & CStr(mCompetencia)
        sSQL = sSQL & " AND cpfTrab =$[" & mcpfTrab & "]"
        sSQL = sSQL & " AND ideChavePeriodo =$[" & mideChavePeriodo & "]"
        sSQL = sSQL & " AND perRef =$[" & mperRef & "]"
        sSQL = sSQL & " AND CodPessoa = %" & CStr(mCodPessoa)
        sSQL = sSQL & " AND cpfBenef =$[" & mcpfBenef & "]"

        With oSQL
            If .CR_Traduz(sSQL, False) Then
                Me.mCnx.Execute(.CR_SQLGerado, , -1)

            Else
                '---------------------------------------------------------------
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, _
                            16, "Método: Exclui", 0)
                '---------------------------------------------------------------
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' Set whenever the statement executes, whether or not a row was deleted.
        mRetorno = 0

        Exit Sub

Trata_Erro:

        '-------------------------------------------------------------------
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        '--------------------------------------------------------------------

        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Moves to the next row of the set opened by MontaSet and loads it; Retorno 1 marks the end,
    ''' so callers loop while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        ' With Resume Next any error here, including from MoveNext, is skipped silently and
        ' Retorno keeps its previous value unless a later line changes it.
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
    ''' Closes the recordset if it is open and drops the references to it and the connection. It
    ''' does not call Close on the connection.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        ' Errors while closing are ignored so disposal always reaches the lines that drop the
        ' references.
        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing

        ' Only the reference is dropped; the connection belongs to the caller and stays open.
        mCnx = Nothing

    End Sub

#Region "IDisposable Support"

    ''' <summary>
    ''' Sets key strings to empty and the flags to False so Salva is blocked until BuscaChave runs;
    ''' mDataGeracao and mdtNasctoBenef are left unset and behave as empty in the blank checks.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing

        mDset = Nothing
        ' Sentinel meaning BDClasse has not been set.
        mTipoBanco = -1

        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mideChavePeriodo = ""
        mperRef = ""
        mmatricula = ""
        mcpfBenef = ""
        mnmBenefic = ""

        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored; both paths run the same cleanup.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
