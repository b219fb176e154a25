' Loads, saves and deletes rows of EXAME_MEDICO_PESSOA, keyed by person code, exam code and exam
' date, through private fields exposed as properties. A caller assigns BD, TipoBanco and the key
' properties. It then either calls MontaSet to open a recordset whose rows sMoveDados copies into
' the fields, advancing with LeProximo, or calls BuscaChave before Salva to insert or update, or
' calls Exclui. The open recordset, the key fields and the BuscaChave flags persist between calls,
' so call order matters. Each data method reports its status through Retorno rather than raising
' errors.
Imports CR77Lib
Imports VBLibrary

Friend Class oSauExmPessNew
    Implements IDisposable

    ''' <summary>
    ''' Result of the last successful BuscaChave: True when a row with the current key was found.
    ''' Salva uses it to choose between INSERT and UPDATE.
    ''' </summary>
    Private mvarChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave ran its query without error, and Salva refuses to run while it is
    ''' False. Neither flag changes when the key properties change or when Salva runs, so call
    ''' BuscaChave again before saving a different key or saving a second time.
    ''' </summary>
    Private mvarBuscaChave As Boolean

    ''' <summary>
    ''' Connection assigned through BD. Every query and command goes through it, and only MontaSet
    ''' checks it for Nothing before use.
    ''' </summary>
    Private mvarCn As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo. It stays open between calls and is
    ''' closed when MontaSet replaces it, or on Dispose or finalization.
    ''' </summary>
    Private mvarDset As ADODB.Recordset
    ''' <summary>
    ''' Status read through Retorno. The codes set in this class are 0 for success, 1 for no row or
    ''' end of set, 2 for missing setup or a trapped error, 15 for an insert on an existing key and
    ''' 45 for an update on a missing key.
    ''' </summary>
    Private mvarRetorno As Short
    ''' <summary>
    ''' Chooses the shape of MontaSet's query. False restricts it to the single row with the current
    ''' key, and True lists every exam of the person. Assigning BD forces this to True.
    ''' </summary>
    Private mvarTotalSet As Boolean
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' Database type passed to the date formatting helpers. The constructor sets -1, which MontaSet
    ''' and BuscaChave treat as not informed and refuse to run.
    ''' </summary>
    Private mvarTipoBanco As Short
    ''' <summary>
    ''' First of the three key fields (person code, exam code, exam date). Every WHERE clause in
    ''' this class filters by them, and sMoveDados overwrites them from each row it loads.
    ''' </summary>
    Private mexpCodPessoa As Integer
    Private mexpCodExameMedico As String
    ''' <summary>
    ''' Holds either the date value read from the database or "" when the column was NULL. It is
    ''' converted to text with CStr before formatting.
    ''' </summary>
    Private mexpDataExame As Object
    Private mexpTipoExameOcup As Short
    Private mexpParecer As String
    Private mexpInterCpl As Short
    Private mexpCustoExame As Double
    Private mexpObservacao As String
    ''' <summary>
    ''' Comes from the EXAME_MEDICO side of MontaSet's join, so only MontaSet and LeProximo fill it
    ''' and Salva never writes it.
    ''' </summary>
    Private mexmDenominacao As String
    Private mexmTipoExame As Short
    Private mexpCodEmpresa As String
    Private mexpNroFilial As Short
    Private mexpCodLotacao As String
    Private mexpNroMatrExterno As Integer
    Private mexpNroRegistro As Integer
    Private mexpIdRelRisco As Short
    Private mexpAnalise As String
    Private mexpMatBiologico As String
    Private mexpExameRefSeq As Short
    Private mexpResNorAlt As Short
    Private mexpResEstAgr As Short
    Private mexpResOcupNaoOcup As Short
    Private mexpReTesteCompl As Short
    Private mvarCodCustom As String
    ''' <summary>
    ''' Uses the same convention as mexpDataExame: a date from the row, or "" for NULL. Salva writes
    ''' NULL whenever IsDate6 rejects the value, so "" round-trips back to NULL.
    ''' </summary>
    Private mexpDataVecto As Object
    Private mexpObservacao1 As String
    Private mexpObservacao2 As String
    Private mexpObservacao3 As String
    Private mexpObservacao4 As String
    Private mexpObservacao5 As String
    Private mexpProcMedicos1 As String
    Private mexpProcMedicos2 As String
    Private mexpProcMedicos3 As String
    Private mexpProcMedicos4 As String
    Private mexpProcMedicos5 As String
    Private mexpProcMedicos6 As String
    Private mexpOrientacao As Short
    Private mexpAberturaCAT As Short
    Private mexpEncamTratamento As Short
    Private mexpEncamObteLorial As Short
    Private mexpRetornoExm As Short
    Private mexpObservacaoASO1 As String
    Private mexpObservacaoASO2 As String
    Private mexpObservacaoASO3 As String
    Private mexpObservacaoASO4 As String
    Private mexpObservacaoASO5 As String
    Private mexpObservacaoASO6 As String
    ''' <summary>
    ''' Also read from EXAME_MEDICO through MontaSet's join. It is read-only and never saved.
    ''' </summary>
    Private mexmExmASOVincGHECargos As Short
    Private mexpExpExcessiva As Short
    ''' <summary>
    ''' Monitoring start and end dates, with the same "" for NULL convention as the other Object
    ''' dates.
    ''' </summary>
    Private mexpDtIniMonitoracao As Object
    Private mexpDtFimMonitoracao As Object
    Private mexpESProcRealizado As String
    Private mexpESCodCNES As String
    ''' <summary>
    ''' Free text that Salva splits across four 250-character columns and sMoveDados joins back
    ''' together, so up to 1000 characters survive a save.
    ''' </summary>
    Private mexpObsProcMedTerap As String

    ''' <summary>
    ''' Exposes the EXAME_MEDICO flag loaded by sMoveDados. It has no setter because Salva never
    ''' writes EXAME_MEDICO.
    ''' </summary>
    Public ReadOnly Property ExmASOVincGHECargos() As Short
        Get
            ExmASOVincGHECargos = mexmExmASOVincGHECargos
        End Get
    End Property

    ''' <summary>
    ''' Salva writes Short fields like this one unquoted through CStr, and sMoveDados reads them
    ''' back as 0 when the column is NULL. After a load, 0 and NULL cannot be told apart.
    ''' </summary>
    Public Property ExameRefSeq() As Short
        Get
            ExameRefSeq = mexpExameRefSeq
        End Get
        Set(ByVal Value As Short)
            mexpExameRefSeq = Value
        End Set
    End Property

    Public Property ResNorAlt() As Short
        Get
            ResNorAlt = mexpResNorAlt
        End Get
        Set(ByVal Value As Short)
            mexpResNorAlt = Value
        End Set
    End Property
    Public Property ResOcupNaoOcup() As Short
        Get
            ResOcupNaoOcup = mexpResOcupNaoOcup
        End Get
        Set(ByVal Value As Short)
            mexpResOcupNaoOcup = Value
        End Set
    End Property
    Public Property ResEstAgr() As Short
        Get
            ResEstAgr = mexpResEstAgr
        End Get
        Set(ByVal Value As Short)
            mexpResEstAgr = Value
        End Set
    End Property

    Public Property IdRelRisco() As Short
        Get
            IdRelRisco = mexpIdRelRisco
        End Get
        Set(ByVal Value As Short)
            mexpIdRelRisco = Value
        End Set
    End Property

    ''' <summary>
    ''' Salva writes String fields like this one quoted and passed through fTextoSql, and sMoveDados
    ''' reads them back as "" when the column is NULL.
    ''' </summary>
    Public Property Analise() As String
        Get
            Analise = mexpAnalise
        End Get
        Set(ByVal Value As String)
            mexpAnalise = Value
        End Set
    End Property

    Public Property MatBiologico() As String
        Get
            MatBiologico = mexpMatBiologico
        End Get
        Set(ByVal Value As String)
            mexpMatBiologico = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter accepts any length, but Salva keeps only the first 1000 characters, stored in
    ''' four pieces.
    ''' </summary>
    Public Property ObsProcMedTerap() As String
        Get
            ObsProcMedTerap = mexpObsProcMedTerap
        End Get
        Set(ByVal Value As String)
            mexpObsProcMedTerap = Value
        End Set
    End Property

    ''' <summary>
    ''' Company code written to expCodEmpresa. It is separate from MontaSet's pEmpExMed argument,
    ''' which filters exmCodEmpresa of the exam definition.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mexpCodEmpresa
        End Get
        Set(ByVal Value As String)
            mexpCodEmpresa = Value
        End Set
    End Property

    Public Property ESProcRealizado() As String
        Get
            ESProcRealizado = mexpESProcRealizado
        End Get
        Set(ByVal Value As String)
            mexpESProcRealizado = Value
        End Set
    End Property

    Public Property ESCodCNES() As String
        Get
            ESCodCNES = mexpESCodCNES
        End Get
        Set(ByVal Value As String)
            mexpESCodCNES = Value
        End Set
    End Property

    ''' <summary>
    ''' Salva saves the six procedure texts through CR_fCheckTexto rather than fTextoSql. sMoveDados
    ''' loads them one per column, without concatenating them as it does ObsProcMedTerap.
    ''' </summary>
    Public Property ProcMedicos1() As String
        Get
            ProcMedicos1 = mexpProcMedicos1
        End Get
        Set(ByVal Value As String)
            mexpProcMedicos1 = Value
        End Set
    End Property

    Public Property ProcMedicos2() As String
        Get
            ProcMedicos2 = mexpProcMedicos2
        End Get
        Set(ByVal Value As String)
            mexpProcMedicos2 = Value
        End Set
    End Property

    Public Property ProcMedicos3() As String
        Get
            ProcMedicos3 = mexpProcMedicos3
        End Get
        Set(ByVal Value As String)
            mexpProcMedicos3 = Value
        End Set
    End Property

    Public Property ProcMedicos4() As String
        Get
            ProcMedicos4 = mexpProcMedicos4
        End Get
        Set(ByVal Value As String)
            mexpProcMedicos4 = Value
        End Set
    End Property

    Public Property ProcMedicos5() As String
        Get
            ProcMedicos5 = mexpProcMedicos5
        End Get
        Set(ByVal Value As String)
            mexpProcMedicos5 = Value
        End Set
    End Property

    Public Property ProcMedicos6() As String
        Get
            ProcMedicos6 = mexpProcMedicos6
        End Get
        Set(ByVal Value As String)
            mexpProcMedicos6 = Value
        End Set
    End Property

    Public WriteOnly Property CodCustom() As String
        Set(ByVal Value As String)
            mvarCodCustom = Value
        End Set
    End Property

    Public Property CodLotacao() As String
        Get
            CodLotacao = mexpCodLotacao
        End Get
        Set(ByVal Value As String)
            mexpCodLotacao = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mexpNroFilial
        End Get
        Set(ByVal Value As Short)
            mexpNroFilial = Value
        End Set
    End Property

    Public Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mexpNroMatrExterno
        End Get
        Set(ByVal Value As Integer)
            mexpNroMatrExterno = Value
        End Set
    End Property

    Public Property NroRegistro() As Integer
        Get
            NroRegistro = mexpNroRegistro
        End Get
        Set(ByVal Value As Integer)
            mexpNroRegistro = Value
        End Set
    End Property

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal. For example, a'b
    ''' becomes a''b, which the database stores as a'b.
    ''' </summary>
    Private Function fTextoSql(ByVal pTexto As String) As String
        fTextoSql = Replace(pTexto, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the six observation columns of the row matching the current key, joined into one
    ''' string. It returns "" when no row matches or an error is trapped. It opens and closes its
    ''' own recordset and does not touch mvarDset, mvarRetorno or the loaded fields.
    ''' </summary>
    Public Function GetObserv() As String
        Dim mvarComando As String = ""
        Dim RD As ADODB.Recordset

        On Error GoTo Trata_Erro
        GetObserv = ""

        ' The date goes through CR_FormatData with mvarTipoBanco, as in the other key lookups, so
        ' TipoBanco must be assigned first.
        mvarComando = "SELECT * FROM EXAME_MEDICO_PESSOA "
        mvarComando = mvarComando & " WHERE expCodPessoa = " & CStr(mexpCodPessoa)
        mvarComando = mvarComando & " AND expDataExame=" & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)
        mvarComando = mvarComando & " AND expCodExameMedico='" & fTextoSql(mexpCodExameMedico) & "'"

        RD = mvarCn.Execute(mvarComando, , 0)

        ' Only the first matching row is read. Its columns are appended in order, expObservacao
        ' and then 1 to 5, with no separator.
        If Not RD.EOF Then
            GetObserv = RD.Fields("expObservacao").Value & RD.Fields("expObservacao1").Value &
                        RD.Fields("expObservacao2").Value & RD.Fields("expObservacao3").Value &
                        RD.Fields("expObservacao4").Value & RD.Fields("expObservacao5").Value
        End If

' Both the normal path and the error handler (via Resume) land here, so the recordset is closed in
' either case.
Trata_Saida:
        If RD IsNot Nothing Then
            RD.Close()
        End If
        RD = Nothing

        Exit Function

Trata_Erro:
        ' After the error is reported, the function still returns the "" assigned at its start.
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: GetObserv")
        Resume Trata_Saida
    End Function

    ''' <summary>
    ''' Filled only from the EXAME_MEDICO join in MontaSet. It stays "" before any load and after
    ''' BuscaChave.
    ''' </summary>
    Public ReadOnly Property Denominacao() As String
        Get
            Denominacao = mexmDenominacao
        End Get
    End Property

    Public ReadOnly Property TipoExame() As Short
        Get
            TipoExame = mexmTipoExame
        End Get
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mexpCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mexpCodPessoa = Value
        End Set
    End Property

    Public Property CodExameMedico() As String
        Get
            CodExameMedico = mexpCodExameMedico
        End Get
        Set(ByVal Value As String)
            mexpCodExameMedico = Value
        End Set
    End Property

    ''' <summary>
    ''' Key field, kept as Object so it can hold either a date or "". When its trimmed text is
    ''' blank, Salva inserts NULL.
    ''' </summary>
    Public Property DataExame() As Object
        Get
            DataExame = mexpDataExame
        End Get
        Set(ByVal Value As Object)

            mexpDataExame = Value
        End Set
    End Property

    Public Property DtIniMonitoracao() As Object
        Get
            DtIniMonitoracao = mexpDtIniMonitoracao
        End Get
        Set(ByVal Value As Object)

            mexpDtIniMonitoracao = Value
        End Set
    End Property

    Public Property DtFimMonitoracao() As Object
        Get
            DtFimMonitoracao = mexpDtFimMonitoracao
        End Get
        Set(ByVal Value As Object)

            mexpDtFimMonitoracao = Value
        End Set
    End Property

    Public Property DataVecto() As Object
        Get
            DataVecto = mexpDataVecto
        End Get
        Set(ByVal Value As Object)

            mexpDataVecto = Value
        End Set
    End Property


    Public Property TipoExameOcup() As Short
        Get
            TipoExameOcup = mexpTipoExameOcup
        End Get
        Set(ByVal Value As Short)
            mexpTipoExameOcup = Value
        End Set
    End Property

    Public Property Parecer() As String
        Get
            Parecer = mexpParecer
        End Get
        Set(ByVal Value As String)
            mexpParecer = Value
        End Set
    End Property

    ''' <summary>
    ''' See mvarRetorno for the codes. Check it after every MontaSet, LeProximo, Salva and Exclui
    ''' call, since these methods trap errors instead of raising them.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    Public Property InterCpl() As Short
        Get
            InterCpl = mexpInterCpl
        End Get
        Set(ByVal Value As Short)
            mexpInterCpl = Value
        End Set
    End Property

    Public Property Orientacao() As Short
        Get
            Orientacao = mexpOrientacao
        End Get
        Set(ByVal Value As Short)
            mexpOrientacao = Value
        End Set
    End Property

    Public Property AberturaCAT() As Short
        Get
            AberturaCAT = mexpAberturaCAT
        End Get
        Set(ByVal Value As Short)
            mexpAberturaCAT = Value
        End Set
    End Property

    Public Property ExpExcessiva() As Short
        Get
            ExpExcessiva = mexpExpExcessiva
        End Get
        Set(ByVal Value As Short)
            mexpExpExcessiva = Value
        End Set
    End Property

    Public Property EncamTratamento() As Short
        Get
            EncamTratamento = mexpEncamTratamento
        End Get
        Set(ByVal Value As Short)
            mexpEncamTratamento = Value
        End Set
    End Property

    Public Property EncamObteLorial() As Short
        Get
            EncamObteLorial = mexpEncamObteLorial
        End Get
        Set(ByVal Value As Short)
            mexpEncamObteLorial = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored in the expRetorno column. It is not the Retorno status property.
    ''' </summary>
    Public Property RetornoExm() As Short
        Get
            RetornoExm = mexpRetornoExm
        End Get
        Set(ByVal Value As Short)
            mexpRetornoExm = Value
        End Set
    End Property


    Public Property ReTesteCompl() As Short
        Get
            ReTesteCompl = mexpReTesteCompl
        End Get
        Set(ByVal Value As Short)
            mexpReTesteCompl = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed through CStr and CR_DesformatVlr on save, and through CR_fFormataValor on load.
    ''' </summary>
    Public Property CustoExame() As Double
        Get
            CustoExame = mexpCustoExame
        End Get
        Set(ByVal Value As Double)
            mexpCustoExame = Value
        End Set
    End Property

    Public Property Observacao() As String
        Get
            Observacao = mexpObservacao
        End Get
        Set(ByVal Value As String)
            mexpObservacao = Value
        End Set
    End Property

    Public Property Observacao1() As String
        Get
            Observacao1 = mexpObservacao1
        End Get
        Set(ByVal Value As String)
            mexpObservacao1 = Value
        End Set
    End Property

    Public Property ObservacaoASO1() As String
        Get
            ObservacaoASO1 = mexpObservacaoASO1
        End Get
        Set(ByVal Value As String)
            mexpObservacaoASO1 = Value
        End Set
    End Property

    Public Property ObservacaoASO2() As String
        Get
            ObservacaoASO2 = mexpObservacaoASO2
        End Get
        Set(ByVal Value As String)
            mexpObservacaoASO2 = Value
        End Set
    End Property
    Public Property ObservacaoASO3() As String
        Get
            ObservacaoASO3 = mexpObservacaoASO3
        End Get
        Set(ByVal Value As String)
            mexpObservacaoASO3 = Value
        End Set
    End Property
    Public Property ObservacaoASO4() As String
        Get
            ObservacaoASO4 = mexpObservacaoASO4
        End Get
        Set(ByVal Value As String)
            mexpObservacaoASO4 = Value
        End Set
    End Property

    Public Property ObservacaoASO5() As String
        Get
            ObservacaoASO5 = mexpObservacaoASO5
        End Get
        Set(ByVal Value As String)
            mexpObservacaoASO5 = Value
        End Set
    End Property

    Public Property ObservacaoASO6() As String
        Get
            ObservacaoASO6 = mexpObservacaoASO6
        End Get
        Set(ByVal Value As String)
            mexpObservacaoASO6 = Value
        End Set
    End Property

    Public Property Observacao2() As String
        Get
            Observacao2 = mexpObservacao2
        End Get
        Set(ByVal Value As String)
            mexpObservacao2 = Value
        End Set
    End Property

    Public Property Observacao3() As String
        Get
            Observacao3 = mexpObservacao3
        End Get
        Set(ByVal Value As String)
            mexpObservacao3 = Value
        End Set
    End Property

    Public Property Observacao4() As String
        Get
            Observacao4 = mexpObservacao4
        End Get
        Set(ByVal Value As String)
            mexpObservacao4 = Value
        End Set
    End Property

    Public Property Observacao5() As String
        Get
            Observacao5 = mexpObservacao5
        End Get
        Set(ByVal Value As String)
            mexpObservacao5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting the connection also turns mvarTotalSet on. A caller who wants MontaSet's single-row
    ''' query must assign TotalSet = False after assigning BD, not before.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' Write-only switch read by MontaSet; see mvarTotalSet.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before MontaSet or BuscaChave, which stop with a message while it is still
    ''' -1. GetObserv, Salva and Exclui pass it to the formatting helpers without that check.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens mvarDset on the person's exam rows, joined to their exam definitions, and loads the
    ''' first row into the fields. pEmpExMed filters the definition's company, and a non-blank
    ''' pCodExame or non-zero pTipoExame narrows the rows further. With TotalSet False the query
    ''' also requires the current exam code and date. With TotalSet True it returns every match
    ''' ordered by date: pOrdem 9 gives oldest first, any other value newest first.
    ''' </summary>
    Public Sub MontaSet(ByVal pEmpExMed As String, ByVal pCodExame As String, Optional ByVal pTipoExame As Short = 0, Optional ByVal pOrdem As Short = 0)
        Dim mvarComando As String

        mvarComando = ""

        ' These two checks show a message box and set Retorno 2 without raising. Any previous
        ' recordset is left open.
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oSauExmPess:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        If mvarTipoBanco = -1 Then
            VB6Methods.MsgBox6("oSauExmPess:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        ' Each call replaces the cursor, so a following LeProximo walks the new set.
        If mvarDset IsNot Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        ' An implicit join: only person exams whose exam code has a definition in EXAME_MEDICO for
        ' company pEmpExMed are returned.
        mvarComando = "SELECT * FROM EXAME_MEDICO,EXAME_MEDICO_PESSOA"
        mvarComando = mvarComando & " WHERE "
        mvarComando = mvarComando & " exmCodEmpresa = '" & fTextoSql(pEmpExMed) & "'"
        mvarComando = mvarComando & " AND exmCodExameMedico = expCodExameMedico"
        mvarComando = mvarComando & " AND expCodPessoa = " & CStr(mexpCodPessoa)
        ' For example, pCodExame "  " trims to "" and adds no filter, while "A1" restricts the
        ' rows to that exam code.
        If Trim(pCodExame) <> "" Then
            mvarComando = mvarComando & " AND expCodExameMedico ='" & fTextoSql(pCodExame) & "'"
        End If

        If pTipoExame <> 0 Then
            mvarComando = mvarComando & " AND exmTipoExame =" & pTipoExame
        End If

        ' In single-row mode no ORDER BY is added, and both the pCodExame filter and the
        ' current-key filter apply, so a pCodExame that differs from the key yields no rows.
        If Not mvarTotalSet Then
            mvarComando = mvarComando & " AND expCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
            mvarComando = mvarComando & " AND expDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)
        Else
            ' For example, pOrdem 9 gives ascending dates, while the default 0 puts the most
            ' recent exam first. Exam codes are ascending within each date in both cases.
            If pOrdem <> 9 Then
                mvarComando = mvarComando & " ORDER BY expDataExame DESC, expCodExameMedico  ASC"
            Else
                mvarComando = mvarComando & " ORDER BY expDataExame ASC, expCodExameMedico  ASC"
            End If
        End If

        mvarDset = mvarCn.Execute(mvarComando, , 0)

        ' On an empty result Retorno becomes 1, and the fields keep their previous values,
        ' including the key fields used to build the query.
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If

Trata_Saida:
        Exit Sub

' Errors from building or running the query end here, and Retorno 2 tells the caller nothing was
' loaded.
Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
        GoTo Trata_Saida
    End Sub

    ''' <summary>
    ''' Checks whether a row with the current key exists, returns the answer and records it in
    ''' mvarChaveExiste and mvarBuscaChave for Salva. It loads no field values and leaves mvarDset
    ''' untouched.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim mvarComando As String = ""

        ' Returning here leaves both flags as they were, with a result of False.
        If mvarTipoBanco = -1 Then
            VB6Methods.MsgBox6("oSauExmPess:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
            Exit Function
        End If

        On Error GoTo Trata_Erro

        mvarComando = "SELECT * FROM EXAME_MEDICO_PESSOA"
        mvarComando = mvarComando & " WHERE "
        mvarComando = mvarComando & " expCodPessoa = " & CStr(mexpCodPessoa)
        mvarComando = mvarComando & " AND expCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
        mvarComando = mvarComando & " AND expDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)

        Dim RD As ADODB.Recordset
        RD = mvarCn.Execute(mvarComando, , 0)

        If RD.EOF Then
            mvarChaveExiste = False
            BuscaChave = False
        Else
            mvarChaveExiste = True
            BuscaChave = True
        End If

        ' The lookup is marked as done only after the query succeeds, which is the precondition
        ' Salva checks.
        mvarBuscaChave = True

Trata_Saida:
        If RD IsNot Nothing Then RD.Close()
        RD = Nothing
        Exit Function

' On error the flag is cleared, so a following Salva stops with Retorno 2 instead of acting on a
' stale result.
Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
        mvarBuscaChave = False
        BuscaChave = False
        Resume Trata_Saida
    End Function

    ''' <summary>
    ''' Writes the current fields to EXAME_MEDICO_PESSOA, where pModo 1 means insert and any other
    ''' value means update. BuscaChave must run first, and its result decides the outcome. A missing
    ''' key with mode 1 inserts, and an existing key with another mode updates. An existing key with
    ''' mode 1 sets Retorno 15, and a missing key with another mode sets Retorno 45. Retorno becomes
    ''' 0 only when the command executes without error.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim mvarComando As String = ""
        Dim mvarInclusao As Short


        ' The flags stay as BuscaChave left them. After an insert or a change of key, call
        ' BuscaChave again so they reflect the table.
        If Not mvarBuscaChave Then
            VB6Methods.MsgBox6("olixo:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        ' The two flags combine into four cases, and only two of them reach the SQL below.
        If Not mvarChaveExiste Then
            If pModo = 1 Then
                mvarInclusao = 1
            Else
                mvarRetorno = 45
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                Exit Sub
            Else
                mvarInclusao = 0
            End If
        End If

        If mvarInclusao = 1 Then

            ' The column list and the VALUES list below are positional and must stay in the same
            ' order. Adding a column means adding its value at the matching place.
            mvarComando = "INSERT INTO EXAME_MEDICO_PESSOA("
            mvarComando = mvarComando & "expCodPessoa,"
            mvarComando = mvarComando & "expCodExameMedico,"
            mvarComando = mvarComando & "expDataExame,"
            mvarComando = mvarComando & "expTipoExameOcup,"
            mvarComando = mvarComando & "expParecer,"
            mvarComando = mvarComando & "expInterCpl,"
            mvarComando = mvarComando & "expCustoExame,"
            mvarComando = mvarComando & "expObservacao,"
            mvarComando = mvarComando & "expCodEmpresa,"
            mvarComando = mvarComando & "expNroFilial,"
            mvarComando = mvarComando & "expCodLotacao,"
            mvarComando = mvarComando & "expNroMatrExterno,"
            mvarComando = mvarComando & "expNroRegistro,"
            mvarComando = mvarComando & "expIdRelRisco,"
            mvarComando = mvarComando & "expAnalise,"
            mvarComando = mvarComando & "expMatBiologico,"
            mvarComando = mvarComando & "expExameRefSeq,"
            mvarComando = mvarComando & "expResNorAlt,"
            mvarComando = mvarComando & "expResEstAgr,"
            mvarComando = mvarComando & "expResOcupNaoOcup,"
            mvarComando = mvarComando & "expReTesteCompl,"
            mvarComando = mvarComando & "expDataVecto,"
            mvarComando = mvarComando & "expObservacao1,"
            mvarComando = mvarComando & "expObservacao2,"
            mvarComando = mvarComando & "expObservacao3,"
            mvarComando = mvarComando & "expObservacao4,"
            mvarComando = mvarComando & "expObservacao5,"
            mvarComando = mvarComando & "expProcMedicos1,"
            mvarComando = mvarComando & "expProcMedicos2,"
            mvarComando = mvarComando & "expProcMedicos3,"
            mvarComando = mvarComando & "expProcMedicos4,"
            mvarComando = mvarComando & "expProcMedicos5,"
            mvarComando = mvarComando & "expProcMedicos6,"
            mvarComando = mvarComando & "expOrientacao,"
            mvarComando = mvarComando & "expAberturaCAT,"
            mvarComando = mvarComando & "expEncamTratamento,"
            mvarComando = mvarComando & "expEncamObteLorial,"
            ' The expRetorno column receives mexpRetornoExm, not the status code.
            mvarComando = mvarComando & "expRetorno,"
            mvarComando = mvarComando & "expObservacaoASO1,"
            mvarComando = mvarComando & "expObservacaoASO2,"
            mvarComando = mvarComando & "expObservacaoASO3,"
            mvarComando = mvarComando & "expObservacaoASO4,"
            mvarComando = mvarComando & "expObservacaoASO5,"
            ' The last four columns each take one slice of mexpObsProcMedTerap.
            mvarComando = mvarComando & "expObservacaoASO6, expExpExcessiva, expDtIniMonitoracao, expDtFimMonitoracao,expESProcRealizado, expESCodCNES, expObsProcMedTerap, expObsProcMedTerap1, expObsProcMedTerap2, expObsProcMedTerap3)"
            mvarComando = mvarComando & " VALUES ("
            mvarComando = mvarComando & CStr(mexpCodPessoa) & ","
            mvarComando = mvarComando & "'" & fTextoSql(mexpCodExameMedico) & "',"
            ' A blank exam date becomes NULL. A non-blank date uses CR_FormatDataEdit here,
            ' whereas the WHERE clauses use CR_FormatData.
            If Trim(CStr(mexpDataExame)) = "" Then 'setando o campo com NULL quando vem em branco
                mvarComando = mvarComando & "NULL,"
            Else
                mvarComando = mvarComando & CR_FormatDataEdit(CStr(mexpDataExame), mvarTipoBanco, "") & ","
            End If
            mvarComando = mvarComando & CStr(mexpTipoExameOcup) & ","
            mvarComando = mvarComando & "'" & fTextoSql(mexpParecer) & "',"
            mvarComando = mvarComando & CStr(mexpInterCpl) & ","
            ' The Double is converted to text and passed through CR_DesformatVlr, then placed
            ' unquoted in the statement.
            mvarComando = mvarComando & CR_DesformatVlr(CStr(mexpCustoExame)) & ","
            ' Observation, procedure and ASO texts go through CR_fCheckTexto, whereas codes and
            ' the other short texts go through fTextoSql.
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacao) & "',"
            mvarComando = mvarComando & "'" & fTextoSql(mexpCodEmpresa) & "',"
            mvarComando = mvarComando & CStr(mexpNroFilial) & ","
            mvarComando = mvarComando & "'" & fTextoSql(mexpCodLotacao) & "',"
            mvarComando = mvarComando & CStr(mexpNroMatrExterno) & ","
            mvarComando = mvarComando & CStr(mexpNroRegistro) & ","
            mvarComando = mvarComando & CStr(mexpIdRelRisco) & ","
            mvarComando = mvarComando & "'" & fTextoSql(mexpAnalise) & "',"
            mvarComando = mvarComando & "'" & fTextoSql(mexpMatBiologico) & "',"
            mvarComando = mvarComando & CStr(mexpExameRefSeq) & ","
            mvarComando = mvarComando & CStr(mexpResNorAlt) & ","
            mvarComando = mvarComando & CStr(mexpResEstAgr) & ","
            mvarComando = mvarComando & CStr(mexpResOcupNaoOcup) & ","
            mvarComando = mvarComando & CStr(mexpReTesteCompl) & ","
            ' Any value IsDate6 rejects, including the "" that sMoveDados stores for NULL, is
            ' written as NULL.
            If VB6Methods.IsDate6(mexpDataVecto) Then
                mvarComando = mvarComando & CR_FormatDataEdit(CStr(mexpDataVecto), mvarTipoBanco, "") & ","
            Else
                mvarComando = mvarComando & "NULL,"
            End If
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacao1) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacao2) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacao3) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacao4) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacao5) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpProcMedicos1) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpProcMedicos2) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpProcMedicos3) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpProcMedicos4) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpProcMedicos5) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpProcMedicos6) & "',"
            mvarComando = mvarComando & CStr(mexpOrientacao) & ","
            mvarComando = mvarComando & CStr(mexpAberturaCAT) & ","
            mvarComando = mvarComando & CStr(mexpEncamTratamento) & ","
            mvarComando = mvarComando & CStr(mexpEncamObteLorial) & ","
            mvarComando = mvarComando & CStr(mexpRetornoExm) & ","
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacaoASO1) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacaoASO2) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacaoASO3) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacaoASO4) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacaoASO5) & "',"
            mvarComando = mvarComando & "'" & CR_fCheckTexto(mexpObservacaoASO6) & "',"
            mvarComando = mvarComando & CStr(mexpExpExcessiva) & ","
            ' Each monitoring date follows the same date-or-NULL rule independently.
            If VB6Methods.IsDate6(mexpDtIniMonitoracao) Then
                mvarComando = mvarComando & CR_FormatDataEdit(CStr(mexpDtIniMonitoracao), mvarTipoBanco, "") & ","
            Else
                mvarComando = mvarComando & "NULL,"
            End If
            If VB6Methods.IsDate6(mexpDtFimMonitoracao) Then
                mvarComando = mvarComando & CR_FormatDataEdit(CStr(mexpDtFimMonitoracao), mvarTipoBanco, "") & ","
            Else
                mvarComando = mvarComando & "NULL,"
            End If
            mvarComando = mvarComando & "'" & fTextoSql(mexpESProcRealizado) & "',"
            mvarComando = mvarComando & "'" & fTextoSql(mexpESCodCNES) & "',"
            ' Mid cuts the text into 250-character slices. For example, a 600-character text gives
            ' slices 1 to 250, 251 to 500 and 501 to 600, plus an empty fourth slice. Characters
            ' after position 1000 are not saved. Each slice is escaped after cutting, so a doubled
            ' quote never straddles two columns.
            mvarComando = mvarComando & "'" & fTextoSql(Mid(mexpObsProcMedTerap, 1, 250)) & "',"
            mvarComando = mvarComando & "'" & fTextoSql(Mid(mexpObsProcMedTerap, 251, 250)) & "',"
            mvarComando = mvarComando & "'" & fTextoSql(Mid(mexpObsProcMedTerap, 501, 250)) & "',"
            mvarComando = mvarComando & "'" & fTextoSql(Mid(mexpObsProcMedTerap, 751, 250)) & "')"
        Else
            ' The key columns appear only in the WHERE clause, not in SET, so Salva cannot change
            ' a row's key.
            mvarComando = "UPDATE EXAME_MEDICO_PESSOA SET "
            mvarComando = mvarComando & "expTipoExameOcup = " & CStr(mexpTipoExameOcup) & ","
            mvarComando = mvarComando & "expParecer ='" & fTextoSql(mexpParecer) & "',"
            mvarComando = mvarComando & "expInterCpl = " & CStr(mexpInterCpl) & ","
            mvarComando = mvarComando & "expCustoExame = " & CR_DesformatVlr(CStr(mexpCustoExame)) & ","
            mvarComando = mvarComando & "expObservacao ='" & CR_fCheckTexto(mexpObservacao) & "',"
            mvarComando = mvarComando & "expCodEmpresa ='" & fTextoSql(mexpCodEmpresa) & "',"
            mvarComando = mvarComando & "expNroFilial = " & CStr(mexpNroFilial) & ","
            mvarComando = mvarComando & "expCodLotacao ='" & fTextoSql(mexpCodLotacao) & "',"
            mvarComando = mvarComando & "expNroMatrExterno = " & CStr(mexpNroMatrExterno) & ","
            mvarComando = mvarComando & "expNroRegistro = " & CStr(mexpNroRegistro) & ","
            mvarComando = mvarComando & "expIdRelRisco = " & CStr(mexpIdRelRisco) & ","
            mvarComando = mvarComando & "expAnalise ='" & fTextoSql(mexpAnalise) & "',"
            mvarComando = mvarComando & "expMatBiologico ='" & fTextoSql(mexpMatBiologico) & "',"
            mvarComando = mvarComando & "expExameRefSeq = " & CStr(mexpExameRefSeq) & ","
            mvarComando = mvarComando & "expResNorAlt = " & CStr(mexpResNorAlt) & ","
            mvarComando = mvarComando & "expResEstAgr = " & CStr(mexpResEstAgr) & ","
            mvarComando = mvarComando & "expResOcupNaoOcup = " & CStr(mexpResOcupNaoOcup) & ","
            mvarComando = mvarComando & "expReTesteCompl = " & CStr(mexpReTesteCompl) & ","
            ' The same date-or-NULL rule as in the insert branch, applied to each column.
            If VB6Methods.IsDate6(mexpDataVecto) Then
                mvarComando = mvarComando & "expDataVecto = " & CR_FormatDataEdit(CStr(mexpDataVecto), mvarTipoBanco, "") & ","
            Else
                mvarComando = mvarComando & "expDataVecto = NULL,"
            End If
            mvarComando = mvarComando & "expObservacao1 ='" & CR_fCheckTexto(mexpObservacao1) & "',"
            mvarComando = mvarComando & "expObservacao2 ='" & CR_fCheckTexto(mexpObservacao2) & "',"
            mvarComando = mvarComando & "expObservacao3 ='" & CR_fCheckTexto(mexpObservacao3) & "',"
            mvarComando = mvarComando & "expObservacao4 ='" & CR_fCheckTexto(mexpObservacao4) & "',"
            mvarComando = mvarComando & "expObservacao5 ='" & CR_fCheckTexto(mexpObservacao5) & "',"
            mvarComando = mvarComando & "expProcMedicos1 ='" & CR_fCheckTexto(mexpProcMedicos1) & "',"
            mvarComando = mvarComando & "expProcMedicos2 ='" & CR_fCheckTexto(mexpProcMedicos2) & "',"
            mvarComando = mvarComando & "expProcMedicos3 ='" & CR_fCheckTexto(mexpProcMedicos3) & "',"
            mvarComando = mvarComando & "expProcMedicos4 ='" & CR_fCheckTexto(mexpProcMedicos4) & "',"
            mvarComando = mvarComando & "expProcMedicos5 ='" & CR_fCheckTexto(mexpProcMedicos5) & "',"
            mvarComando = mvarComando & "expProcMedicos6 ='" & CR_fCheckTexto(mexpProcMedicos6) & "',"
            mvarComando = mvarComando & "expOrientacao = " & CStr(mexpOrientacao) & ","
            mvarComando = mvarComando & "expAberturaCAT = " & CStr(mexpAberturaCAT) & ","
            mvarComando = mvarComando & "expEncamTratamento = " & CStr(mexpEncamTratamento) & ","
            mvarComando = mvarComando & "expEncamObteLorial = " & CStr(mexpEncamObteLorial) & ","
            mvarComando = mvarComando & "expRetorno = " & CStr(mexpRetornoExm) & ","
            mvarComando = mvarComando & "expObservacaoASO1 ='" & CR_fCheckTexto(mexpObservacaoASO1) & "',"
            mvarComando = mvarComando & "expObservacaoASO2 ='" & CR_fCheckTexto(mexpObservacaoASO2) & "',"
            mvarComando = mvarComando & "expObservacaoASO3 ='" & CR_fCheckTexto(mexpObservacaoASO3) & "',"
            mvarComando = mvarComando & "expObservacaoASO4 ='" & CR_fCheckTexto(mexpObservacaoASO4) & "',"
            mvarComando = mvarComando & "expObservacaoASO5 ='" & CR_fCheckTexto(mexpObservacaoASO5) & "',"
            mvarComando = mvarComando & "expObservacaoASO6 ='" & CR_fCheckTexto(mexpObservacaoASO6) & "',"
            mvarComando = mvarComando & "expExpExcessiva = " & CStr(mexpExpExcessiva) & ","
            If VB6Methods.IsDate6(mexpDtIniMonitoracao) Then
                mvarComando = mvarComando & "expDtIniMonitoracao = " & CR_FormatDataEdit(CStr(mexpDtIniMonitoracao), mvarTipoBanco, "") & ","
            Else
                mvarComando = mvarComando & "expDtIniMonitoracao = NULL,"
            End If
            If VB6Methods.IsDate6(mexpDtFimMonitoracao) Then
                mvarComando = mvarComando & "expDtFimMonitoracao = " & CR_FormatDataEdit(CStr(mexpDtFimMonitoracao), mvarTipoBanco, "") & ","
            Else
                mvarComando = mvarComando & "expDtFimMonitoracao = NULL,"
            End If
            mvarComando = mvarComando & "expESProcRealizado ='" & fTextoSql(mexpESProcRealizado) & "',"
            mvarComando = mvarComando & "expESCodCNES ='" & fTextoSql(mexpESCodCNES) & "',"
            ' The same four-slice split as in the insert branch, so a shorter text sets the
            ' trailing columns to "".
            mvarComando = mvarComando & "expObsProcMedTerap ='" & fTextoSql(Mid(mexpObsProcMedTerap, 1, 250)) & "',"
            mvarComando = mvarComando & "expObsProcMedTerap1 ='" & fTextoSql(Mid(mexpObsProcMedTerap, 251, 250)) & "',"
            mvarComando = mvarComando & "expObsProcMedTerap2 ='" & fTextoSql(Mid(mexpObsProcMedTerap, 501, 250)) & "',"
            mvarComando = mvarComando & "expObsProcMedTerap3 ='" & fTextoSql(Mid(mexpObsProcMedTerap, 751, 250)) & "'"

            ' The WHERE clause formats the date with CR_FormatData, matching BuscaChave's lookup,
            ' so the row BuscaChave found is the row updated.
            mvarComando = mvarComando & " WHERE "
            mvarComando = mvarComando & " expCodPessoa = " & CStr(mexpCodPessoa)
            mvarComando = mvarComando & " AND expCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
            mvarComando = mvarComando & " AND expDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)

        End If

        ' The affected row count is not checked, so Retorno 0 only means no error was raised.
        mvarCn.Execute(mvarComando)

        mvarRetorno = 0

Trata_Saida:
        Exit Sub

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume Trata_Saida
    End Sub

    ''' <summary>
    ''' Copies every column of mvarDset's current row into the fields, using "" for NULL text and
    ''' dates and 0 for NULL numbers, then sets Retorno 0. It also reads EXAME_MEDICO columns, so
    ''' the row must come from MontaSet's join. A missing column raises an error that ends with
    ''' Retorno 2, leaving the fields read before it already overwritten.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If
        ' The key fields are overwritten from the row, so after a load, Salva, Exclui and
        ' GetObserv target the loaded row.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expCodPessoa").Value)) Then
            mexpCodPessoa = 0
        Else
            mexpCodPessoa = mvarDset.Fields("expCodPessoa").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expCodExameMedico").Value)) Then
            mexpCodExameMedico = ""
        Else
            mexpCodExameMedico = mvarDset.Fields("expCodExameMedico").Value
        End If

        ' A NULL date becomes "", which Salva later writes back as NULL.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expDataExame").Value)) Then
            mexpDataExame = ""
        Else
            mexpDataExame = mvarDset.Fields("expDataExame").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expTipoExameOcup").Value)) Then
            mexpTipoExameOcup = 0
        Else
            mexpTipoExameOcup = mvarDset.Fields("expTipoExameOcup").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expParecer").Value)) Then
            mexpParecer = ""
        Else
            mexpParecer = mvarDset.Fields("expParecer").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expInterCpl").Value)) Then
            mexpInterCpl = 0
        Else
            mexpInterCpl = mvarDset.Fields("expInterCpl").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expCustoExame").Value)) Then
            mexpCustoExame = 0
        Else
            ' The stored value goes through CStr and CR_fFormataValor before landing in the
            ' Double.
            mexpCustoExame = CR_fFormataValor(CStr(mvarDset.Fields("expCustoExame").Value))
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacao").Value)) Then
            mexpObservacao = ""
        Else
            mexpObservacao = mvarDset.Fields("expObservacao").Value
        End If

        ' These two columns come from EXAME_MEDICO and feed the read-only Denominacao and
        ' TipoExame properties.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("exmDenominacao").Value)) Then
            mexmDenominacao = ""
        Else
            mexmDenominacao = mvarDset.Fields("exmDenominacao").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("exmTipoExame").Value)) Then
            mexmTipoExame = 0
        Else
            mexmTipoExame = mvarDset.Fields("exmTipoExame").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expCodEmpresa").Value)) Then
            mexpCodEmpresa = ""
        Else
            mexpCodEmpresa = mvarDset.Fields("expCodEmpresa").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expNroFilial").Value)) Then
            mexpNroFilial = 0
        Else
            mexpNroFilial = mvarDset.Fields("expNroFilial").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expCodLotacao").Value)) Then
            mexpCodLotacao = ""
        Else
            mexpCodLotacao = mvarDset.Fields("expCodLotacao").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expNroMatrExterno").Value)) Then
            mexpNroMatrExterno = 0
        Else
            mexpNroMatrExterno = mvarDset.Fields("expNroMatrExterno").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expNroRegistro").Value)) Then
            mexpNroRegistro = 0
        Else
            mexpNroRegistro = mvarDset.Fields("expNroRegistro").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expIdRelRisco").Value)) Then
            mexpIdRelRisco = 0
        Else
            mexpIdRelRisco = mvarDset.Fields("expIdRelRisco").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expAnalise").Value)) Then
            mexpAnalise = ""
        Else
            mexpAnalise = mvarDset.Fields("expAnalise").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expMatBiologico").Value)) Then
            mexpMatBiologico = ""
        Else
            mexpMatBiologico = mvarDset.Fields("expMatBiologico").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expExameRefSeq").Value)) Then
            mexpExameRefSeq = 0
        Else
            mexpExameRefSeq = mvarDset.Fields("expExameRefSeq").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expResNorAlt").Value)) Then
            mexpResNorAlt = 0
        Else
            mexpResNorAlt = mvarDset.Fields("expResNorAlt").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expResEstAgr").Value)) Then
            mexpResEstAgr = 0
        Else
            mexpResEstAgr = mvarDset.Fields("expResEstAgr").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expResOcupNaoOcup").Value)) Then
            mexpResOcupNaoOcup = 0
        Else
            mexpResOcupNaoOcup = mvarDset.Fields("expResOcupNaoOcup").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expReTesteCompl").Value)) Then
            mexpReTesteCompl = 0
        Else
            mexpReTesteCompl = mvarDset.Fields("expReTesteCompl").Value
        End If

        ' Follows the same "" for NULL convention as the other dates.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expDataVecto").Value)) Then
            mexpDataVecto = ""
        Else
            mexpDataVecto = mvarDset.Fields("expDataVecto").Value
        End If

        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacao1").Value)) Then
            mexpObservacao1 = ""
        Else
            mexpObservacao1 = mvarDset.Fields("expObservacao1").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacao2").Value)) Then
            mexpObservacao2 = ""
        Else
            mexpObservacao2 = mvarDset.Fields("expObservacao2").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacao3").Value)) Then
            mexpObservacao3 = ""
        Else
            mexpObservacao3 = mvarDset.Fields("expObservacao3").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacao4").Value)) Then
            mexpObservacao4 = ""
        Else
            mexpObservacao4 = mvarDset.Fields("expObservacao4").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacao5").Value)) Then
            mexpObservacao5 = ""
        Else
            mexpObservacao5 = mvarDset.Fields("expObservacao5").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expProcMedicos1").Value)) Then
            mexpProcMedicos1 = ""
        Else
            mexpProcMedicos1 = mvarDset.Fields("expProcMedicos1").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expProcMedicos2").Value)) Then
            mexpProcMedicos2 = ""
        Else
            mexpProcMedicos2 = mvarDset.Fields("expProcMedicos2").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expProcMedicos3").Value)) Then
            mexpProcMedicos3 = ""
        Else
            mexpProcMedicos3 = mvarDset.Fields("expProcMedicos3").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expProcMedicos4").Value)) Then
            mexpProcMedicos4 = ""
        Else
            mexpProcMedicos4 = mvarDset.Fields("expProcMedicos4").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expProcMedicos5").Value)) Then
            mexpProcMedicos5 = ""
        Else
            mexpProcMedicos5 = mvarDset.Fields("expProcMedicos5").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expProcMedicos6").Value)) Then
            mexpProcMedicos6 = ""
        Else
            mexpProcMedicos6 = mvarDset.Fields("expProcMedicos6").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expOrientacao").Value)) Then
            mexpOrientacao = 0
        Else
            mexpOrientacao = mvarDset.Fields("expOrientacao").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expAberturaCAT").Value)) Then
            mexpAberturaCAT = 0
        Else
            mexpAberturaCAT = mvarDset.Fields("expAberturaCAT").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expEncamTratamento").Value)) Then
            mexpEncamTratamento = 0
        Else
            mexpEncamTratamento = mvarDset.Fields("expEncamTratamento").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expEncamObteLorial").Value)) Then
            mexpEncamObteLorial = 0
        Else
            mexpEncamObteLorial = mvarDset.Fields("expEncamObteLorial").Value
        End If
        ' The database column expRetorno feeds mexpRetornoExm, while mvarRetorno is set only at
        ' the end of this method.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expRetorno").Value)) Then
            mexpRetornoExm = 0
        Else
            mexpRetornoExm = mvarDset.Fields("expRetorno").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacaoAso1").Value)) Then
            mexpObservacaoASO1 = ""
        Else
            mexpObservacaoASO1 = mvarDset.Fields("expObservacaoAso1").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacaoAso2").Value)) Then
            mexpObservacaoASO2 = ""
        Else
            mexpObservacaoASO2 = mvarDset.Fields("expObservacaoAso2").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacaoAso3").Value)) Then
            mexpObservacaoASO3 = ""
        Else
            mexpObservacaoASO3 = mvarDset.Fields("expObservacaoAso3").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacaoAso4").Value)) Then
            mexpObservacaoASO4 = ""
        Else
            mexpObservacaoASO4 = mvarDset.Fields("expObservacaoAso4").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacaoAso5").Value)) Then
            mexpObservacaoASO5 = ""
        Else
            mexpObservacaoASO5 = mvarDset.Fields("expObservacaoAso5").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObservacaoAso6").Value)) Then
            mexpObservacaoASO6 = ""
        Else
            mexpObservacaoASO6 = mvarDset.Fields("expObservacaoAso6").Value
        End If
        ' Read from EXAME_MEDICO for the read-only ExmASOVincGHECargos property.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("exmExmASOVincGHECargos").Value)) Then
            mexmExmASOVincGHECargos = 0
        Else
            mexmExmASOVincGHECargos = mvarDset.Fields("exmExmASOVincGHECargos").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expExpExcessiva").Value)) Then
            mexpExpExcessiva = 0
        Else
            mexpExpExcessiva = mvarDset.Fields("expExpExcessiva").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expDtIniMonitoracao").Value)) Then
            mexpDtIniMonitoracao = ""
        Else
            mexpDtIniMonitoracao = mvarDset.Fields("expDtIniMonitoracao").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expDtFimMonitoracao").Value)) Then
            mexpDtFimMonitoracao = ""
        Else
            mexpDtFimMonitoracao = mvarDset.Fields("expDtFimMonitoracao").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expESProcRealizado").Value)) Then
            mexpESProcRealizado = ""
        Else
            mexpESProcRealizado = mvarDset.Fields("expESProcRealizado").Value
        End If
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expESCodCNES").Value)) Then
            mexpESCodCNES = ""
        Else
            mexpESCodCNES = mvarDset.Fields("expESCodCNES").Value
        End If
        ' When the first piece is not NULL, the four pieces are appended in order, rebuilding the
        ' text that Salva split into 250-character slices.
        If (VB6VariantMethods.IsNull6(mvarDset.Fields("expObsProcMedTerap").Value)) Then
            mexpObsProcMedTerap = ""
        Else
            mexpObsProcMedTerap = mvarDset.Fields("expObsProcMedTerap").Value & "" & mvarDset.Fields("expObsProcMedTerap1").Value & "" & mvarDset.Fields("expObsProcMedTerap2").Value & "" & mvarDset.Fields("expObsProcMedTerap3").Value
        End If

        ' Reached only when every column was read without error.
        mvarRetorno = 0

Trata_Saida:
        Exit Sub

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
        GoTo Trata_Saida
    End Sub

    ''' <summary>
    ''' Deletes the EXAME_MEDICO_PESSOA row with the current key, then the matching rows of
    ''' SAU_AVALIACAO, SAU_AVALIACAO_QUISITOS and SAU_AVALIACAO_QUISITOS_COM. The four statements
    ''' run one by one on mvarCn. If one raises an error, the handler skips the rest, the statements
    ''' already executed stay applied, and Retorno becomes 2. Retorno 0 means all four ran, even if
    ''' they removed nothing.
    ''' </summary>
    Public Sub Exclui()
        Dim mvarComando As String = ""

        On Error GoTo Trata_Erro

        mvarComando = "DELETE FROM EXAME_MEDICO_PESSOA"
        mvarComando = mvarComando & " WHERE "
        mvarComando = mvarComando & " expCodPessoa = " & CStr(mexpCodPessoa)
        mvarComando = mvarComando & " AND expCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
        mvarComando = mvarComando & " AND expDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)
        mvarCn.Execute(mvarComando)

        ' Each dependent table names its key columns with its own prefix, but all are matched on
        ' the same person, exam code and date values.
        mvarComando = "DELETE FROM SAU_AVALIACAO"
        mvarComando = mvarComando & " WHERE "
        mvarComando = mvarComando & " savCodPessoa = " & CStr(mexpCodPessoa)
        mvarComando = mvarComando & " AND savCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
        mvarComando = mvarComando & " AND savDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)
        mvarCn.Execute(mvarComando)

        mvarComando = "DELETE FROM SAU_AVALIACAO_QUISITOS"
        mvarComando = mvarComando & " WHERE "
        mvarComando = mvarComando & " saqCodPessoa = " & CStr(mexpCodPessoa)
        mvarComando = mvarComando & " AND saqCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
        mvarComando = mvarComando & " AND saqDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)
        mvarCn.Execute(mvarComando)

        mvarComando = "DELETE FROM SAU_AVALIACAO_QUISITOS_COM"
        mvarComando = mvarComando & " WHERE "
        mvarComando = mvarComando & " sacCodPessoa = " & CStr(mexpCodPessoa)
        mvarComando = mvarComando & " AND sacCodExameMedico ='" & fTextoSql(mexpCodExameMedico) & "'"
        mvarComando = mvarComando & " AND sacDataExame = " & CR_FormatData(CStr(mexpDataExame), mvarTipoBanco)
        mvarCn.Execute(mvarComando)

        mvarRetorno = 0

Trata_Saida:
        Exit Sub

Trata_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
        GoTo Trata_Saida
    End Sub

    ''' <summary>
    ''' Advances mvarDset one row and loads that row into the fields through sMoveDados. It sets
    ''' Retorno 1 at the end of the set or when MontaSet was never called. Typical use is MontaSet,
    ''' then LeProximo after each processed row until Retorno is 1.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors raised in this method are not reported, and execution continues with the next
        ' statement.
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDset.MoveNext()

        ' At EOF the fields still hold the last row read.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes any recordset still open when the object is collected without Dispose.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Class_Terminate_VB6()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Cleanup shared by Dispose and Finalize. Errors from Close are ignored and the reference is
    ''' cleared, so a second run does nothing more.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If mvarDset IsNot Nothing Then mvarDset.Close()

        mvarDset = Nothing
    End Sub

    ''' <summary>
    ''' Both BuscaChave flags start False, so Salva refuses to run until BuscaChave has run.
    ''' TipoBanco starts at -1, the not-informed marker. String fields start as "", while the Object
    ''' date fields start as Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarChaveExiste = False
        mvarBuscaChave = False
        mvarCn = Nothing
        mvarDset = Nothing
        mvarTipoBanco = -1
        mexpCodExameMedico = ""
        mexpParecer = ""
        mexpObservacao = ""
        mexmDenominacao = ""
        mexpCodEmpresa = ""
        mexpCodLotacao = ""
        mexpAnalise = ""
        mexpMatBiologico = ""
        mvarCodCustom = ""
        mexpObservacao1 = ""
        mexpObservacao2 = ""
        mexpObservacao3 = ""
        mexpObservacao4 = ""
        mexpObservacao5 = ""
        mexpProcMedicos1 = ""
        mexpProcMedicos2 = ""
        mexpProcMedicos3 = ""
        mexpProcMedicos4 = ""
        mexpProcMedicos5 = ""
        mexpProcMedicos6 = ""
        mexpObservacaoASO1 = ""
        mexpObservacaoASO2 = ""
        mexpObservacaoASO3 = ""
        mexpObservacaoASO4 = ""
        mexpObservacaoASO5 = ""
        mexpObservacaoASO6 = ""

        mexpESProcRealizado = ""
        mexpESCodCNES = ""

        mexpObsProcMedTerap = ""
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Closes the recordset and suppresses finalization. The connection in mvarCn is not closed
    ''' here and stays with whoever assigned BD.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs the same cleanup whatever the value of disposing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
