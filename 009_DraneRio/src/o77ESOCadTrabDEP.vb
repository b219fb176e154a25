''' <summary>
''' Reads, inserts, updates and deletes rows of ESO_CAD_TRABALHADOR_DEP through a caller-supplied
''' ADODB connection, holding one row at a time in the m-prefixed fields that the public properties
''' expose. A caller assigns BDConexao and BDClasse and fills the key properties (DataGeracao,
''' HoraGeracao, CodEmpresa, NroFilial, chvIdentificacao and usually NroDependente). It then calls
''' MontaSet to load the first matching row and LeProximo to step through any further rows. Saving
''' takes two calls: BuscaChave records whether the key row exists, and Salva then issues an INSERT
''' or an UPDATE that must agree with that result. MontaSetAnt copies the newest matching row under
''' a family of related keys into the separate H-prefixed fields, so those values sit beside the
''' current ones, and the Sub methods leave their outcome in Retorno as 0 for success, 1 for no row
''' or 2 for an error.
''' </summary>
Friend Class o77ESOCadTrabDEP
    Implements IDisposable
Const ctObj = "o77ESOCadTrabDEP"
    ''' <summary>
    ''' Set by BuscaChave to whether a row with the full key was found; Salva allows an insert only
    ''' when it is False and an update only when it is True.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave ran its query to the end; Salva refuses to run while it is False.
    ''' Salva never resets this flag or mChaveExiste, so both keep describing the last BuscaChave
    ''' call.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet or MontaSetAnt; LeProximo advances it, and Class_Terminate_VB6
    ''' closes it.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome of the last Sub call: 0 when it succeeded, 1 when no row was found or the recordset
    ''' reached its end, and 2 on any error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When False, MontaSet filters on NroDependente and returns one dependent; when True, it
    ''' returns every dependent of the key ordered by NroDependente. The BDConexao setter forces it
    ''' to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' The constructor sets this to -1 to mark it unset; MontaSet, MontaSetAnt and BuscaChave
    ''' refuse to query until BDClasse assigns another value, and MontaSetAnt also tests for the
    ''' value 1.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Holds a date read from the table, or "" when the column was NULL; the constructor leaves it
    ''' as Nothing.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mcpfTrab As String
    Private mnisTrab As String
    Private mCodPessoa As Integer
    Private mchvIdentificacao As String
    Private mmatricula As String
    Private mNroDependente As Short
    Private mtpDep As String
    Private mnomeDep As String
    ''' <summary>
    ''' Like mDataGeracao, holds a date, "" for a NULL column, or Nothing before anything is
    ''' assigned.
    ''' </summary>
    Private mdtNascto As Object
    Private mcpfDep As String
    Private mdepIRRF As String
    Private mdepRPPS As String
    Private mdepSF As String
    Private mdepPlan As String
    Private mincTrab As String
Private HmdepPlan As String
Private HmincTrab As String
    Private mChaveAlteracao As String
    ''' <summary>
    ''' The H-prefixed fields are filled only by sMoveDadosAnt, so MontaSetAnt can load another row
    ''' without touching the m fields or the key that built its query.
    ''' </summary>
    Private HmDataGeracao As Object
    Private HmHoraGeracao As String
    Private HmCodEmpresa As String
    Private HmNroFilial As Short
    Private HmcpfTrab As String
    Private HmnisTrab As String
    Private HmCodPessoa As Integer
    Private HmchvIdentificacao As String
    Private Hmmatricula As String
    Private HmNroDependente As Short
    Private HmtpDep As String
    Private HmnomeDep As String
    Private HmdtNascto As Object
    Private HmcpfDep As String
    Private HmdepIRRF As String
    Private HmdepSF As String
    ''' <summary>
    ''' Part of the key in MontaSet, BuscaChave, Salva's UPDATE and ExcluiDependentes; its string
    ''' form is placed after "@" in the query text.
    ''' </summary>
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
    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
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
    Public Property nisTrab() As String
        Get
            nisTrab = mnisTrab
        End Get
        Set(ByVal Value As String)
            mnisTrab = Value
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
    ''' <summary>
    ''' Key of the worker row; MontaSetAnt derives three sibling keys from it by replacing its last
    ''' two characters.
    ''' </summary>
    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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
    ''' <summary>
    ''' Narrows a query to one dependent; MontaSet ignores it when TotalSet is True, and Exclui and
    ''' ExcluiDependentes never use it.
    ''' </summary>
    Public Property NroDependente() As Short
        Get
            NroDependente = mNroDependente
        End Get
        Set(ByVal Value As Short)
            mNroDependente = Value
        End Set
    End Property
    Public Property tpDep() As String
        Get
            tpDep = mtpDep
        End Get
        Set(ByVal Value As String)
            mtpDep = Value
        End Set
    End Property
    Public Property nomeDep() As String
        Get
            nomeDep = mnomeDep
        End Get
        Set(ByVal Value As String)
            mnomeDep = Value
        End Set
    End Property
    ''' <summary>
    ''' When this is empty, Salva writes NULL on insert; on update it writes NULL whenever the value
    ''' is not a date.
    ''' </summary>
    Public Property dtNascto() As Object
        Get
            dtNascto = mdtNascto
        End Get
        Set(ByVal Value As Object)
            mdtNascto = Value
        End Set
    End Property
    Public Property cpfDep() As String
        Get
            cpfDep = mcpfDep
        End Get
        Set(ByVal Value As String)
            mcpfDep = Value
        End Set
    End Property
    Public Property depIRRF() As String
        Get
            depIRRF = mdepIRRF
        End Get
        Set(ByVal Value As String)
            mdepIRRF = Value
        End Set
    End Property
    Public Property depSF() As String
        Get
            depSF = mdepSF
        End Get
        Set(ByVal Value As String)
            mdepSF = Value
        End Set
    End Property
    ''' <summary>
    ''' Written by Salva on insert and update and read back by sMoveDados, but never used in any
    ''' WHERE clause.
    ''' </summary>
    Public Property ChaveAlteracao() As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(ByVal Value As String)
            mChaveAlteracao = Value
        End Set
    End Property
    Public Property depRPPS() As String
        Get
            depRPPS = mdepRPPS
        End Get
        Set(ByVal Value As String)
            mdepRPPS = Value
        End Set
    End Property

    Public Property depPlan() As String
        Get
            depPlan = mdepPlan
        End Get
        Set(ByVal Value As String)
            mdepPlan = Value
        End Set
    End Property

    Public Property incTrab() As String
        Get
            incTrab = mincTrab
        End Get
        Set(ByVal Value As String)
            mincTrab = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's connection and also sets mTotalSet to True, so TotalSet =
    ''' False has to be assigned after BDConexao to make MontaSet return a single dependent.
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
    ''' <summary>
    ''' Read this after each Sub call; BuscaChave reports only through its return value and leaves
    ''' it unchanged.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    ''' <summary>
    ''' Assign after BDConexao, whose setter overwrites this flag with True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set to something other than -1 before any query method will run.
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
    ''' Loads the row or rows matching the key properties and copies the first one into the m
    ''' fields. It needs a connection and a bank type. Retorno ends as 0 when a row was loaded, 1
    ''' when nothing matched, and 2 on any failure.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo Erro_Comando
        Dim vSQL As String
        vSQL = ""
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002,"",16,"Método: MontaSet",1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = - 1 Then
            CR77Lib.oErr.CR_ExibeErros(1020,"",16,"Método: MontaSet",1)
            mRetorno = 2
            Exit Sub
        End If
        ' A fresh Recordset object is assigned here, but Execute below replaces it with the
        ' recordset it returns.
        mDset = Nothing
        mDset = New ADODB.Recordset
        ' The text uses markers: "@" before dates, "$[...]" around strings and "%" before numbers.
        ' It is passed to CR_Traduz, and only the text that CR_Traduz exposes in CR_SQLGerado is
        ' executed.
        vSQL = "SELECT * FROM ESO_CAD_TRABALHADOR_DEP"
        vSQL = vSQL + " WHERE "
        vSQL = vSQL + " DataGeracao = @" & mDataGeracao
        vSQL = vSQL + " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL + " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL + " AND NroFilial = %" & CStr(mNroFilial)
        vSQL = vSQL + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        ' Example: with TotalSet False and NroDependente 2, only dependent 2 is read. With
        ' TotalSet True, dependents 1, 2, 3 and so on come back in ascending order for LeProximo
        ' to walk.
        If Not mTotalSet Then
            vSQL = vSQL + " AND NroDependente = %" & CStr(mNroDependente)
        Else
            vSQL = vSQL + " ORDER BY NroDependente ASC"
        End If
        With CR77Lib.oSQL
            ' If CR_Traduz returns False, its message and generated text are shown together and
            ' the method stops with Retorno 2, without touching the database.
            If .CR_Traduz(vSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019,.CR_MsgErro & Chr(13)& Chr(10)& .CR_SQLGerado,16,"Método: MontaSet",0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' When nothing matches, the m fields keep whatever values they held before the call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' sMoveDados overwrites every m field, key columns included, so afterwards the properties
        ' show the stored row rather than the values the caller set.
        sMoveDados()
        Exit Sub
' Any runtime error raised above, including one from Execute, ends here with Retorno 2.
Erro_Comando:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: MontaSet",0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Finds, for the same company, branch and NroDependente, the newest row among three sibling
    ''' identification keys whose parent ESO_CAD_TRABALHADOR row has a non-NULL nrReciboRetorno. It
    ''' copies that row into the H fields only.
    ''' </summary>
    Public Sub MontaSetAnt()
        Dim vSQLWhere As String
        vSQLWhere = ""
        On Error GoTo Erro_Comando
        Dim vSQL As String
        vSQL = ""
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002,"",16,"Método: MontaSetAnt",1)
            mRetorno = 2
            Exit Sub
        End If
        If mTipoBanco = - 1 Then
            CR77Lib.oErr.CR_ExibeErros(1020,"",16,"Método: MontaSetAnt",1)
            mRetorno = 2
            Exit Sub
        End If
        mDset = Nothing
        mDset = New ADODB.Recordset
        ' The join matches each dependent row to its worker row on all five key columns, so the
        ' conditions on ESO_CAD_TRABALHADOR apply to that dependent's own worker row.
        vSQL = "SELECT ESO_CAD_TRABALHADOR_DEP.* FROM ESO_CAD_TRABALHADOR_DEP, ESO_CAD_TRABALHADOR "
        vSQL = vSQL + " WHERE ESO_CAD_TRABALHADOR_DEP.Datageracao = ESO_CAD_TRABALHADOR.Datageracao "
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.Horageracao = ESO_CAD_TRABALHADOR.Horageracao "
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.codempresa = ESO_CAD_TRABALHADOR.codempresa "
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.nrofilial = ESO_CAD_TRABALHADOR.nrofilial "
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.chvIdentificacao = ESO_CAD_TRABALHADOR.chvIdentificacao "
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.NroFilial = %" & CStr(mNroFilial)
        vSQLWhere = mchvIdentificacao
        ' The last two characters of the key are removed. For example, "ABC_2" has length 5, so
        ' Mid keeps the first 3 characters and gives "ABC".
        vSQLWhere = Mid(vSQLWhere, 1, VBLibrary.VB6Methods.Len6(vSQLWhere) - 2)
        ' Continuing the example, rows keyed "ABC_1", "ABC_2" or "ABC_3" all qualify, including
        ' the caller's own key.
        vSQL = vSQL + " AND (ESO_CAD_TRABALHADOR_DEP.chvIdentificacao =$[" & vSQLWhere & "_1]"
        vSQL = vSQL + " OR ESO_CAD_TRABALHADOR_DEP.chvIdentificacao =$[" & vSQLWhere & "_2]"
        vSQL = vSQL + " OR ESO_CAD_TRABALHADOR_DEP.chvIdentificacao =$[" & vSQLWhere & "_3])"
        ' Unlike MontaSet, this query always filters on NroDependente, whatever TotalSet holds.
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR_DEP.NroDependente = %" & CStr(mNroDependente)
        vSQL = vSQL + " AND ESO_CAD_TRABALHADOR.nrReciboRetorno Is not Null "
        ' This extra condition on nrReciboRetorno is added for every bank type except 1.
        If mTipoBanco <> 1 Then
            vSQL = vSQL + "  AND ESO_CAD_TRABALHADOR.nrReciboRetorno <> $[@@]"
        End If
        ' The descending order puts the newest generation date and time first, and sMoveDadosAnt
        ' reads only that first row.
        vSQL = vSQL + " ORDER BY ESO_CAD_TRABALHADOR.DataGeracao DESC, ESO_CAD_TRABALHADOR.HoraGeracao DESC, ESO_CAD_TRABALHADOR.nrReciboRetorno DESC"
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019,.CR_MsgErro & Chr(13)& Chr(10)& .CR_SQLGerado,16,"Método: MontaSetAnt",0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' No method advances to later rows of this recordset into the H fields; LeProximo would
        ' copy them into the m fields instead.
        sMoveDadosAnt()
        Exit Sub
Erro_Comando:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: MontaSetAnt",0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Checks whether a row with the full key, NroDependente included, exists. It sets mChaveExiste
    ''' and returns the same answer. It returns False both when the row is missing and when the
    ''' check fails, and only a completed check sets mBuscaChave, which Salva requires.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim vSQL As String
        On Error GoTo Erro_Comando
        Dim vSet As ADODB.Recordset
        vSQL = ""
        mBuscaChave = False
        BuscaChave = False
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002,"",16,"Método: BuscaChave",1)
            Exit Function
        End If
        If mTipoBanco = - 1 Then
            CR77Lib.oErr.CR_ExibeErros(1020,"",16,"Método: BuscaChave",1)
            Exit Function
        End If
        vSQL = "SELECT * FROM ESO_CAD_TRABALHADOR_DEP"
        vSQL = vSQL + " WHERE "
        vSQL = vSQL + " DataGeracao = @" & mDataGeracao
        vSQL = vSQL + " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL + " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL + " AND NroFilial = %" & CStr(mNroFilial)
        vSQL = vSQL + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        vSQL = vSQL + " AND NroDependente = %" & CStr(mNroDependente)
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                vSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019,.CR_MsgErro & Chr(13)& Chr(10)& .CR_SQLGerado,16,"Método: BuscaChave",0)
                ' Jumping past mBuscaChave = True leaves it False, so a later Salva refuses to run
                ' after a translation failure.
                GoTo Erro_Retorno
            End If
        End With
        If vSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If
        mBuscaChave = True
' This cleanup path is shared by success, translation failure and the error handler, so the
' temporary recordset is closed in every case, even when Execute never assigned it.
Erro_Retorno:
        FechaRecordset(vSet)
        vSet = Nothing
        Exit Function
Erro_Comando:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: BuscaChave",0)
        mBuscaChave = False
        BuscaChave = False
        ' Resume clears the error state and then runs the shared cleanup.
        Resume Erro_Retorno
    End Function
    ''' <summary>
    ''' Inserts or updates the current m fields. pModo 1 asks for an insert and any other value asks
    ''' for an update; the request must match what the preceding BuscaChave found.
    ''' </summary>
    Public Sub Salva(pModo As Short)
        Dim vSQL As String
        On Error GoTo Erro_Comando
        vSQL = ""
        ' Without a completed BuscaChave there is no existence result to check against, so the
        ' method stops with Retorno 2.
        If Not mBuscaChave Then
            CR77Lib.oErr.CR_ExibeErros(1024,"",16,"Método: Salva",1)
            mRetorno = 2
            Exit Sub
        End If
        ' ** se a chave existe é inclusão ou alteração **
        Dim vModo As Short
        ' Example: a missing key with pModo 1 gives an insert, and an existing key with pModo 2
        ' gives an update. A missing key with pModo 2 shows error 45, and an existing key with
        ' pModo 1 shows error 15; both stop with Retorno 2.
        If Not mChaveExiste Then
            If pModo = 1 Then
                vModo = 1
            Else
                CR77Lib.oErr.CR_ExibeErros(45,"",16,"Método: Salva",0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                vModo = 0
            Else
                CR77Lib.oErr.CR_ExibeErros(15,"",16,"Método: Salva",0)
                mRetorno = 2
                Exit Sub
            End If
        End If
' The error handler jumps back to this label to rebuild and re-run the command.
Monta_Comando:
        ' ************ end regra usuário ************************
        If vModo = 1 Then
            vSQL = "INSERT INTO ESO_CAD_TRABALHADOR_DEP("
            vSQL = vSQL + "DataGeracao,"
            vSQL = vSQL + "HoraGeracao,"
            vSQL = vSQL + "CodEmpresa,"
            vSQL = vSQL + "NroFilial,"
            vSQL = vSQL + "cpfTrab,"
            vSQL = vSQL + "nisTrab,"
            vSQL = vSQL + "CodPessoa,"
            vSQL = vSQL + "chvIdentificacao,"
            vSQL = vSQL + "matricula,"
            vSQL = vSQL + "NroDependente,"
            vSQL = vSQL + "tpDep,"
            vSQL = vSQL + "nomeDep,"
            vSQL = vSQL + "dtNascto,"
            vSQL = vSQL + "cpfDep,"
            vSQL = vSQL + "depIRRF,"
            vSQL = vSQL + "depRPPS,"
            vSQL = vSQL + "depSF,"
            vSQL = vSQL + "depPlan,"
            vSQL = vSQL + "incTrab,"
            vSQL = vSQL + "ChaveAlteracao)"
            vSQL = vSQL + " VALUES ("
            ' An empty or blank generation date is stored as NULL instead of being placed after
            ' the "@" marker.
            If Trim(mDataGeracao) = "" Then
                vSQL = vSQL + "NULL,"
            Else
                vSQL = vSQL + "@" & mDataGeracao & ","
            End If
            vSQL = vSQL + "$[" & mHoraGeracao & "],"
            vSQL = vSQL + "$[" & mCodEmpresa & "],"
            vSQL = vSQL + "%" & CStr(mNroFilial) & ","
            vSQL = vSQL + "$[" & mcpfTrab & "],"
            vSQL = vSQL + "$[" & mnisTrab & "],"
            vSQL = vSQL + "%" & CStr(mCodPessoa) & ","
            vSQL = vSQL + "$[" & mchvIdentificacao & "],"
            vSQL = vSQL + "$[" & mmatricula & "],"
            vSQL = vSQL + "%" & CStr(mNroDependente) & ","
            vSQL = vSQL + "$[" & mtpDep & "],"
            vSQL = vSQL + "$[" & mnomeDep & "],"
            ' dtNascto gets the same treatment; Nothing also counts as empty here, because Trim
            ' returns "" for it.
            If Trim(mdtNascto) = "" Then
                vSQL = vSQL + "NULL,"
            Else
                vSQL = vSQL + "@" & mdtNascto & ","
            End If
            vSQL = vSQL + "$[" & mcpfDep & "],"
            vSQL = vSQL + "$[" & mdepIRRF & "],"
            vSQL = vSQL + "$[" & mdepRPPS & "],"
            vSQL = vSQL + "$[" & mdepSF & "],"
            vSQL = vSQL + "$[" & mdepPlan & "],"
            vSQL = vSQL + "$[" & mincTrab & "],"
            vSQL = vSQL + "$[" & mChaveAlteracao & "])"
        Else
            ' Key columns appear only in the WHERE clause, so an update can never move a row to
            ' another key.
            vSQL = "UPDATE ESO_CAD_TRABALHADOR_DEP SET "
            vSQL = vSQL + "cpfTrab =$[" & mcpfTrab & "],"
            vSQL = vSQL + "nisTrab =$[" & mnisTrab & "],"
            vSQL = vSQL + "CodPessoa = %" & CStr(mCodPessoa) & ","
            vSQL = vSQL + "matricula =$[" & mmatricula & "],"
            vSQL = vSQL + "tpDep =$[" & mtpDep & "],"
            vSQL = vSQL + "nomeDep =$[" & mnomeDep & "],"
            ' Unlike the insert, this test writes NULL for any value that is not a date, including
            ' "".
            If Not VBLibrary.VB6Methods.IsDate6(mdtNascto) Then
                vSQL = vSQL + "dtNascto = NULL,"
            Else
                vSQL = vSQL + "dtNascto = @" & mdtNascto & ","
            End If
            vSQL = vSQL + "cpfDep =$[" & mcpfDep & "],"
            vSQL = vSQL + "depIRRF =$[" & mdepIRRF & "],"
            vSQL = vSQL + "depRPPS =$[" & mdepRPPS & "],"
            vSQL = vSQL + "depSF =$[" & mdepSF & "],"
            vSQL = vSQL + "depPlan =$[" & mdepPlan & "],"
            vSQL = vSQL + "incTrab =$[" & mincTrab & "],"
            vSQL = vSQL + "ChaveAlteracao =$[" & mChaveAlteracao & "]"
            vSQL = vSQL + " WHERE "
            vSQL = vSQL + " DataGeracao = @" & mDataGeracao
            vSQL = vSQL + " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSQL = vSQL + " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSQL = vSQL + " AND NroFilial = %" & CStr(mNroFilial)
            vSQL = vSQL + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            vSQL = vSQL + " AND NroDependente = %" & CStr(mNroDependente)
        End If
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019,.CR_MsgErro & Chr(13)& Chr(10)& .CR_SQLGerado,16,"Método: Salva",0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
Erro_Retorno:
        Exit Sub
Erro_Comando:
        ' When the error display returns 4, control goes back to Monta_Comando and the command is
        ' rebuilt and executed again, as many times as 4 keeps coming back. Any other result ends
        ' with Retorno 2.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: Salva",0)
            Case 4
                Resume Monta_Comando
            Case Else
        End Select
        mRetorno = 2
        Resume Erro_Retorno
    End Sub
    ''' <summary>
    ''' The H properties expose the row loaded by MontaSetAnt; the setters let a caller overwrite
    ''' those values, and Salva does not read them.
    ''' </summary>
    Public Property HDataGeracao() As Object
        Get
            HDataGeracao = HmDataGeracao
        End Get
        Set(ByVal Value As Object)
            HmDataGeracao = Value
        End Set
    End Property
    Public Property HHoraGeracao() As String
        Get
            HHoraGeracao = HmHoraGeracao
        End Get
        Set(ByVal Value As String)
            HmHoraGeracao = Value
        End Set
    End Property
    Public Property HCodEmpresa() As String
        Get
            HCodEmpresa = HmCodEmpresa
        End Get
        Set(ByVal Value As String)
            HmCodEmpresa = Value
        End Set
    End Property
    Public Property HNroFilial() As Short
        Get
            HNroFilial = HmNroFilial
        End Get
        Set(ByVal Value As Short)
            HmNroFilial = Value
        End Set
    End Property
    Public Property HcpfTrab() As String
        Get
            HcpfTrab = HmcpfTrab
        End Get
        Set(ByVal Value As String)
            HmcpfTrab = Value
        End Set
    End Property
    Public Property HnisTrab() As String
        Get
            HnisTrab = HmnisTrab
        End Get
        Set(ByVal Value As String)
            HmnisTrab = Value
        End Set
    End Property
    Public Property HCodPessoa() As Integer
        Get
            HCodPessoa = HmCodPessoa
        End Get
        Set(ByVal Value As Integer)
            HmCodPessoa = Value
        End Set
    End Property
    Public Property HchvIdentificacao() As String
        Get
            HchvIdentificacao = HmchvIdentificacao
        End Get
        Set(ByVal Value As String)
            HmchvIdentificacao = Value
        End Set
    End Property
Public Property Hmatricula() As String
Get
     Hmatricula = Hmmatricula
End Get
Set(ByVal Value As String)
     Hmmatricula = value
End Set
End Property
    Public Property HNroDependente() As Short
        Get
            HNroDependente = HmNroDependente
        End Get
        Set(ByVal Value As Short)
            HmNroDependente = Value
        End Set
    End Property
    Public Property HtpDep() As String
        Get
            HtpDep = HmtpDep
        End Get
        Set(ByVal Value As String)
            HmtpDep = Value
        End Set
    End Property
    Public Property HnomeDep() As String
        Get
            HnomeDep = HmnomeDep
        End Get
        Set(ByVal Value As String)
            HmnomeDep = Value
        End Set
    End Property
    Public Property HdtNascto() As Object
        Get
            HdtNascto = HmdtNascto
        End Get
        Set(ByVal Value As Object)
            HmdtNascto = Value
        End Set
    End Property
    Public Property HcpfDep() As String
        Get
            HcpfDep = HmcpfDep
        End Get
        Set(ByVal Value As String)
            HmcpfDep = Value
        End Set
    End Property
    Public Property HdepIRRF() As String
        Get
            HdepIRRF = HmdepIRRF
        End Get
        Set(ByVal Value As String)
            HmdepIRRF = Value
        End Set
    End Property
    Public Property HdepSF() As String
        Get
            HdepSF = HmdepSF
        End Get
        Set(ByVal Value As String)
            HmdepSF = Value
        End Set
    End Property
    ''' <summary>
    ''' Copies the current row of mDset into the m fields, turning NULL into "" for text and date
    ''' fields and into 0 for numeric fields. MontaSet and LeProximo call it, and it sets Retorno to
    ''' 0, 1 or 2.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Erro_Move
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        ' A NULL date becomes the string "", which Salva's insert later turns back into NULL.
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
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' Assigning the column to a Short raises an error for values outside -32768 to 32767;
            ' Erro_Move handles that error with Retorno 2.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroDependente").Value) Then
            mNroDependente = 0
        Else
            mNroDependente = mDset.Fields("NroDependente").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpDep").Value) Then
            mtpDep = ""
        Else
            mtpDep = mDset.Fields("tpDep").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nomeDep").Value) Then
            mnomeDep = ""
        Else
            mnomeDep = mDset.Fields("nomeDep").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            mdtNascto = mDset.Fields("dtNascto").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfDep").Value) Then
            mcpfDep = ""
        Else
            mcpfDep = mDset.Fields("cpfDep").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("depIRRF").Value) Then
            mdepIRRF = ""
        Else
            mdepIRRF = mDset.Fields("depIRRF").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("depRPPS").Value) Then
            mdepRPPS = ""
        Else
            mdepRPPS = mDset.Fields("depRPPS").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("depSF").Value) Then
            mdepSF = ""
        Else
            mdepSF = mDset.Fields("depSF").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("depPlan").Value) Then
            mdepPlan = ""
        Else
            mdepPlan = mDset.Fields("depPlan").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("incTrab").Value) Then
            mincTrab = ""
        Else
            mincTrab = mDset.Fields("incTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If
        ' The error handler reports this method under the name MoveDados.
        mRetorno = 0
        Exit Sub
Erro_Move:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: MoveDados",0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Mirrors sMoveDados but writes into the H fields, so the m fields, and with them the key for
    ''' later calls, stay as the caller set them.
    ''' </summary>
    Private Sub sMoveDadosAnt()
        On Error GoTo Erro_Move
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            HmDataGeracao = ""
        Else
            HmDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            HmHoraGeracao = ""
        Else
            HmHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            HmCodEmpresa = ""
        Else
            HmCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            HmNroFilial = 0
        Else
            HmNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            HmcpfTrab = ""
        Else
            HmcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            HmnisTrab = ""
        Else
            HmnisTrab = mDset.Fields("nisTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            HmCodPessoa = 0
        Else
            HmCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            HmchvIdentificacao = ""
        Else
            HmchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            Hmmatricula = ""
        Else
            Hmmatricula = mDset.Fields("matricula").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroDependente").Value) Then
            HmNroDependente = 0
        Else
            HmNroDependente = mDset.Fields("NroDependente").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpDep").Value) Then
            HmtpDep = ""
        Else
            HmtpDep = mDset.Fields("tpDep").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nomeDep").Value) Then
            HmnomeDep = ""
        Else
            HmnomeDep = mDset.Fields("nomeDep").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("dtNascto").Value) Then
            HmdtNascto = ""
        Else
            HmdtNascto = mDset.Fields("dtNascto").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfDep").Value) Then
            HmcpfDep = ""
        Else
            HmcpfDep = mDset.Fields("cpfDep").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("depIRRF").Value) Then
            HmdepIRRF = ""
        Else
            HmdepIRRF = mDset.Fields("depIRRF").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("depSF").Value) Then
            HmdepSF = ""
        Else
            HmdepSF = mDset.Fields("depSF").Value
        End If
        ' Reaching here means the newest row of MontaSetAnt's result is now available through the
        ' H properties.
        mRetorno = 0
        Exit Sub
Erro_Move:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: MoveDadosAnt",0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Deletes every dependent row for the company, branch and identification key, across all
    ''' generation dates and times and all dependent numbers. There is no connection check, so an
    ''' unset connection fails at Execute and ends with Retorno 2.
    ''' </summary>
    Public Sub Exclui()
        On Error GoTo Erro_Delete
        Dim vSQL As String
        vSQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
        vSQL = vSQL + " WHERE "
        vSQL = vSQL + " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL + " AND NroFilial = %" & CStr(mNroFilial)
        vSQL = vSQL + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019,.CR_MsgErro & Chr(13)& Chr(10)& .CR_SQLGerado,16,"Método: Exclui",0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
Erro_Delete:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: Exclui",0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' A narrower delete than Exclui: it removes all dependents of one generation date and time
    ''' only, the usual step before re-inserting that generation's dependents.
    ''' </summary>
    Public Sub ExcluiDependentes()
        On Error GoTo Erro_Delete
        Dim vSQL As String
        vSQL = "DELETE FROM ESO_CAD_TRABALHADOR_DEP"
        vSQL = vSQL + " WHERE "
        vSQL = vSQL + " DataGeracao = @" & mDataGeracao
        vSQL = vSQL + " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSQL = vSQL + " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL + " AND NroFilial = %" & CStr(mNroFilial)
        vSQL = vSQL + " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019,.CR_MsgErro & Chr(13)& Chr(10)& .CR_SQLGerado,16,"Método: ExcluiDependentes",0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
        Exit Sub
Erro_Delete:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16,"Método: ExcluiDependentes",0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Moves to the next row of the set opened by MontaSet and loads it into the m fields; Retorno
    ''' 1 marks the end. More than one row is possible only when TotalSet was True.
    ''' </summary>
    Public Sub LeProximo()
        ' With Resume Next, an error from MoveNext is ignored and the EOF test decides the
        ' outcome.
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
        sMoveDados()
    End Sub
    ''' <summary>
    ''' Sets every string field to "" and marks the bank type unset. DataGeracao, dtNascto and the
    ''' numeric fields keep their defaults: Nothing or 0.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        mChaveExiste = false
        mBuscaChave = false
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = - 1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
        mchvIdentificacao = ""
        mmatricula = ""
        mtpDep = ""
        mnomeDep = ""
        mcpfDep = ""
        mdepIRRF = ""
        mdepRPPS = ""
        mdepSF = ""
        mdepPlan = ""
        mincTrab = ""
        HmdepPlan = ""
        HmincTrab = ""
        mChaveAlteracao = ""
        HmHoraGeracao = ""
        HmCodEmpresa = ""
        HmcpfTrab = ""
        HmnisTrab = ""
        HmchvIdentificacao = ""
        Hmmatricula = ""
        HmtpDep = ""
        HmnomeDep = ""
        HmcpfDep = ""
        HmdepIRRF = ""
        HmdepSF = ""
    End Sub
    ''' <summary>
    ''' Closes the recordset and drops both references. Errors are suppressed, so this tolerates a
    ''' recordset that was never opened.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        ' The connection is only released, not closed, so the caller's connection stays open.
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' Runs the initialization that sets defaults, including the -1 bank type, so the query methods
    ''' start out refusing to run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' This object will be cleaned up by the Dispose method.
        ' Therefore, you should call GC.SupressFinalize to
        ' take this object off the finalization queue
        ' and prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; both paths run the same cleanup, and a repeated call
    ''' only repeats that cleanup with its errors suppressed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub


End Class
