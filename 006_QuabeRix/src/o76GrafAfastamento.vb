''' <summary>
''' Reads, inserts, updates and deletes rows of RGL_GRAF_AFASTAMENTO, or of its
''' RGL_GRAF_AFASTAMENTO_TMP twin when pTemp is True, and exposes one row at a time through the key
''' and value properties. Callers must assign BDConexao and BDClasse before any database call, and
''' set the key properties before querying or saving. MontaSet opens a result set and copies its
''' first row into the fields through sMoveDados, and LeProximo walks the rest. SQL text is written
''' with % before numbers and $[...] around strings, then passed through the shared oSQL object's
''' CR_Traduz, and CR_SQLGerado is what gets executed. Outcomes land in mRetorno, read through
''' Retorno: 0 for success, 1 for no row or end of data, 2 for error.
''' </summary>
Friend Class o76GrafAfastamento
    Implements IDisposable

    Const ctObj = "o76GrafAfastamento"

    ''' <summary>
    ''' Set by the two key lookups: whether a row matched, and whether the lookup finished without
    ''' error.
    ''' </summary>
    Dim mChaveExiste As Boolean
    Dim mBuscaChave As Boolean

    ''' <summary>
    ''' mCnx is the connection every method executes on. mDset is the cursor opened by MontaSet and
    ''' advanced by LeProximo.
    ''' </summary>
    Dim mCnx As ADODB.Connection
    Dim mDset As ADODB.Recordset

    ''' <summary>
    ''' Status of the last MontaSet, Salva, SalvaDireto, Exclui, LeProximo or row copy: 0 ok, 1 no
    ''' row or end of data, 2 error.
    ''' </summary>
    Dim mRetorno As Short
    Dim mTotalSet As Boolean
    Dim mOrdemSet As Short

    ''' <summary>
    ''' Starts at -1 in New. Both lookups and MontaSet refuse to run at -1. Values 1 and 2 switch
    ''' SalvaDireto to batched execution.
    ''' </summary>
    Dim mTipoBanco As Short

    Dim mNroEstacao As Integer
    Dim mCodEmpresa As String
    Dim mCodRelatorio As String
    Dim mTipoRelatorio As Short
    Dim mTipoQuebraRelatorio As Short
    Dim mTipoQuebraLotacao As Short
    Dim mNroFilial As Short
    Dim mCodLotacao As String
    Dim mCodGPS As Short
    Dim mCodArea As String
    Dim mCodPessoa As Integer
    Dim mCompetencia As Integer
    Dim mTipoAfastamento As String
    Dim mDenominacaoAfastamento As String
    Dim mValor As Integer
    Dim mValorOrig As Integer
    Dim mSomaValor As Short

    ''' <summary>
    ''' Batch state for SalvaDireto: mControleQuebra counts queued INSERTs and SqlDr holds their
    ''' translated text, separated by semicolons.
    ''' </summary>
    Dim mControleQuebra As Integer
    Dim SqlDr As String

    ''' <summary>
    ''' Looks for a row matching the key fields except CodPessoa, so any person's row for that
    ''' combination counts as a hit. Returns True and loads ValorOrig from its Valor column when one
    ''' exists. Always queries the non-temporary table.
    ''' </summary>
    Function BuscaChavePrincipal(Optional pTemp As Boolean = False) As Boolean

        On Error GoTo Erro_BuscaChavePrincipal

        Dim Obj As CRSql80.CRSql
        Dim nRet As Short

        Dim vSql As String
        Dim vRSet As ADODB.Recordset

        vSql = ""

        mBuscaChave = False
        BuscaChavePrincipal = False

        ' Clears ValorOrig to 0 first, so after a miss it never keeps a value from an earlier
        ' lookup.
        mValorOrig = Nothing

        ' Returns False without touching the database when no connection or bank type has been
        ' assigned.
        If mCnx Is Nothing Then
            nRet = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChavePrincipal", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            nRet = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChavePrincipal", 1)
            Exit Function
        End If

        vSql = "SELECT * FROM RGL_GRAF_AFASTAMENTO"

        vSql = vSql & " WHERE "
        vSql = vSql & " NroEstacao = %" & mNroEstacao
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
        vSql = vSql & " AND NroFilial = %" & CInt(mNroFilial)
        vSql = vSql & " AND CodLotacao =$[" & mCodLotacao & "]"
        vSql = vSql & " AND CodGPS = %" & CInt(mCodGPS)
        vSql = vSql & " AND CodArea =$[" & mCodArea & "]"
        vSql = vSql & " AND Competencia = %" & mCompetencia
        vSql = vSql & " AND TipoAfastamento =$[" & mTipoAfastamento & "]"

        ' The generic text is translated first. On failure, the message and the generated SQL are
        ' shown and the method jumps to cleanup, so it returns False.
        Obj = oSQL
        If Not Obj.CR_Traduz(vSql) Then
            nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                      16, "Método: BuscaChavePrincipal", 0)
            GoTo Sair_BuscaChavePrincipal
        End If

        ' Executed as a forward-reading recordset; only the first matching row is inspected.
        vRSet = mCnx.Execute(Obj.CR_SQLGerado, , 0)

        Obj = Nothing

        If vRSet.EOF Then
            mChaveExiste = False
            BuscaChavePrincipal = False
        Else
            mChaveExiste = True
            BuscaChavePrincipal = True

            ' Only the first matching row's Valor is kept, even when several rows match.
            mValorOrig = vRSet.Fields("Valor").Value
        End If

        mBuscaChave = True

Sair_BuscaChavePrincipal:

        ' Reached on every path, including after the error handler resumes here, so the local
        ' recordset is closed whenever it was opened.
        If Not vRSet Is Nothing AndAlso vRSet.State = ADODB.ObjectStateEnum.adStateOpen Then vRSet.Close()
        vRSet = Nothing
        Exit Function

' Any runtime error is reported and the lookup is marked as failed before cleanup.
Erro_BuscaChavePrincipal:
        nRet = oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: BuscaChavePrincipal", 0)
        mBuscaChave = False
        BuscaChavePrincipal = False
        Resume Sair_BuscaChavePrincipal

    End Function

    Property NroEstacao() As Integer
        Get
            NroEstacao = mNroEstacao
        End Get
        Set(ByVal vNewValue As Integer)
            mNroEstacao = vNewValue
        End Set
    End Property
    Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            mCodEmpresa = vNewValue
        End Set
    End Property
    Property CodRelatorio() As String
        Get
            CodRelatorio = mCodRelatorio
        End Get
        Set(ByVal vNewValue As String)
            mCodRelatorio = vNewValue
        End Set
    End Property

    Property TipoRelatorio() As Short
        Get
            TipoRelatorio = mTipoRelatorio
        End Get
        Set(ByVal vNewValue As Short)
            mTipoRelatorio = vNewValue
        End Set
    End Property

    Property TipoQuebraRelatorio() As Short
        Get
            TipoQuebraRelatorio = mTipoQuebraRelatorio
        End Get
        Set(ByVal vNewValue As Short)
            mTipoQuebraRelatorio = vNewValue
        End Set
    End Property

    Property TipoQuebraLotacao() As Short
        Get
            TipoQuebraLotacao = mTipoQuebraLotacao
        End Get
        Set(ByVal vNewValue As Short)
            mTipoQuebraLotacao = vNewValue
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal vNewValue As Short)
            mNroFilial = vNewValue
        End Set
    End Property
    Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal vNewValue As String)
            mCodLotacao = vNewValue
        End Set
    End Property
    Property CodGPS() As Short
        Get
            CodGPS = mCodGPS
        End Get
        Set(ByVal vNewValue As Short)
            mCodGPS = vNewValue
        End Set
    End Property
    Property CodArea() As String
        Get
            CodArea = mCodArea
        End Get
        Set(ByVal vNewValue As String)
            mCodArea = vNewValue
        End Set
    End Property
    Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal vNewValue As Integer)
            mCodPessoa = vNewValue
        End Set
    End Property
    Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal vNewValue As Integer)
            mCompetencia = vNewValue
        End Set
    End Property
    Property TipoAfastamento() As String
        Get
            TipoAfastamento = mTipoAfastamento
        End Get
        Set(ByVal vNewValue As String)
            mTipoAfastamento = vNewValue
        End Set
    End Property
    Property DenominacaoAfastamento() As String
        Get
            DenominacaoAfastamento = mDenominacaoAfastamento
        End Get
        Set(ByVal vNewValue As String)
            mDenominacaoAfastamento = vNewValue
        End Set
    End Property
    WriteOnly Property SomaValor() As Short
        Set(ByVal vNewValue As Short)
            mSomaValor = vNewValue
        End Set
    End Property
    Property Valor() As Integer
        Get
            Valor = mValor
        End Get
        Set(ByVal vNewValue As Integer)
            mValor = vNewValue
        End Set
    End Property
    Property ValorOrig() As Integer
        Get
            ValorOrig = mValorOrig
        End Get
        Set(ByVal vNewValue As Integer)
            mValorOrig = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Assigning a connection also resets the batch state. This clears SqlDr, so for bank type 1
    ''' the "Begin " prefix is present only if BDClasse is assigned after this property.
    ''' </summary>
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal vNewValue As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = vNewValue
            mTotalSet = True
            mControleQuebra = 0
            SqlDr = ""
        End Set
    End Property

    ''' <summary>
    ''' Read after each call to tell success (0), no data (1) and error (2) apart.
    ''' </summary>
    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    WriteOnly Property TotalSet() As Boolean
        Set(ByVal vNewValue As Boolean)
            mTotalSet = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Sets the bank type. Type 1 starts the batch buffer with "Begin " so SalvaDireto can later
    ''' close it with "End;" and send the whole batch as one block.
    ''' </summary>
    Writeonly Property BDClasse() As Short
        Set(ByVal vNewValue As Short)
            mTipoBanco = vNewValue

            If mTipoBanco = 1 Then
                SqlDr = "Begin "
            End If
        End Set
    End Property
    WriteOnly Property OrdemSet() As Short
        Set(ByVal vNewValue As Short)
            mOrdemSet = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Opens mDset on the rows matching the full key, including CodPessoa, and copies the first one
    ''' into the fields. Retorno is 1 when nothing matches; call LeProximo afterwards to walk any
    ''' further rows.
    ''' </summary>
    Sub MontaSet(Optional pTemp As Boolean = False)

        On Error GoTo Erro_MontaSet

        Dim Obj As CRSql80.CRSql
        Dim nRet As Short
        Dim vSql As String

        vSql = ""

        If mCnx Is Nothing Then
            nRet = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            nRet = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Any previous cursor is released and replaced, so a later LeProximo always continues from
        ' this query.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' With pTemp the same filter runs against the _TMP table.
        vSql = "SELECT * FROM RGL_GRAF_AFASTAMENTO" & If(pTemp, "_TMP", "")

        vSql = vSql & " WHERE "
        vSql = vSql & " NroEstacao = %" & mNroEstacao
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
        vSql = vSql & " AND NroFilial = %" & CInt(mNroFilial)
        vSql = vSql & " AND CodLotacao =$[" & mCodLotacao & "]"
        vSql = vSql & " AND CodGPS = %" & CInt(mCodGPS)
        vSql = vSql & " AND CodArea =$[" & mCodArea & "]"
        vSql = vSql & " AND CodPessoa = %" & mCodPessoa
        vSql = vSql & " AND Competencia = %" & mCompetencia
        vSql = vSql & " AND TipoAfastamento =$[" & mTipoAfastamento & "]"


        Obj = oSQL
        If Not Obj.CR_Traduz(vSql) Then
            nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                      16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        ' mDset stays open after this call because LeProximo keeps reading from it.
        mDset = mCnx.Execute(Obj.CR_SQLGerado, , 0)

        Obj = Nothing

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Overwrites every field, key fields included, with the row's values; the result status
        ' comes from sMoveDados.
        sMoveDados()

        Exit Sub

Erro_MontaSet:

        nRet = oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Same existence check as BuscaChavePrincipal, but also matches CodPessoa and honours pTemp.
    ''' True means a row exists, and its Valor is copied into ValorOrig.
    ''' </summary>
    Function BuscaChave(Optional pTemp as Boolean = FAlse) As Boolean

        On Error GoTo Erro_BuscaChave

        Dim Obj As CRSql80.CRSql
        Dim nRet As Short

        Dim vSql As String
        Dim vRSet As ADODB.Recordset

        vSql = ""

        mBuscaChave = False
        BuscaChave = False

        ' Resets ValorOrig to 0 so a miss leaves no value from an earlier call.
        mValorOrig = Nothing

        If mCnx Is Nothing Then
            nRet = oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            nRet = oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        ' Unlike BuscaChavePrincipal, this filter includes CodPessoa and can target the _TMP
        ' table.
        vSql = "SELECT * FROM RGL_GRAF_AFASTAMENTO" & If(pTemp, "_TMP", "")

        vSql = vSql & " WHERE "
        vSql = vSql & " NroEstacao = %" & mNroEstacao
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
        vSql = vSql & " AND NroFilial = %" & CInt(mNroFilial)
        vSql = vSql & " AND CodLotacao =$[" & mCodLotacao & "]"
        vSql = vSql & " AND CodGPS = %" & CInt(mCodGPS)
        vSql = vSql & " AND CodArea =$[" & mCodArea & "]"
        vSql = vSql & " AND CodPessoa = %" & mCodPessoa
        vSql = vSql & " AND Competencia = %" & mCompetencia
        vSql = vSql & " AND TipoAfastamento =$[" & mTipoAfastamento & "]"

        Obj = oSQL
        If Not Obj.CR_Traduz(vSql) Then
            nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                      16, "Método: BuscaChave", 0)
            GoTo Sair_BuscaChave
        End If

        vRSet = mCnx.Execute(Obj.CR_SQLGerado, , 0)

        Obj = Nothing

        If vRSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True

            mValorOrig = vRSet.Fields("Valor").Value
        End If

        mBuscaChave = True

Sair_BuscaChave:

        If Not vRSet Is Nothing AndAlso vRSet.State = ADODB.ObjectStateEnum.adStateOpen Then vRSet.Close()
        vRSet = Nothing
        Exit Function

Erro_BuscaChave:
        nRet = oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume Sair_BuscaChave

    End Function

    ''' <summary>
    ''' Writes the current field values at once. pModo 1 inserts a new row; any other value updates
    ''' the row matched by the full key.
    ''' </summary>
    Sub Salva(pModo As Short, Optional pTemp as Boolean = False)

        On Error GoTo Erro_Salva

        Dim Obj As CRSql80.CRSql
        Dim nRet As Short

        Dim vSql As String

        vSql = ""


        ' For example, pModo 1 with pTemp True produces an INSERT into RGL_GRAF_AFASTAMENTO_TMP
        ' listing all fifteen columns.
        Select Case pModo
            Case 1
                vSql = "INSERT INTO RGL_GRAF_AFASTAMENTO" & If(pTemp, "_TMP", "") & " ("
                vSql = vSql & "NroEstacao,"
                vSql = vSql & "CodEmpresa,"
                vSql = vSql & "CodRelatorio,"
                vSql = vSql & "TipoRelatorio,"
                vSql = vSql & "TipoQuebraRelatorio,"
                vSql = vSql & "TipoQuebraLotacao,"
                vSql = vSql & "NroFilial,"
                vSql = vSql & "CodLotacao,"
                vSql = vSql & "CodGPS,"
                vSql = vSql & "CodArea,"
                vSql = vSql & "CodPessoa,"
                vSql = vSql & "Competencia,"
                vSql = vSql & "TipoAfastamento,"
                vSql = vSql & "DenominacaoAfastamento,"
                vSql = vSql & "Valor)"
                vSql = vSql & " VALUES ("
                vSql = vSql & "%" & mNroEstacao & ","
                vSql = vSql & "$[" & mCodEmpresa & "],"
                vSql = vSql & "$[" & mCodRelatorio & "],"
                vSql = vSql & "%" & CInt(mTipoRelatorio) & ","
                vSql = vSql & "%" & CInt(mTipoQuebraRelatorio) & ","
                vSql = vSql & "%" & CInt(mTipoQuebraLotacao) & ","
                vSql = vSql & "%" & CInt(mNroFilial) & ","
                vSql = vSql & "$[" & mCodLotacao & "],"
                vSql = vSql & "%" & CInt(mCodGPS) & ","
                vSql = vSql & "$[" & mCodArea & "],"
                vSql = vSql & "%" & mCodPessoa & ","
                vSql = vSql & "%" & mCompetencia & ","
                vSql = vSql & "$[" & mTipoAfastamento & "],"
                vSql = vSql & "$[" & mDenominacaoAfastamento & "],"
                vSql = vSql & "%" & mValor & ")"
            ' The update rewrites only the non-key columns. The ten key columns stay in the WHERE
            ' clause, so a row whose key changed is not found and nothing is updated.
            Case Else
                vSql = "UPDATE RGL_GRAF_AFASTAMENTO" & If(pTemp, "_TMP", "") & " SET "
                vSql = vSql & "TipoRelatorio = %" & CInt(mTipoRelatorio) & ","
                vSql = vSql & "TipoQuebraRelatorio = %" & CInt(mTipoQuebraRelatorio) & ","
                vSql = vSql & "TipoQuebraLotacao = %" & CInt(mTipoQuebraLotacao) & ","
                vSql = vSql & "DenominacaoAfastamento =$[" & mDenominacaoAfastamento & "],"
                vSql = vSql & "Valor = %" & mValor

                vSql = vSql & " WHERE "
                vSql = vSql & " NroEstacao = %" & mNroEstacao
                vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
                vSql = vSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
                vSql = vSql & " AND NroFilial = %" & CInt(mNroFilial)
                vSql = vSql & " AND CodLotacao =$[" & mCodLotacao & "]"
                vSql = vSql & " AND CodGPS = %" & CInt(mCodGPS)
                vSql = vSql & " AND CodArea =$[" & mCodArea & "]"
                vSql = vSql & " AND CodPessoa = %" & mCodPessoa
                vSql = vSql & " AND Competencia = %" & mCompetencia
                vSql = vSql & " AND TipoAfastamento =$[" & mTipoAfastamento & "]"
        End Select


        Obj = oSQL
        If Not Obj.CR_Traduz(vSql) Then
            nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                      16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If

        mCnx.Execute(Obj.CR_SQLGerado)

        Obj = Nothing

        mRetorno = 0

Sair_Salva:

        Exit Sub

Erro_Salva:
        ' When the error dialog returns 4, Resume re-runs the failing statement. Any other answer
        ' marks the call as failed.
        Select case oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: Salva", 0)
            Case 4
                Resume
        End Select

        mRetorno = 2
        Resume Sair_Salva

    End Sub
    ''' <summary>
    ''' Inserts like Salva mode 1, but for bank types 1 and 2 it queues the statements and sends
    ''' them in groups of 30. pModo 9 flushes whatever is queued, so callers must finish a run with
    ''' pModo 9, or the last partial batch is never executed.
    ''' </summary>
    Sub SalvaDireto(pModo As Short, Optional pTemp as Boolean = FAlse)

        On Error GoTo Erro_SalvaDireto

        Dim Obj As CRSql80.CRSql
        Dim nRet As Short

        Dim vSql As String

        vSql = ""


        ' Flush request: sends the pending batch (type 1 wrapped as "Begin ... End;") and resets
        ' the buffer and counter. For other bank types there is never a pending batch, so it only
        ' resets state.
        If pModo = 9 Then
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                ' Skips the execute when the buffer is empty or holds only the "Begin " prefix,
                ' that is, when nothing has been queued since the last flush.
                If Not Trim(SqlDr) = "" And Not UCase(Trim(SqlDr)) = "BEGIN" Then
                    mCnx.Execute(If(mTipoBanco = 1, SqlDr & "End;", SqlDr))
                End If

                mRetorno = 0
                SqlDr = ""
                ' Type 1 buffers always restart with "Begin " so the next batch is a complete
                ' block once "End;" is added.
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0
            Else
                mRetorno = 0
                SqlDr = ""
                mControleQuebra = 0
            End If
            Exit Sub
        End If


        ' Only mode 1 builds a statement here.
        Select Case pModo
            Case 1
                vSql = "INSERT INTO RGL_GRAF_AFASTAMENTO" & If(pTemp, "_TMP", "") & " ("
                vSql = vSql & "NroEstacao,"
                vSql = vSql & "CodEmpresa,"
                vSql = vSql & "CodRelatorio,"
                vSql = vSql & "TipoRelatorio,"
                vSql = vSql & "TipoQuebraRelatorio,"
                vSql = vSql & "TipoQuebraLotacao,"
                vSql = vSql & "NroFilial,"
                vSql = vSql & "CodLotacao,"
                vSql = vSql & "CodGPS,"
                vSql = vSql & "CodArea,"
                vSql = vSql & "CodPessoa,"
                vSql = vSql & "Competencia,"
                vSql = vSql & "TipoAfastamento,"
                vSql = vSql & "DenominacaoAfastamento,"
                vSql = vSql & "Valor)"
                vSql = vSql & " VALUES ("
                vSql = vSql & "%" & mNroEstacao & ","
                vSql = vSql & "$[" & mCodEmpresa & "],"
                vSql = vSql & "$[" & mCodRelatorio & "],"
                vSql = vSql & "%" & CInt(mTipoRelatorio) & ","
                vSql = vSql & "%" & CInt(mTipoQuebraRelatorio) & ","
                vSql = vSql & "%" & CInt(mTipoQuebraLotacao) & ","
                vSql = vSql & "%" & CInt(mNroFilial) & ","
                vSql = vSql & "$[" & mCodLotacao & "],"
                vSql = vSql & "%" & CInt(mCodGPS) & ","
                vSql = vSql & "$[" & mCodArea & "],"
                vSql = vSql & "%" & mCodPessoa & ","
                vSql = vSql & "%" & mCompetencia & ","
                vSql = vSql & "$[" & mTipoAfastamento & "],"
                vSql = vSql & "$[" & mDenominacaoAfastamento & "],"
                vSql = vSql & "%" & mValor & ")"
        End Select

        ' Bank types other than 1 and 2 execute each INSERT right away, as Salva does.
        If Not mTipoBanco = 1 And Not mTipoBanco = 2 Then
            Obj = oSQL
            If Not Obj.CR_Traduz(vSql) Then
                nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                          16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            mCnx.Execute(Obj.CR_SQLGerado)

            Obj = Nothing

            mRetorno = 0
        Else
            ' Batched path: the translated INSERT is appended to SqlDr instead of being executed.
            Obj = oSQL
            If Not Obj.CR_Traduz(vSql) Then
                nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                          16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

            ' SqlDr is kept between calls, so statements pile up until the 30th call or a pModo 9
            ' flush sends them.
            SqlDr += Obj.CR_SQLGerado
            Obj = Nothing
            mControleQuebra += 1
            ' Counting example: calls 1 to 29 each add "stmt;" and return 0. Call 30 adds its ";"
            ' and executes all 30 at once, as "Begin s1;...;s30;End;" for type 1 or "s1;...;s30;"
            ' for type 2.
            If mControleQuebra < 30 Then
                SqlDr += ";"
                mRetorno = 0
            Else
                SqlDr += ";"
                mCnx.Execute(If(mTipoBanco = 1, SqlDr & "End;", SqlDr))

                ' After a full batch is sent, the buffer and counter start again as after a flush.
                SqlDr = ""
                If mTipoBanco = 1 Then
                    SqlDr = "Begin "
                End If
                mControleQuebra = 0

                mRetorno = 0

            End If
        End If

Sair_SalvaDireto:

            Exit Sub

Erro_SalvaDireto:
            Select Case oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: Salva", 0)
                Case 4
                    Resume
            End Select

            mRetorno = 2
            Resume Sair_SalvaDireto

    End Sub
    ''' <summary>
    ''' Copies the current mDset row into every field, including the key fields. DBNull becomes 0
    ''' for numeric fields and "" for string fields. Sets Retorno to 1 when there is no open row,
    ''' otherwise 0, or 2 on error.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo Erro_sMoveDados

        Dim nRet As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each column is tested for DBNull before assignment, because assigning DBNull to an
        ' Integer, Short or String field would raise a runtime error.
        If IsDBNull(mDset.Fields("NroEstacao").Value) Then
            mNroEstacao = Nothing
        Else
            mNroEstacao = mDset.Fields("NroEstacao").Value
        End If

        If IsDBNull(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        If IsDBNull(mDset.Fields("CodRelatorio").Value) Then
            mCodRelatorio = ""
        Else
            mCodRelatorio = mDset.Fields("CodRelatorio").Value
        End If

        If IsDBNull(mDset.Fields("TipoRelatorio").Value) Then
            mTipoRelatorio = Nothing
        Else
            mTipoRelatorio = mDset.Fields("TipoRelatorio").Value
        End If

        If IsDBNull(mDset.Fields("TipoQuebraRelatorio").Value) Then
            mTipoQuebraRelatorio = Nothing
        Else
            mTipoQuebraRelatorio = mDset.Fields("TipoQuebraRelatorio").Value
        End If

        If IsDBNull(mDset.Fields("TipoQuebraLotacao").Value) Then
            mTipoQuebraLotacao = Nothing
        Else
            mTipoQuebraLotacao = mDset.Fields("TipoQuebraLotacao").Value
        End If

        If IsDBNull(mDset.Fields("NroFilial").Value) Then
            mNroFilial = Nothing
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        If IsDBNull(mDset.Fields("CodLotacao").Value) Then
            mCodLotacao = ""
        Else
            mCodLotacao = mDset.Fields("CodLotacao").Value
        End If

        If IsDBNull(mDset.Fields("CodGPS").Value) Then
            mCodGPS = Nothing
        Else
            mCodGPS = mDset.Fields("CodGPS").Value
        End If

        If IsDBNull(mDset.Fields("CodArea").Value) Then
            mCodArea = ""
        Else
            mCodArea = mDset.Fields("CodArea").Value
        End If

        If IsDBNull(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = Nothing
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If

        If IsDBNull(mDset.Fields("Competencia").Value) Then
            mCompetencia = Nothing
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If IsDBNull(mDset.Fields("TipoAfastamento").Value) Then
            mTipoAfastamento = ""
        Else
            mTipoAfastamento = mDset.Fields("TipoAfastamento").Value
        End If

        If IsDBNull(mDset.Fields("DenominacaoAfastamento").Value) Then
            mDenominacaoAfastamento = ""
        Else
            mDenominacaoAfastamento = mDset.Fields("DenominacaoAfastamento").Value
        End If

        If IsDBNull(mDset.Fields("Valor").Value) Then
            mValor = Nothing
        Else
            mValor = mDset.Fields("Valor").Value
        End If

        mRetorno = 0

        Exit Sub

Erro_sMoveDados:
        nRet = oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes every row for the current station, company and report, not just one record. When
    ''' pCodGPS is 0 or more, only rows with that CodGPS are removed; the default -1 removes all
    ''' CodGPS values.
    ''' </summary>
    Sub Exclui(Optional pTemp as Boolean = FAlse, Optional pCodGPS as Short = -1)

        On Error GoTo Erro_Exclui

        Dim Obj As CRSql80.CRSql
        Dim nRet As Short
        Dim vSql As String

        vSql = "DELETE FROM RGL_GRAF_AFASTAMENTO" & If(pTemp, "_TMP", "")

        vSql = vSql & " WHERE "
        vSql = vSql & " NroEstacao = %" & mNroEstacao
        vSql = vSql & " AND CodEmpresa = $[" & mCodEmpresa & "]"
        vSql = vSql & " AND CodRelatorio =$[" & mCodRelatorio & "]"
        ' The -1 default adds no CodGPS condition, which widens the delete to the whole report.
        If pCodGPS > -1 Then
            vSql = vSql & " AND CodGPS = %" & CInt(pCodGPS)
        End If

        Obj = oSQL
        If Not Obj.CR_Traduz(vSql) Then
            nRet = oErr.CR_ExibeErros(1019, Obj.CR_MsgErro & vbNewLine & Obj.CR_SQLGerado,
                                      16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mCnx.Execute(Obj.CR_SQLGerado)

        Obj = Nothing

        mRetorno = 0

        Exit Sub

Erro_Exclui:

        nRet = oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the next row. Retorno 1 means no cursor or
    ''' end of data, which is the loop's stop signal.
    ''' </summary>
    Sub LeProximo()

        ' Errors here are ignored, so a failure while moving can leave Retorno unchanged from the
        ' previous row.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' MoveNext is called before the EOF test, because the row MontaSet or the previous call
        ' loaded has already been copied into the fields.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

    End Sub

#Region "Construtor"

    Private Sub Class_Initialize_VB6()


    End Sub

#End Region

#Region "Destruidor"

    ''' <summary>
    ''' Drops the references to the cursor and the connection; it does not call Close on either.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub

#End Region

#Region "Construtor - Destruidor VB.NET"

    ''' <summary>
    ''' Sets the defaults that the methods test for: no connection, bank type -1, empty strings for
    ''' the text keys, and an empty batch buffer.
    ''' </summary>
    Public Sub New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        ' -1 makes the lookups and MontaSet refuse to run until BDClasse assigns a real bank type.
        mTipoBanco = -1
        mCodEmpresa = ""
        mCodRelatorio = ""
        mCodLotacao = ""
        mCodArea = ""
        mTipoAfastamento = ""
        mDenominacaoAfastamento = ""

        SqlDr = ""

        Class_Initialize_VB6()

    End Sub


    ''' <summary>
    ''' Both the explicit Dispose and this overload end in Class_Terminate_VB6; the disposing flag
    ''' is not examined.
    ''' </summary>
    Protected Overloads Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' Disposing drops references only. It does not flush a pending SalvaDireto batch, so any
    ''' queued statements are lost unless pModo 9 was called first.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


#End Region

End Class
