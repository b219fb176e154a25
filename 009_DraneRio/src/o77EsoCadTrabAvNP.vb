' Reads, inserts, updates and deletes rows of the ESO_CAD_TRABALHADOR_AVULSO_NP table, keyed by
' company code, branch number, competence and sequence number. The caller first supplies a
' connection through BDConexao and a database type through BDClasse, then sets the key properties.
' Each statement is written with markers that oSQL.CR_Traduz turns into executable SQL. MontaSet
' opens a recordset and LeProximo walks it, each row being copied into the column fields by
' sMoveDados. Salva works only after BuscaChave has recorded whether the key exists, and every
' operation reports its outcome through Retorno.
Imports CRLib.CR77Lib
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoCadTrabAvNP
    Implements IDisposable

    '-----------------------------------------------------
    Const ctObj As String = "o77EsoCadTrabAvNP"
    '-----------------------------------------------------
    'Atributos 
    Dim mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set only by BuscaChave: mBuscaChave says a lookup finished without error, and mChaveExiste
    ''' says whether it found the row. Salva reads both to choose between INSERT and UPDATE. Neither
    ''' is changed after a save, so they keep their values until the next BuscaChave.
    ''' </summary>
    Dim mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection supplied by the caller through BDConexao. Every query and command in the class
    ''' runs on it.
    ''' </summary>
    Dim mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet that stays open between calls so LeProximo can keep moving
    ''' through it. It is closed on the next MontaSet or on dispose.
    ''' </summary>
    Dim mDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Outcome of the last MontaSet, Salva, Exclui, sMoveDados or LeProximo call: 0 means success,
    ''' 1 means no row or end of recordset, and 2 means an error that has already been shown.
    ''' </summary>
    Dim mRetorno As Short
    ''' <summary>
    ''' When False, MontaSet fetches only the row with the current NroSeq. When True, it fetches
    ''' every sequence for the company, branch and competence. Assigning BDConexao sets it to True.
    ''' </summary>
    Dim mTotalSet As Boolean                'True ou False (definido pelo usuário)
    Dim mOrdemSet As Short                  'Atributo padrao do BD para definir ordem de retorno
    ''' <summary>
    ''' -1 means BDClasse was never called. ProximoRegistro, MontaSet and BuscaChave refuse to run
    ''' in that state.
    ''' </summary>
    Dim mTipoBanco As Short = -1            'Tipo do Banco (Acesso, Informix, SQL)

    '-----------------------------------------------------------
    'Colunas
    '-----------------------------------------------------------
    Dim mCodEmpresa As String = ""
    ''' <summary>
    ''' Together with mCodEmpresa, mCompetencia and mNroSeq, this is the key that every WHERE clause
    ''' in the class filters on.
    ''' </summary>
    Dim mNroFilial As Short
    Dim mCompetencia As Integer
    Dim mNroSeq As Integer
    Dim mtpInsc As Short
    Dim mnrInsc As String = ""
    Dim mcodLotacao As String = ""
    ''' <summary>
    ''' Numeric value columns. sMoveDados sets them to 0 when the database value is Null, and Salva
    ''' writes them with the # marker.
    ''' </summary>
    Dim mvrBcCp00 As Double
    Dim mvrBcCp15 As Double
    Dim mvrBcCp20 As Double
    Dim mvrBcCp25 As Double
    Dim mvrBcCp13 As Double
    Dim mvrBcFgts As Double
    Dim mvrDescCP As Double

    '-----------------------------------------------------------
    'Colunas
    '-----------------------------------------------------------
    Public Property CodEmpresa() As String
        '----------------------------------------------------
        Get
            CodEmpresa = mCodEmpresa
        End Get
        '-----------------------------------------------------
        Set(ByVal vData As String)
            mCodEmpresa = vData
        End Set
    End Property

    Public Property NroFilial() As Short
        '----------------------------------------------------
        Get
            NroFilial = mNroFilial
        End Get
        '-----------------------------------------------------
        Set(ByVal vData As Short)
            mNroFilial = vData
        End Set
    End Property

    Public Property Competencia() As Integer
        '----------------------------------------------------
        Get
            Competencia = mCompetencia
        End Get
        '-----------------------------------------------------
        Set(ByVal vData As Integer)
            mCompetencia = vData
        End Set
    End Property

    ''' <summary>
    ''' Returns the next free sequence number for the current company, branch and competence: the
    ''' highest stored NroSeq plus one, or 1 when there is none. It returns 0 when the database type
    ''' is unset, when translation fails or when an error occurs, because the result is never
    ''' assigned on those paths.
    ''' </summary>
    Public Function ProximoRegistro() As Integer
        '----------------------------------------------------
        On Error GoTo TrataErro

        Dim mSql As String = ""
        Dim lDSet As ADODB.Recordset = Nothing
        Dim lErro As Short

        '.. Verifica se ambiente de dados foi declarado 
        If mTipoBanco = -1 Then
            ' Only this method uses a plain message box for the unset type, and it does not check
            ' whether a connection was given.
            MsgBox6("oSauMedico:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: ProximoRegistro")
            Exit Function
        End If

        ' Strings are wrapped in $[ ] and integers are preceded by %, so CR_Traduz can render each
        ' literal for the target database.
        mSql = "SELECT Max(NroSeq)  as M FROM ESO_CAD_TRABALHADOR_AVULSO_NP"
        mSql = mSql & " WHERE "
        mSql = mSql & " codEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
        mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)

        With oSQL
            ' CR_Traduz must succeed before anything runs. On failure its message and the
            ' generated text are shown together, and the method jumps to Final with no result
            ' assigned.
            If .CR_Traduz(mSql, False) = True Then
                lDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lErro = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: ProximoRegistro")
                GoTo Final
            End If
        End With

        ' A MAX query normally returns one row, so this branch is only a fallback. The usual empty
        ' case arrives below as a Null value.
        If lDSet.EOF = True Then
            ProximoRegistro = 1
            GoTo Final
        End If

        ' With no matching rows, MAX yields Null, so numbering starts at 1.
        If IsNull6(lDSet.Fields("m").Value) Then
            ProximoRegistro = 1
        Else
            ' For example, if sequences 1, 2 and 7 exist, MAX gives 7 and the method returns 8.
            ' Gaps are never reused.
            ProximoRegistro = lDSet.Fields("m").Value + 1
        End If

' Reached on every path after the query, including after an error through Resume, so the temporary
' recordset is always closed.
Final:
        FechaRecordset(lDSet)
        lDSet = Nothing

        Exit Function

TrataErro:
        ' ProximoRegistro is left at 0 here, which callers must not mistake for a valid sequence.
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ProximoRegistro")
        Resume Final
    End Function
    Public Property NroSeq() As Integer
        '----------------------------------------------------
        Get
            NroSeq = mNroSeq
        End Get
        '-----------------------------------------------------
        Set(vData As Integer)
            mNroSeq = vData
        End Set
    End Property
    Public Property tpInsc() As Short
        '----------------------------------------------------
        Get
            tpInsc = mtpInsc
        End Get
        '-----------------------------------------------------
        Set(vData As Short)
            mtpInsc = vData
        End Set
    End Property
    Public Property nrInsc() As String
        '----------------------------------------------------
        Get
            nrInsc = mnrInsc
        End Get
        '-----------------------------------------------------
        Set(vData As String)
            mnrInsc = vData
        End Set
    End Property
    Public Property codLotacao() As String
        '----------------------------------------------------
        Get
            codLotacao = mcodLotacao
        End Get
        '-----------------------------------------------------
        Set(vData As String)
            mcodLotacao = vData
        End Set
    End Property
    Public Property vrBcCp00() As Double
        '----------------------------------------------------
        Get
            vrBcCp00 = mvrBcCp00
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrBcCp00 = vData
        End Set
    End Property
    Public Property vrBcCp15() As Double
        '----------------------------------------------------
        Get
            vrBcCp15 = mvrBcCp15
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrBcCp15 = vData
        End Set
    End Property
    Public Property vrBcCp20() As Double
        '----------------------------------------------------
        Get
            vrBcCp20 = mvrBcCp20
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrBcCp20 = vData
        End Set
    End Property
    Public Property vrBcCp25() As Double
        '----------------------------------------------------
        Get
            vrBcCp25 = mvrBcCp25
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrBcCp25 = vData
        End Set
    End Property
    Public Property vrBcCp13() As Double
        '----------------------------------------------------
        Get
            vrBcCp13 = mvrBcCp13
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrBcCp13 = vData
        End Set
    End Property
    Public Property vrBcFgts() As Double
        '----------------------------------------------------
        Get
            vrBcFgts = mvrBcFgts
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrBcFgts = vData
        End Set
    End Property
    Public Property vrDescCP() As Double
        '----------------------------------------------------
        Get
            vrDescCP = mvrDescCP
        End Get
        '-----------------------------------------------------
        Set(vData As Double)
            mvrDescCP = vData
        End Set
    End Property

    'Propriedades 
    Public Property BDConexao() As ADODB.Connection
        '---------------------------------------------------
        Get
            BDConexao = mCnx
        End Get
        '-----------------------------------------------------
        Set(ByVal vData As ADODB.Connection)
            ' Storing the caller's connection also forces mTotalSet to True. A single-row MontaSet
            ' therefore requires TotalSet = False to be set after this property, not before.
            mCnx = New ADODB.Connection()
            mCnx = vData
            mTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' 0 means success, 1 means no data and 2 means error, as set by the last operation.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        '-------------------------------------------------
        Get
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Must be assigned after BDConexao, because that setter overwrites this flag.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        '----------------------------------------------
        Set(ByVal vData As Boolean)
            mTotalSet = vData
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 counts as declared. The value itself is only stored in the shown
    ''' code.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        '---------------------------------------------
        Set(ByVal vData As Short)
            mTipoBanco = vData
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        '---------------------------------------------
        Set(ByVal vData As Short)
            mOrdemSet = vData
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset for the current key and loads its first row into the properties. Depending on
    ''' mTotalSet, it fetches either one sequence or all sequences in ascending order. Callers then
    ''' call LeProximo until Retorno becomes 1.
    ''' </summary>
    Public Sub MontaSet()
        '-----------------------------------------------------
        On Error GoTo TrataErro

        Dim mSql As String = ""
        Dim lErro As Short

        ' Both the connection check and the type check leave Retorno at 2 and keep the previous
        ' mDset untouched.
        If mCnx Is Nothing Then
            lErro = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '.. Verifica se ambiente de dados foi declarado 
        If mTipoBanco = -1 Then
            lErro = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Monta SQL
        FechaRecordset(mDset)
        ' The previous recordset is closed before the new query, so LeProximo never continues an
        ' earlier result.
        mDset = Nothing
        mDset = New ADODB.Recordset

        mSql = "SELECT * FROM ESO_CAD_TRABALHADOR_AVULSO_NP"
        mSql = mSql & " WHERE "
        mSql = mSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
        mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)

        ' For example, with company "X", branch 1, competence 202401 and TotalSet False, only
        ' NroSeq = mNroSeq is read. With TotalSet True, rows for every NroSeq come back ordered 1,
        ' 2, 3 and so on.
        If mTotalSet = False Then
            mSql = mSql & " AND NroSeq = %" & CStr(mNroSeq)
        Else
            mSql = mSql & " ORDER BY NroSeq asc"
        End If

        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lErro = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet")
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' With no rows, the properties keep the values the caller set, and only Retorno changes to
        ' 1.
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados sets Retorno to 0 on success, so this method never assigns 0 itself.
        sMoveDados()

Final:

        Exit Sub
TrataErro:

        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet")

        ' The connection.Execute error and any later failure both end here with Retorno 2.
        mRetorno = 2

        GoTo Final

    End Sub

    ''' <summary>
    ''' Checks whether a row with all four key values exists and returns True if it does. It records
    ''' the answer for Salva and never changes the column properties.
    ''' </summary>
    Function BuscaChave() As Boolean
        '-----------------------------------------------------
        On Error GoTo TrataErro

        Dim mSql As String = ""
        Dim lErro As Short
        Dim lDSet As ADODB.Recordset = Nothing

        ' Cleared first, so a lookup that fails or is abandoned leaves Salva blocked.
        mBuscaChave = False

        BuscaChave = False

        If mCnx Is Nothing Then
            lErro = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '.. Verifica se ambiente de dados foi declarado 
        If mTipoBanco = -1 Then
            lErro = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '.. SQL que seleciona linha do banco de dados
        mSql = "SELECT * FROM ESO_CAD_TRABALHADOR_AVULSO_NP"
        mSql = mSql & " WHERE "
        mSql = mSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
        mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
        mSql = mSql & " AND NroSeq = %" & CStr(mNroSeq)

        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                lDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lErro = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave")

                GoTo Final
            End If
        End With

        ' Only the presence of a row matters, and its data is discarded.
        If lDSet.EOF = True Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Reached only when the query ran, whether or not a row was found.
        mBuscaChave = True
Final:

        FechaRecordset(lDSet)
        lDSet = Nothing

        Exit Function
TrataErro:

        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave")

        ' An exception clears the flag again, so Salva stays blocked until a clean lookup
        ' succeeds.
        mBuscaChave = False
        BuscaChave = False

        Resume Final

    End Function

    ''' <summary>
    ''' Writes the current property values. pModo 1 asks for an insert, and any other value asks for
    ''' an update of an existing row. The request is checked against the result of the last
    ''' BuscaChave, so BuscaChave must run first with the same key.
    ''' </summary>
    Sub Salva(ByVal pModo As Short)
        '---------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        Dim mSql As String = ""
        Dim lErro As Short

        ' Without a completed lookup, it is unknown whether the row exists, so nothing is written.
        If mBuscaChave = False Then
            lErro = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Define sql
        Dim lModo As Short

        ' Key missing with pModo 1 leads to an INSERT, and key missing with any other pModo raises
        ' error 45. Key present with pModo 1 raises error 15, and key present with any other pModo
        ' leads to an UPDATE.
        If mChaveExiste = False Then
            If pModo <> 1 Then
                lErro = oErr.CR_ExibeErros(45, "", 16, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
            lModo = 1
        Else
            If pModo = 1 Then
                lErro = oErr.CR_ExibeErros(15, "", 16, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
            lModo = 0
        End If

' Target of Resume when the user chooses Retry after an error, which rebuilds and re-executes the
' same statement.
DefineSql:
        If lModo = 1 Then
            ' Writes all four key columns plus every value column from the fields.
            mSql = "INSERT INTO ESO_CAD_TRABALHADOR_AVULSO_NP("
            mSql = mSql & "CodEmpresa,"
            mSql = mSql & "NroFilial,"
            mSql = mSql & "Competencia,"
            mSql = mSql & "NroSeq,"
            mSql = mSql & "tpInsc,"
            mSql = mSql & "nrInsc,"
            mSql = mSql & "codLotacao,"
            mSql = mSql & "vrBcCp00,"
            mSql = mSql & "vrBcCp15,"
            mSql = mSql & "vrBcCp20,"
            mSql = mSql & "vrBcCp25,"
            mSql = mSql & "vrBcCp13,"
            mSql = mSql & "vrBcFgts,"
            mSql = mSql & "vrDescCP)"
            mSql = mSql & " VALUES ("
            mSql = mSql & "$[" & mCodEmpresa & "],"
            mSql = mSql & "%" & mNroFilial & ","
            mSql = mSql & "%" & mCompetencia & ","
            mSql = mSql & "%" & mNroSeq & ","
            mSql = mSql & "%" & mtpInsc & ","
            mSql = mSql & "$[" & mnrInsc & "],"
            mSql = mSql & "$[" & mcodLotacao & "],"
            mSql = mSql & "#" & mvrBcCp00 & ","
            mSql = mSql & "#" & mvrBcCp15 & ","
            mSql = mSql & "#" & mvrBcCp20 & ","
            mSql = mSql & "#" & mvrBcCp25 & ","
            mSql = mSql & "#" & mvrBcCp13 & ","
            mSql = mSql & "#" & mvrBcFgts & ","
            mSql = mSql & "#" & mvrDescCP & ")"
        Else
            ' Only non-key columns are changed. The key properties select the row to update.
            mSql = "UPDATE ESO_CAD_TRABALHADOR_AVULSO_NP SET "
            mSql = mSql & "tpInsc = %" & mtpInsc & ","
            mSql = mSql & "nrInsc =$[" & mnrInsc & "],"
            mSql = mSql & "codLotacao =$[" & mcodLotacao & "],"
            mSql = mSql & "vrBcCp00 = #" & mvrBcCp00 & ","
            mSql = mSql & "vrBcCp15 = #" & mvrBcCp15 & ","
            mSql = mSql & "vrBcCp20 = #" & mvrBcCp20 & ","
            mSql = mSql & "vrBcCp25 = #" & mvrBcCp25 & ","
            mSql = mSql & "vrBcCp13 = #" & mvrBcCp13 & ","
            mSql = mSql & "vrBcFgts = #" & mvrBcFgts & ","
            mSql = mSql & "vrDescCP = #" & mvrDescCP
            mSql = mSql & " WHERE "
            mSql = mSql & " CodEmpresa =$[" & mCodEmpresa & "]"
            mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
            mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
            mSql = mSql & " AND NroSeq = %" & CStr(mNroSeq)
        End If

        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                ' The statement runs directly on the connection, with no transaction or row-count
                ' check.
                mCnx.Execute(.CR_SQLGerado)
            Else
                lErro = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva")
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Set only after Execute returns without raising an error.
        mRetorno = 0
Final:
        Exit Sub
TrataErro:
        ' If the user picks Retry in the error dialog, execution returns to DefineSql. Any other
        ' choice leaves Retorno at 2.
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva") = vbRetry Then Resume DefineSql
        mRetorno = 2
        Resume Final

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields, replacing Null with "" for text or 0 for
    ''' numbers. Callers must position mDset first, because this method never moves the cursor.
    ''' Success sets Retorno to 0.
    ''' </summary>
    Private Sub sMoveDados()
        '-------------------------------------------------------------------------
        On Error GoTo TrataErro

        Dim lErro As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        '.. Verifica se chegou ao final do arquivo 
        If mDset.EOF = True Then
            mRetorno = 1
            Exit Sub
        End If


        '.. Move dados para as propriedades 
        If IsNull6(mDset.Fields("CodEmpresa").Value) = True Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsNull6(mDset.Fields("NroFilial").Value) = True Then
            mNroFilial = 0
        Else
            ' Non-null values are assigned straight from the field value, so a value that does not
            ' fit the field type raises an error and Retorno becomes 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsNull6(mDset.Fields("Competencia").Value) = True Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If IsNull6(mDset.Fields("NroSeq").Value) = True Then
            mNroSeq = 0
        Else
            mNroSeq = mDset.Fields("NroSeq").Value
        End If

        If IsNull6(mDset.Fields("tpInsc").Value) = True Then
            mtpInsc = 0
        Else
            mtpInsc = mDset.Fields("tpInsc").Value
        End If

        If IsNull6(mDset.Fields("nrInsc").Value) = True Then
            mnrInsc = ""
        Else
            mnrInsc = mDset.Fields("nrInsc").Value
        End If

        If IsNull6(mDset.Fields("codLotacao").Value) = True Then
            mcodLotacao = ""
        Else
            mcodLotacao = mDset.Fields("codLotacao").Value
        End If

        If IsNull6(mDset.Fields("vrBcCp00").Value) = True Then
            mvrBcCp00 = 0
        Else
            ' Each value column is converted to text and parsed by oLib.CR_fFormataValor instead
            ' of being assigned directly.
            mvrBcCp00 = oLib.CR_fFormataValor(CStr(mDset.Fields("vrBcCp00").Value))
        End If

        If IsNull6(mDset.Fields("vrBcCp15").Value) = True Then
            mvrBcCp15 = 0
        Else
            mvrBcCp15 = oLib.CR_fFormataValor(CStr(mDset.Fields("vrBcCp15").Value))
        End If

        If IsNull6(mDset.Fields("vrBcCp20").Value) = True Then
            mvrBcCp20 = 0
        Else
            mvrBcCp20 = oLib.CR_fFormataValor(CStr(mDset.Fields("vrBcCp20").Value))
        End If

        If IsNull6(mDset.Fields("vrBcCp25").Value) = True Then
            mvrBcCp25 = 0
        Else
            mvrBcCp25 = oLib.CR_fFormataValor(CStr(mDset.Fields("vrBcCp25").Value))
        End If

        If IsNull6(mDset.Fields("vrBcCp13").Value) = True Then
            mvrBcCp13 = 0
        Else
            mvrBcCp13 = oLib.CR_fFormataValor(CStr(mDset.Fields("vrBcCp13").Value))
        End If

        If IsNull6(mDset.Fields("vrBcFgts").Value) = True Then
            mvrBcFgts = 0
        Else
            mvrBcFgts = oLib.CR_fFormataValor(CStr(mDset.Fields("vrBcFgts").Value))
        End If

        If IsNull6(mDset.Fields("vrDescCP").Value) = True Then
            mvrDescCP = 0
        Else
            mvrDescCP = oLib.CR_fFormataValor(CStr(mDset.Fields("vrDescCP").Value))
        End If

        ' Set only when every column copied without error.
        mRetorno = 0

Final:
        Exit Sub
TrataErro:

        ' Any error here leaves the fields partly updated, with the columns before the failing one
        ' already overwritten.
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados")

        mRetorno = 2

        GoTo Final

    End Sub

    ''' <summary>
    ''' Deletes the row matching all four current key properties. Unlike BuscaChave and MontaSet, it
    ''' checks neither the connection nor the database type, so a missing connection reaches
    ''' TrataErro and Retorno becomes 2.
    ''' </summary>
    Sub Exclui()
        '--------------------------------------------------------------------------------------------------
        On Error GoTo TrataErro

        Dim mSql As String = ""
        Dim lErro As Short

        mSql = "DELETE FROM ESO_CAD_TRABALHADOR_AVULSO_NP"
        mSql = mSql & " WHERE "
        mSql = mSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        mSql = mSql & " AND NroFilial = %" & CStr(mNroFilial)
        mSql = mSql & " AND Competencia = %" & CStr(mCompetencia)
        mSql = mSql & " AND NroSeq = %" & CStr(mNroSeq)

        With oSQL
            ' No row-count check is made, so a key with no matching row still ends with Retorno 0.
            If .CR_Traduz(mSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                lErro = oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui")
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Final:
        Exit Sub
TrataErro:
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui")
        mRetorno = 2
        GoTo Final

    End Sub

    ''' <summary>
    ''' Advances mDset one row and loads it into the properties. It returns 1 at the end of the
    ''' recordset or when MontaSet never opened one. Errors are suppressed by On Error Resume Next,
    ''' so Retorno then keeps the last value set.
    ''' </summary>
    Sub LeProximo()
        '-----------------------------------------------------------
        On Error Resume Next
        Dim lErro As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        '.. Lê próximo registro
        mDset.MoveNext()


        '.. Verifica se chegou ao final do arquivo 
        If mDset.EOF = True Then
            ' When the end is reached, the properties still hold the last row that was read.
            mRetorno = 1
            Exit Sub
        End If

        ' sMoveDados has its own handler, so a failure while copying still sets Retorno to 2.
        sMoveDados()

    End Sub
    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        '------------------------------------------------
        On Error Resume Next

        ' The recordset is closed and this object's references dropped. Close is not called on the
        ' caller's connection.
        FechaRecordset(mDset)
        mDset = Nothing

        mCnx = Nothing

    End Sub

    Public Sub New()
        ' The initializer is empty, so the field initializers alone set the starting state,
        ' including mTipoBanco at -1.
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Finalization is suppressed after an explicit Dispose, so cleanup does not run a second
        ' time from the finalizer.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Both explicit disposal and finalization run the same cleanup, whatever the value of
        ' disposing.
        Class_Terminate_VB6()
    End Sub
    Protected Overrides Sub Finalize()
        ' Reached only when Dispose was never called, and it closes the recordset here instead.
        Dispose(False)
        MyBase.Finalize()
    End Sub
End Class
