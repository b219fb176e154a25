' Maps rows of the EXAME_MEDICO table to properties and back, holding one ADO connection and one
' open recordset between calls. Callers assign BD and TipoBanco, set the key properties CodEmpresa
' and CodExameMedico, and call a MontaSet variant. That variant runs a SELECT, keeps the recordset
' open and copies the current row into the fields through sMoveDados; LeProximo then steps through
' the remaining rows. Writes must go BuscaChave first, then Salva, because Salva chooses INSERT or
' UPDATE from the key state BuscaChave recorded. Exclui removes the record together with rows
' sharing its key in three related tables. Outcomes are reported through Retorno (BuscaChave
' returns a Boolean instead), and handled errors go to CR_TrataErros rather than being raised to
' the caller.
Option Strict Off
Option Explicit On

Imports CR77Lib
Imports CR77Lib.oErr
Imports CR77Lib.oModObj
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Disposing an instance closes whatever recordset the last MontaSet call left open.
''' </summary>
Friend Class oExmMedicoPCNew : Implements IDisposable

    'Database
    'Tabela...............: EXAME_MEDICO
    '                       Relação entre uma Empresa e as condições
    '                       de Exames Médicos estabelecidas para a
    '                       Empresa em questão.
    ' 156 - RECLASSIFICAÇÃO CARGOS / GHE / ÁREA DE VIGILÂNCIA ****************************
    Private mvarChaveExiste As Boolean = False     'local copy
    ''' <summary>
    ''' Set to True only when a BuscaChave query completes. Salva refuses to run until then. It
    ''' pairs with mvarChaveExiste, which records whether that lookup found the key, and neither is
    ''' reset by Salva, so both describe the last lookup, not the current table state.
    ''' </summary>
    Private mvarBuscaChave As Boolean = False     'local copy
    ''' <summary>
    ''' Assigned only through the BD property, whose setter also changes mvarTotalSet and iNrSP.
    ''' MontaSet checks it for Nothing; the other methods use it directly.
    ''' </summary>
    Private mvarCn As ADODB.Connection = Nothing       'local copy
    ''' <summary>
    ''' Result set of the latest MontaSet variant, left open so LeProximo can advance it. Each
    ''' MontaSet call closes the previous one first, and Class_Terminate_VB6 closes it on dispose.
    ''' </summary>
    Private mvarDset As ADODB.Recordset = Nothing       'local copy
    ''' <summary>
    ''' MontaSet and LeProximo set 1 on an empty set or end of set and leave the properties holding
    ''' their previous values. Success is 0 only after sMoveDados copies a row. BuscaChave never
    ''' writes this field.
    ''' </summary>
    Private mvarRetorno As Short           'CODIGOS DE RETORNO ==============================
    'RET=0 >> OPERAÇÃO EFETUADA COM SUCESSO
    'RET=1 >> EOF
    'RET=2 >> OPERACAO FALHOU, P/ OUTROS MOTIVOS
    'RET=15 >> INCLUSÃO SEM SUCESSO, REGISTRO JÁ EXISTENTE
    'RET=45 >> ALTERAÇÃO SEM SUCESSO, REGISTRO INEXISTENTE
    Private mvarTotalSet As Boolean       'total de registros do conjunto?
    Private mvarOrdemSet As Short          'ordenação do conjunto
    'OBS.: PADRÃO 1 = CODIGO
    '2 = ALFABETICO
    Private mvarTipoBanco As Short = -1    'TIPO DO BANCO DE DADOS: ACCESS/ORACLE
    'DADOS DA TABELA (CAMPOS) =========================
    Private mexmCodEmpresa As String = ""
    Private mexmCodExameMedico As String = ""
    Private mexmDenominacao As String = ""
    Private mexmTipoExame As Short
    Private mexmPeriodicidade As Short
    Private mexmComplPartExAdm As Short
    Private mexmComplPartExDem As Short
    Private mexmComplPartExPer As Short
    Private mexmComplPartExRet As Short
    Private mexmComplPartExTrc As Short
    Private mexmSexo As Short
    Private mexmMenores As Short
    Private mexmSubNormal As Short
    Private mexmCustoExame As Double
    Private mexmObservacao As String = ""
    Private mexmValidade As Short
    Private mexmIdRelAnual As Short
    Private mexmExmASOVincGHECargos As Short
    Private mexmExameNaoIntASO As Short
    Private mexmExameNaoIntPPP As Short
    Private mexmExmMedCplMenor18 As Short
    Private mexmExmMedCpl18a45 As Short
    Private mexmExmMedCplMaior45 As Short
    ''' <summary>
    ''' Properties are plain pass-throughs to the fields. CodEmpresa plus CodExameMedico form the
    ''' key used in every WHERE clause of this class, so set both before any load, lookup, save or
    ''' delete.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mexmCodEmpresa
        End Get
        Set(Value As String)
            mexmCodEmpresa = Value
        End Set
    End Property
    Public Property CodExameMedico() As String
        Get
            CodExameMedico = mexmCodExameMedico
        End Get
        Set(Value As String)
            mexmCodExameMedico = Value
        End Set
    End Property
    Public Property Denominacao() As String
        Get
            Denominacao = mexmDenominacao
        End Get
        Set(Value As String)
            mexmDenominacao = Value
        End Set
    End Property
    Public Property TipoExame() As Short
        Get
            TipoExame = mexmTipoExame
        End Get
        Set(Value As Short)
            mexmTipoExame = Value
        End Set
    End Property
    Public Property Periodicidade() As Short
        Get
            Periodicidade = mexmPeriodicidade
        End Get
        Set(Value As Short)
            mexmPeriodicidade = Value
        End Set
    End Property
    Public Property ComplPartExAdm() As Short
        Get
            ComplPartExAdm = mexmComplPartExAdm
        End Get
        Set(Value As Short)
            mexmComplPartExAdm = Value
        End Set
    End Property
    Public Property ExmMedCplMenor18() As Short
        Get
            ExmMedCplMenor18 = mexmExmMedCplMenor18
        End Get
        Set(Value As Short)
            mexmExmMedCplMenor18 = Value
        End Set
    End Property
    Public Property ExmMedCpl18a45() As Short
        Get
            ExmMedCpl18a45 = mexmExmMedCpl18a45
        End Get
        Set(Value As Short)
            mexmExmMedCpl18a45 = Value
        End Set
    End Property
    Public Property ExmMedCplMaior45() As Short
        Get
            ExmMedCplMaior45 = mexmExmMedCplMaior45
        End Get
        Set(Value As Short)
            mexmExmMedCplMaior45 = Value
        End Set
    End Property
    ''' <summary>
    ''' Read and written against the table only when iNrSP is 24 or more. Otherwise the property
    ''' keeps whatever the caller set and it never reaches the database.
    ''' </summary>
    Private mExmHabilitado As Short 'exmHabilitado
    Public Property ExmHabilitado() As Short
        Get
            ExmHabilitado = mExmHabilitado
        End Get
        Set(Value As Short)
            mExmHabilitado = Value
        End Set
    End Property
    Public Property ComplPartExDem() As Short
        Get
            ComplPartExDem = mexmComplPartExDem
        End Get
        Set(Value As Short)
            mexmComplPartExDem = Value
        End Set
    End Property
    Public Property ComplPartExPer() As Short
        Get
            ComplPartExPer = mexmComplPartExPer
        End Get
        Set(Value As Short)
            mexmComplPartExPer = Value
        End Set
    End Property
    Public Property ComplPartExRet() As Short
        Get
            ComplPartExRet = mexmComplPartExRet
        End Get
        Set(Value As Short)
            mexmComplPartExRet = Value
        End Set
    End Property
    Public Property ComplPartExTrc() As Short
        Get
            ComplPartExTrc = mexmComplPartExTrc
        End Get
        Set(Value As Short)
            mexmComplPartExTrc = Value
        End Set
    End Property
    Public Property Sexo() As Short
        Get
            Sexo = mexmSexo
        End Get
        Set(Value As Short)
            mexmSexo = Value
        End Set
    End Property
    Public Property Menores() As Short
        Get
            Menores = mexmMenores
        End Get
        Set(Value As Short)
            mexmMenores = Value
        End Set
    End Property
    Public Property SubNormal() As Short
        Get
            SubNormal = mexmSubNormal
        End Get
        Set(Value As Short)
            mexmSubNormal = Value
        End Set
    End Property
    Public Property CustoExame() As Double
        Get
            CustoExame = mexmCustoExame
        End Get
        Set(Value As Double)
            mexmCustoExame = Value
        End Set
    End Property
    Public Property Observacao() As String
        Get
            Observacao = mexmObservacao
        End Get
        Set(Value As String)
            mexmObservacao = Value
        End Set
    End Property
    Public Property Validade() As Short
        Get
            Validade = mexmValidade
        End Get
        Set(Value As Short)
            mexmValidade = Value
        End Set
    End Property
    Public Property IdRelAnual() As Short
        Get
            IdRelAnual = mexmIdRelAnual
        End Get
        Set(Value As Short)
            mexmIdRelAnual = Value
        End Set
    End Property
    Public Property ExmASOVincGHECargos() As Short
        Get
            ExmASOVincGHECargos = mexmExmASOVincGHECargos
        End Get
        Set(Value As Short)
            mexmExmASOVincGHECargos = Value
        End Set
    End Property
    Public Property ExameNaoIntASO() As Short
        Get
            ExameNaoIntASO = mexmExameNaoIntASO
        End Get
        Set(Value As Short)
            mexmExameNaoIntASO = Value
        End Set
    End Property
    Public Property ExameNaoIntPPP() As Short
        Get
            ExameNaoIntPPP = mexmExameNaoIntPPP
        End Get
        Set(Value As Short)
            mexmExameNaoIntPPP = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning the connection has side effects. It switches mvarTotalSet to True, so a following
    ''' MontaSet loads every exam of the company unless TotalSet is set to False afterwards. It also
    ''' recomputes iNrSP from the version text.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(Value As ADODB.Connection)
            mvarCn = Value
            ' Because of this line, TotalSet must be set after BD to take effect; setting it
            ' before is overwritten here.
            mvarTotalSet = True
            ' 156 - RECLASSIFICAÇÃO CARGOS / GHE / ÁREA DE VIGILÂNCIA
            Dim iPos1, iPos2 As Short
            Dim sTemP As String
            ' iNrSP is the number between "SP" and the next ")". For text such as "X (SP25)",
            ' InStr finds "SP" at 4 and ")" at 8. Mid then takes the 2 characters starting at 6,
            ' "25", and Val gives 25.
            sTemP = CR_f76GetDBVersao()
            iPos1 = InStr(sTemP, "SP")
            iPos2 = InStr(iPos1, sTemP, ")")
            ' Val stops at the first non-numeric character and returns 0 for text with no leading
            ' digits, so iNrSP becomes 0 in that case.
            Me.iNrSP = Val(Mid(sTemP, iPos1 + 2, iPos2 - (iPos1 + 2)))
            ' 156 - RECLASSIFICAÇÃO CARGOS / GHE / ÁREA DE VIGILÂNCIA
        End Set
    End Property
    Public ReadOnly Property Retorno() As Short
        Get
            Return CShort(mvarRetorno)
        End Get
    End Property
    ''' <summary>
    ''' False makes the MontaSet variants filter by CodExameMedico as well and load a single record.
    ''' True loads all records of CodEmpresa ordered by exam code.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Required by the MontaSet variants and BuscaChave, which refuse to run while it is still -1.
    ''' The value 2 makes Exclui run without a transaction. MontaSet_DY00002421 passes it to
    ''' CR_FormatData when building date literals.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property
    Public WriteOnly Property OrdemSet() As Short
        Set(Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Threshold value compared against 24 in Salva and sMoveDados to decide whether the
    ''' exmHabilitado column is included. It stays 0 until BD is assigned, so the column is skipped
    ''' before that.
    ''' </summary>
    Private iNrSP As Short ' 156 - RECLASSIFICAÇÃO CARGOS / GHE / ÁREA DE VIGILÂNCIA
    ''' <summary>
    ''' Loads either one record or the whole company's list, depending on mvarTotalSet, and
    ''' positions on the first row. Follow with LeProximo to read the others.
    ''' </summary>
    Public Sub MontaSet()
        Dim sSqlSelect As String = ""

        'ALIMENTA O CONJUNTO COM OS DADOS DA TABELA EXAME_MEDICO
        If mvarCn Is Nothing Then
            ' Both preconditions show a message box and set Retorno 2 before any query runs, so
            ' nothing is closed or changed.
            MsgBox6("oExmMedicoPC:Banco de Dados não informado!", vbCritical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oExmMedicoPC:Tipo do Banco de Dados não informado!", vbCritical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Err_Install

        ' Closing the old set first means a failed or empty new query leaves mvarDset pointing at
        ' the new, empty result and not at stale rows.
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        sSqlSelect = "SELECT * FROM EXAME_MEDICO"
        sSqlSelect = sSqlSelect & " WHERE "
        sSqlSelect = sSqlSelect & " exmCodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
        ' In full-list mode no exam filter is added and rows come sorted by exam code. In single
        ' mode no ORDER BY is needed because the key yields at most one row.
        If mvarTotalSet = False Then
            sSqlSelect = sSqlSelect & " AND exmCodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"
        Else
            sSqlSelect = sSqlSelect & " ORDER BY exmCodExameMedico"
        End If

        ' Option 0 passes no execute options; the recordset returned is what LeProximo later walks
        ' with MoveNext.
        mvarDset = mvarCn.Execute(sSqlSelect, , 0)

        ' An empty result leaves every property at its prior value; callers must check Retorno
        ' before reading them.
        If mvarDset.EOF = True Then
            mvarRetorno = 1 'EOF
            Exit Sub
        End If

        'MOVE DADOS PARA AS PROPRIEDADES
        Call sMoveDados()

        Exit Sub
Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Same as MontaSet with an extra filter on exmTipoExame. True keeps only type 1 and False
    ''' keeps every other type. Rows whose exmTipoExame is NULL match neither comparison in SQL and
    ''' are never returned by either choice.
    ''' </summary>
    Public Sub MontaSet_15446(ByRef pExameOcupacional As Boolean)


        'ALIMENTA O CONJUNTO COM OS DADOS DA TABELA EXAME_MEDICO

        On Error GoTo Err_Install

        Dim sSqlSelect As String

        sSqlSelect = ""

        If mvarCn Is Nothing Then
            MsgBox6("oExmMedicoPC:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oExmMedicoPC:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        sSqlSelect = "SELECT * FROM EXAME_MEDICO"
        sSqlSelect = sSqlSelect & " WHERE "
        sSqlSelect = sSqlSelect & "exmCodEmpresa = '" & fTextoSql(mexmCodEmpresa) & "'"
        ' The type filter is inserted before the ORDER BY so the clause order stays WHERE … AND …
        ' ORDER BY.
        If (pExameOcupacional = True) Then
            sSqlSelect = sSqlSelect & " AND exmTipoExame = 1"
        Else
            sSqlSelect = sSqlSelect & " AND exmTipoExame <> 1"
        End If
        If mvarTotalSet = False Then
            sSqlSelect = sSqlSelect & " AND exmCodExameMedico = '" & fTextoSql(mexmCodExameMedico) & "'"
        Else
            sSqlSelect = sSqlSelect & " ORDER BY exmCodExameMedico"
        End If

        mvarDset = mvarCn.Execute(sSqlSelect, , 0)

        If mvarDset.EOF = True Then
            mvarRetorno = 1 'EOF
            Exit Sub
        End If

        'MOVE DADOS PARA AS PROPRIEDADES
        Call sMoveDados()

        Exit Sub

Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet_15446")
        mvarRetorno = 2
    End Sub
    ''' <summary>
    ''' Returns only exams that have at least one matching SAU_CONVOCACAO row. Since it is an inner
    ''' join, an exam with three convocations appears three times in the set, and LeProximo will
    ''' load the same exam three times.
    ''' </summary>
    Public Sub MontaSet_DY00002421(ByRef pExameOcupacional As Boolean, ByRef pDataExameInicio As String, ByRef pDataExameFim As String)


        'ALIMENTA O CONJUNTO COM OS DADOS DA TABELA EXAME_MEDICO

        On Error GoTo Err_Install

        Dim sSqlSelect As String

        sSqlSelect = ""

        If mvarCn Is Nothing Then
            MsgBox6("oExmMedicoPC:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            MsgBox6("oExmMedicoPC:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        sSqlSelect = "SELECT EXAME_MEDICO.*"
        sSqlSelect = sSqlSelect & " FROM "
        ' The join is on exam code alone. The company filter below applies only to EXAME_MEDICO,
        ' not to SAU_CONVOCACAO.
        sSqlSelect = sSqlSelect & "EXAME_MEDICO INNER JOIN SAU_CONVOCACAO ON EXAME_MEDICO.exmCodExameMedico = SAU_CONVOCACAO.scnCodExameMedico"
        sSqlSelect = sSqlSelect & " WHERE "
        sSqlSelect = sSqlSelect & "EXAME_MEDICO.exmCodEmpresa = '" & fTextoSql(mexmCodEmpresa) & "'"
        If (pExameOcupacional = True) Then
            sSqlSelect = sSqlSelect & " AND EXAME_MEDICO.exmTipoExame = 1"
        Else
            sSqlSelect = sSqlSelect & " AND EXAME_MEDICO.exmTipoExame <> 1"
        End If
        ' The date range is applied only when both dates are non-empty; with either one blank, all
        ' convocation dates qualify. BETWEEN includes both end dates.
        If (pDataExameInicio <> "" And pDataExameFim <> "") Then
            sSqlSelect = sSqlSelect & " AND SAU_CONVOCACAO.scnDataExame BETWEEN " & oLib.CR_FormatData(pDataExameInicio, mvarTipoBanco)
            sSqlSelect = sSqlSelect & " AND " & oLib.CR_FormatData(pDataExameFim, mvarTipoBanco)
        End If
        If mvarTotalSet = False Then
            sSqlSelect = sSqlSelect & " AND EXAME_MEDICO.exmCodExameMedico = '" & fTextoSql(mexmCodExameMedico) & "'"
        Else
            sSqlSelect = sSqlSelect & " ORDER BY EXAME_MEDICO.exmCodExameMedico ASC"
        End If

        mvarDset = mvarCn.Execute(sSqlSelect, , 0)

        If mvarDset.EOF = True Then
            mvarRetorno = 1 'EOF
            Exit Sub
        End If

        'MOVE DADOS PARA AS PROPRIEDADES
        Call sMoveDados()

        Exit Sub

Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet_DY00002421")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Queries the key with a private recordset, so the set used by LeProximo is left untouched.
    ''' Sets the flags Salva relies on and returns True when a row exists.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim sSqlSelect As String = ""

        'VERIFICA SE EXISTE A CHAVE
        If mvarTipoBanco = -1 Then
            MsgBox6("oExmMedicoPC:Tipo do Banco de Dados não informado!", vbCritical, "Método: BuscaChave")
            ' Leaving here returns False without setting mvarBuscaChave, so a following Salva
            ' still stops with its "not executed" message.
            Exit Function
        End If

        On Error GoTo Err_Install

        sSqlSelect = "SELECT * FROM EXAME_MEDICO"
        sSqlSelect = sSqlSelect & " WHERE "
        sSqlSelect = sSqlSelect & " exmCodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
        sSqlSelect = sSqlSelect & " AND exmCodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"

        Dim dSet As ADODB.Recordset
        ' Opened only to test EOF; no fields are copied into the properties.
        dSet = mvarCn.Execute(sSqlSelect, , 0)

        If dSet.EOF = True Then
            mvarChaveExiste = False
            BuscaChave = False
        Else
            mvarChaveExiste = True
            BuscaChave = True
        End If

        'ALIMENTA VARIAVEL DE CONTROLE DE CHAVE
        mvarBuscaChave = True

' Reached both on success and, through Resume, after an error, so the private recordset is closed
' in either case.
Finaliza:
        If Not dSet Is Nothing Then
            dSet.Close()
        End If
        dSet = Nothing
        Exit Function

' On failure the lookup counts as not done: mvarBuscaChave goes False and Salva will refuse to
' save until a new BuscaChave succeeds.
Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
        mvarBuscaChave = False
        BuscaChave = False
        Resume Finaliza
    End Function

    ''' <summary>
    ''' pModo 1 requests an insert and any other value an update. Key absent with 1 gives an INSERT;
    ''' absent with any other value gives Retorno 45; present with 1 gives Retorno 15; present with
    ''' any other value gives an UPDATE. The key state is the one from the last BuscaChave, so call
    ''' it again before each save.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim sSqlSalva As String = ""

        'ACRESCENTA OU ALTERA CONFORME A OPÇÃO
        If mvarBuscaChave = False Then
            ' Guard against saving without a lookup: mode and key state are unknown until
            ' BuscaChave has run.
            MsgBox6("oExmMedicoPC:Método BuscaChave não executado!", vbCritical, "Método: Salva")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Err_Install

        Dim iInclui As Short 'TEMPORARIA
        ' Only the flags are consulted here; the database is not queried again. After an insert
        ' mvarChaveExiste is still False until the next BuscaChave.
        If mvarChaveExiste = False Then
            If pModo = 1 Then
                iInclui = 1
            Else
                mvarRetorno = 45 'ALTERAÇÃO SEM SUCESSO, REGISTRO INEXISTENTE
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15 'INCLUSÃO SEM SUCESSO, REGISTRO JÁ EXISTENTE
                Exit Sub
            Else
                iInclui = 0
            End If
        End If

        If iInclui = 1 Then
            ' Column names and the VALUES list below must stay in the same order and count. Each
            ' added column needs a matching value at the same position.
            sSqlSalva = "INSERT INTO EXAME_MEDICO("
            sSqlSalva = sSqlSalva & "exmCodEmpresa,"
            sSqlSalva = sSqlSalva & "exmCodExameMedico,"
            sSqlSalva = sSqlSalva & "exmDenominacao,"
            sSqlSalva = sSqlSalva & "exmTipoExame,"
            sSqlSalva = sSqlSalva & "exmPeriodicidade,"
            sSqlSalva = sSqlSalva & "exmComplPartExAdm,"
            sSqlSalva = sSqlSalva & "exmComplPartExDem,"
            sSqlSalva = sSqlSalva & "exmComplPartExPer,"
            sSqlSalva = sSqlSalva & "exmComplPartExRet,"
            sSqlSalva = sSqlSalva & "exmComplPartExTrc,"
            sSqlSalva = sSqlSalva & "exmSexo,"
            sSqlSalva = sSqlSalva & "exmMenores,"
            sSqlSalva = sSqlSalva & "exmSubNormal,"
            sSqlSalva = sSqlSalva & "exmCustoExame,"
            sSqlSalva = sSqlSalva & "exmObservacao,"
            sSqlSalva = sSqlSalva & "exmValidade,"
            sSqlSalva = sSqlSalva & "exmIdRelAnual, exmExmASOVincGHECargos,exmExameNaoIntASO,exmExameNaoIntPPP,"
            sSqlSalva = sSqlSalva & "exmExmMedCplMenor18,exmExmMedCpl18a45,exmExmMedCplMaior45" ' ************ 20655
            ' exmHabilitado is appended to the column list and, in the same condition further
            ' down, to the values list. Both tests must match or the INSERT has unequal lists.
            If Me.iNrSP >= 24 Then
                sSqlSalva = sSqlSalva & ",exmHabilitado"
            End If
            sSqlSalva = sSqlSalva & ")"
            sSqlSalva = sSqlSalva & " VALUES ("
            sSqlSalva = sSqlSalva & "'" & fTextoSql(mexmCodEmpresa) & "',"
            sSqlSalva = sSqlSalva & "'" & fTextoSql(mexmCodExameMedico) & "',"
            ' Free-text fields go through oLib.CR_fCheckTexto, while the key fields use fTextoSql.
            ' Numeric Short fields are concatenated as their decimal text.
            sSqlSalva = sSqlSalva & "'" & oLib.CR_fCheckTexto(mexmDenominacao) & "',"
            sSqlSalva = sSqlSalva & mexmTipoExame & ","
            sSqlSalva = sSqlSalva & mexmPeriodicidade & ","
            sSqlSalva = sSqlSalva & mexmComplPartExAdm & ","
            sSqlSalva = sSqlSalva & mexmComplPartExDem & ","
            sSqlSalva = sSqlSalva & mexmComplPartExPer & ","
            sSqlSalva = sSqlSalva & mexmComplPartExRet & ","
            sSqlSalva = sSqlSalva & mexmComplPartExTrc & ","
            sSqlSalva = sSqlSalva & mexmSexo & ","
            sSqlSalva = sSqlSalva & mexmMenores & ","
            sSqlSalva = sSqlSalva & mexmSubNormal & ","
            ' The cost is turned into text with CStr and then passed through oLib.CR_DesformatVlr
            ' before being written as an unquoted number.
            sSqlSalva = sSqlSalva & oLib.CR_DesformatVlr(CStr(mexmCustoExame)) & ","
            sSqlSalva = sSqlSalva & "'" & oLib.CR_fCheckTexto(mexmObservacao) & "',"
            sSqlSalva = sSqlSalva & mexmValidade & ","
            sSqlSalva = sSqlSalva & mexmIdRelAnual & ","
            sSqlSalva = sSqlSalva & mexmExmASOVincGHECargos & ","
            sSqlSalva = sSqlSalva & mexmExameNaoIntASO & ","
            sSqlSalva = sSqlSalva & mexmExameNaoIntPPP & "," ' ************ 20655
            sSqlSalva = sSqlSalva & mexmExmMedCplMenor18 & ","
            sSqlSalva = sSqlSalva & mexmExmMedCpl18a45 & "," ' ************ 20655
            sSqlSalva = sSqlSalva & mexmExmMedCplMaior45 ' ************ 20655
            ' Leading comma here, because exmExmMedCplMaior45 above is written without a trailing
            ' one.
            If Me.iNrSP >= 24 Then
                sSqlSalva = sSqlSalva & "," & Me.mExmHabilitado
            End If
            sSqlSalva = sSqlSalva & ")" ' ************ 20655
        Else
            ' The UPDATE rewrites every non-key column from the current properties, so any
            ' property not loaded or set beforehand overwrites the stored value with its default.
            sSqlSalva = "UPDATE EXAME_MEDICO SET "
            sSqlSalva = sSqlSalva & "exmDenominacao ='" & oLib.CR_fCheckTexto(mexmDenominacao) & "',"
            sSqlSalva = sSqlSalva & "exmTipoExame = " & mexmTipoExame & ","
            sSqlSalva = sSqlSalva & "exmPeriodicidade = " & mexmPeriodicidade & ","
            sSqlSalva = sSqlSalva & "exmComplPartExAdm = " & mexmComplPartExAdm & ","
            sSqlSalva = sSqlSalva & "exmComplPartExDem = " & mexmComplPartExDem & ","
            sSqlSalva = sSqlSalva & "exmComplPartExPer = " & mexmComplPartExPer & ","
            sSqlSalva = sSqlSalva & "exmComplPartExRet = " & mexmComplPartExRet & ","
            sSqlSalva = sSqlSalva & "exmComplPartExTrc = " & mexmComplPartExTrc & ","
            sSqlSalva = sSqlSalva & "exmSexo = " & mexmSexo & ","
            sSqlSalva = sSqlSalva & "exmMenores = " & mexmMenores & ","
            sSqlSalva = sSqlSalva & "exmSubNormal = " & mexmSubNormal & ","
            sSqlSalva = sSqlSalva & "exmCustoExame = " & oLib.CR_DesformatVlr(CStr(mexmCustoExame)) & ","
            sSqlSalva = sSqlSalva & "exmObservacao ='" & oLib.CR_fCheckTexto(mexmObservacao) & "',"
            sSqlSalva = sSqlSalva & "exmValidade = " & mexmValidade & ","
            sSqlSalva = sSqlSalva & "exmIdRelAnual = " & mexmIdRelAnual & ","
            sSqlSalva = sSqlSalva & "exmExmASOVincGHECargos = " & mexmExmASOVincGHECargos & ","
            sSqlSalva = sSqlSalva & "exmExameNaoIntASO = " & mexmExameNaoIntASO & ","
            sSqlSalva = sSqlSalva & "exmExameNaoIntPPP = " & mexmExameNaoIntPPP & "," ' ************ 20655
            sSqlSalva = sSqlSalva & "exmExmMedCplMenor18 = " & mexmExmMedCplMenor18 & ","
            sSqlSalva = sSqlSalva & "exmExmMedCpl18a45 = " & mexmExmMedCpl18a45 & "," ' ************ 20655
            sSqlSalva = sSqlSalva & "exmExmMedCplMaior45 = " & mexmExmMedCplMaior45 ' ************ 20655
            If Me.iNrSP >= 24 Then
                sSqlSalva = sSqlSalva & ",exmHabilitado = " & Me.mExmHabilitado
            End If
            sSqlSalva = sSqlSalva & " WHERE "
            ' The key columns only identify the row in the WHERE clause and are never changed by
            ' this statement.
            sSqlSalva = sSqlSalva & " exmCodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
            sSqlSalva = sSqlSalva & " AND exmCodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"

        End If
        'EXECUTA INSTRUÇÃO SQL
        mvarCn.Execute(sSqlSalva)

        ' Reached only when Execute raised no error; the number of rows affected is not checked.
        mvarRetorno = 0 'SUCESSO

Sair:

        Exit Sub

Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume Sair
    End Sub

    ''' <summary>
    ''' Copies the current row of mvarDset into the fields, turning NULL into "" for text and 0 for
    ''' numbers. Values go into Short fields through implicit conversion under Option Strict Off, so
    ''' a value outside the Short range raises an error and sets Retorno 2 partway through the copy.
    ''' </summary>
    Private Sub sMoveDados()
        'OBJETIVO: MOVER OS CAMPOS DA TABELA PARA AS PROPRIEDADES
        On Error GoTo Err_Install

        ' Guards that let LeProximo and the MontaSet variants call this without checking the set
        ' themselves; both cases set Retorno 1.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF = True Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' Fields are read by column name, so the SELECT must return all of these columns. The join
        ' query uses EXAME_MEDICO.* for that reason.
        If IsNull6(mvarDset.Fields("exmCodEmpresa").Value) = True Then
            mexmCodEmpresa = ""
        Else
            mexmCodEmpresa = mvarDset.Fields("exmCodEmpresa").Value
        End If

        If IsNull6(mvarDset.Fields("exmCodExameMedico").Value) = True Then
            mexmCodExameMedico = ""
        Else
            mexmCodExameMedico = mvarDset.Fields("exmCodExameMedico").Value
        End If

        If IsNull6(mvarDset.Fields("exmDenominacao").Value) = True Then
            mexmDenominacao = ""
        Else
            mexmDenominacao = mvarDset.Fields("exmDenominacao").Value
        End If

        If IsNull6(mvarDset.Fields("exmTipoExame").Value) = True Then
            mexmTipoExame = 0
        Else
            ' A non-null value is assigned directly to a Short; for example a stored 3 becomes
            ' TipoExame 3.
            mexmTipoExame = mvarDset.Fields("exmTipoExame").Value
        End If

        If IsNull6(mvarDset.Fields("exmPeriodicidade").Value) = True Then
            mexmPeriodicidade = 0
        Else
            mexmPeriodicidade = mvarDset.Fields("exmPeriodicidade").Value
        End If

        If IsNull6(mvarDset.Fields("exmComplPartExAdm").Value) = True Then
            mexmComplPartExAdm = 0
        Else
            mexmComplPartExAdm = mvarDset.Fields("exmComplPartExAdm").Value
        End If

        If IsNull6(mvarDset.Fields("exmComplPartExDem").Value) = True Then
            mexmComplPartExDem = 0
        Else
            mexmComplPartExDem = mvarDset.Fields("exmComplPartExDem").Value
        End If

        If IsNull6(mvarDset.Fields("exmComplPartExPer").Value) = True Then
            mexmComplPartExPer = 0
        Else
            mexmComplPartExPer = mvarDset.Fields("exmComplPartExPer").Value
        End If

        If IsNull6(mvarDset.Fields("exmComplPartExRet").Value) = True Then
            mexmComplPartExRet = 0
        Else
            mexmComplPartExRet = mvarDset.Fields("exmComplPartExRet").Value
        End If

        If IsNull6(mvarDset.Fields("exmComplPartExTrc").Value) = True Then
            mexmComplPartExTrc = 0
        Else
            mexmComplPartExTrc = mvarDset.Fields("exmComplPartExTrc").Value
        End If

        If IsNull6(mvarDset.Fields("exmSexo").Value) = True Then
            mexmSexo = 0
        Else
            mexmSexo = mvarDset.Fields("exmSexo").Value
        End If

        If IsNull6(mvarDset.Fields("exmMenores").Value) = True Then
            mexmMenores = 0
        Else
            mexmMenores = mvarDset.Fields("exmMenores").Value
        End If

        If IsNull6(mvarDset.Fields("exmSubNormal").Value) = True Then
            mexmSubNormal = 0
        Else
            mexmSubNormal = mvarDset.Fields("exmSubNormal").Value
        End If

        If IsNull6(mvarDset.Fields("exmCustoExame").Value) = True Then
            mexmCustoExame = 0
        Else
            ' The cost alone is passed through oLib.CR_fFormataValor before being stored in the
            ' Double field.
            mexmCustoExame = oLib.CR_fFormataValor(mvarDset.Fields("exmCustoExame").Value)
        End If

        If IsNull6(mvarDset.Fields("exmObservacao").Value) = True Then
            mexmObservacao = ""
        Else
            mexmObservacao = mvarDset.Fields("exmObservacao").Value
        End If

        If IsNull6(mvarDset.Fields("exmValidade").Value) = True Then
            mexmValidade = 0
        Else
            mexmValidade = mvarDset.Fields("exmValidade").Value
        End If

        If IsNull6(mvarDset.Fields("exmIdRelAnual").Value) = True Then
            mexmIdRelAnual = 0
        Else
            mexmIdRelAnual = mvarDset.Fields("exmIdRelAnual").Value
        End If

        If IsNull6(mvarDset.Fields("exmExmASOVincGHECargos").Value) = True Then
            mexmExmASOVincGHECargos = 0
        Else
            mexmExmASOVincGHECargos = mvarDset.Fields("exmExmASOVincGHECargos").Value
        End If

        If IsNull6(mvarDset.Fields("exmExameNaoIntASO").Value) = True Then
            mexmExameNaoIntASO = 0
        Else
            mexmExameNaoIntASO = mvarDset.Fields("exmExameNaoIntASO").Value
        End If

        If IsNull6(mvarDset.Fields("exmExameNaoIntPPP").Value) = True Then
            mexmExameNaoIntPPP = 0
        Else
            mexmExameNaoIntPPP = mvarDset.Fields("exmExameNaoIntPPP").Value
        End If

        If IsNull6(mvarDset.Fields("exmExmMedCplMenor18").Value) = True Then
            mexmExmMedCplMenor18 = 0
        Else
            mexmExmMedCplMenor18 = mvarDset.Fields("exmExmMedCplMenor18").Value
        End If

        If IsNull6(mvarDset.Fields("exmExmMedCpl18a45").Value) = True Then
            mexmExmMedCpl18a45 = 0
        Else
            mexmExmMedCpl18a45 = mvarDset.Fields("exmExmMedCpl18a45").Value
        End If

        If IsNull6(mvarDset.Fields("exmExmMedCplMaior45").Value) = True Then
            mexmExmMedCplMaior45 = 0
        Else
            mexmExmMedCplMaior45 = mvarDset.Fields("exmExmMedCplMaior45").Value
        End If

        ' When iNrSP is below 24 the column is not read and mExmHabilitado keeps its earlier
        ' value, since the column may be absent from the result.
        If Me.iNrSP >= 24 Then
            If IsNull6(mvarDset.Fields("ExmHabilitado").Value) = True Then
                mExmHabilitado = 0
            Else
                mExmHabilitado = mvarDset.Fields("ExmHabilitado").Value
            End If
        End If

        ' Success is declared only after every field has been copied.
        mvarRetorno = 0

        Exit Sub

Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the exam and its rows in SAU_EXM_COMPL_QI, SAU_EXM_COMPL_QII and SAU_PER_EXM_OCUP
    ''' with the same company and exam code. No BuscaChave is required, and deleting a key that does
    ''' not exist still ends with Retorno 0.
    ''' </summary>
    Public Sub Exclui()
        Dim sSqlExcl As String = ""

        On Error GoTo Err_Install

        'BEGIN TRANSACTION
        If mvarTipoBanco <> 2 Then
            ' All four deletes share one transaction, so a failure in any of them rolls back the
            ' earlier ones. When TipoBanco is 2, each delete stands alone and earlier ones remain
            ' after a failure.
            mvarCn.BeginTrans()
        End If
        'APAGA TABELA EXAME_MEDICO
        sSqlExcl = "DELETE FROM EXAME_MEDICO"
        ' Each table names its key columns with its own prefix (exm, sq1, sq2, seo), but all are
        ' filtered by the same two property values.
        sSqlExcl = sSqlExcl & " WHERE "
        sSqlExcl = sSqlExcl & " exmCodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
        sSqlExcl = sSqlExcl & " AND exmCodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"
        ' EXAME_MEDICO is deleted first; the order matters only if the database enforces
        ' references between these tables.
        mvarCn.Execute(sSqlExcl)
        'APAGA TABELA SAU_EXM_COMPL_QI
        sSqlExcl = "DELETE FROM SAU_EXM_COMPL_QI"
        sSqlExcl = sSqlExcl & " WHERE "
        sSqlExcl = sSqlExcl & " sq1CodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
        sSqlExcl = sSqlExcl & " AND sq1CodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"
        mvarCn.Execute(sSqlExcl)
        'APAGA TABELA SAU_EXM_COMPL_QII
        sSqlExcl = "DELETE FROM SAU_EXM_COMPL_QII"
        sSqlExcl = sSqlExcl & " WHERE "
        sSqlExcl = sSqlExcl & " sq2CodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
        sSqlExcl = sSqlExcl & " AND sq2CodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"
        mvarCn.Execute(sSqlExcl)
        'APAGA TABELA SAU_PER_EXM_OCUP
        sSqlExcl = "DELETE FROM SAU_PER_EXM_OCUP"
        sSqlExcl = sSqlExcl & " WHERE "
        sSqlExcl = sSqlExcl & " seoCodEmpresa ='" & fTextoSql(mexmCodEmpresa) & "'"
        sSqlExcl = sSqlExcl & " AND seoCodExameMedico ='" & fTextoSql(mexmCodExameMedico) & "'"
        mvarCn.Execute(sSqlExcl)
        ' The commit uses the same TipoBanco test as BeginTrans, so a transaction is always closed
        ' in the mode where it was opened.
        If mvarTipoBanco <> 2 Then
            mvarCn.CommitTrans()
        End If
        mvarRetorno = 0
        Exit Sub
Err_Install:
        CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
        ' Rollback is attempted under the same condition as BeginTrans. If the error came from
        ' BeginTrans itself, this call runs with no open transaction.
        If mvarTipoBanco <> 2 Then
            mvarCn.RollbackTrans()
        End If
    End Sub

    ''' <summary>
    ''' Advances the set left by the last MontaSet variant and copies the new row through
    ''' sMoveDados, which sets Retorno 0 or 2. Errors are suppressed here, so a failed MoveNext
    ''' leads on to the EOF test, not to CR_TrataErros.
    ''' </summary>
    Public Sub LeProximo()
        'LE PROXIMO REGISTRO DO CONJUNTO DE RECORDS E MOVE DADOS
        'VARIÁVEL DE RETORNO (mvarRetorno) = 0 -> LEITURA OK
        '                                  = 1 -> EOF
        '                                  = 2 -> ERRO DE BD OU TABELA
        On Error Resume Next
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If
        ' Assumes a prior MontaSet positioned the set on a row; after Retorno 1 from EOF, further
        ' calls keep returning 1 through the EOF check.
        mvarDset.MoveNext()
        If mvarDset.EOF = True Then
            mvarRetorno = 1
            Exit Sub
        End If
        'MOVE DADOS
        Call sMoveDados()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal; for example a'b
    ''' becomes a''b. Used for the key fields in every statement of this class.
    ''' </summary>
    Private Function fTextoSql(ByVal pValor As String) As String
        Return Replace(pValor, "'", "''")
    End Function

    ''' <summary>
    ''' Left empty; defaults come from the field initializers, such as mvarTipoBanco = -1, which
    ''' blocks MontaSet and BuscaChave until TipoBanco is set.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Closes the open recordset with errors ignored. It then sets it to Nothing, so a second call
    ''' does nothing and Dispose can be repeated.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        mvarDset = Nothing
    End Sub

#Region "Boiler-Plate Dispose Stuff"
    ''' <summary>
    ''' Runs the empty initializer. The connection, database type and key must then be set through
    ''' properties before any query.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Public disposal entry point: closes the recordset through Dispose(True) and tells the
    ''' garbage collector no finalization is needed for this instance.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Runs the same cleanup whether disposing is True or False. The connection assigned through BD
    ''' is neither closed nor released here.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
