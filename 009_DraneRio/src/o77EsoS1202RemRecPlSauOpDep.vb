' Maps rows of the ESO_S1202_RMRPPS_REC_PLSAUOPDP table onto properties and reads, inserts,
' updates and deletes them through an ADODB connection. Callers fill the key properties, supply
' the connection through BDConexao and the database type through BDClasse, then call one of three
' paths: MontaSet to load a row or a set of rows, LeProximo to step through those rows, or
' BuscaChave followed by Salva to write. Each statement is built as marked-up text and handed to
' CR77Lib.oSQL.CR_Traduz, and the text it returns in CR_SQLGerado is what runs. Errors are shown
' through CR77Lib.oErr.CR_ExibeErros and reported to the caller through Retorno rather than
' raised.
Option Explicit On
Imports ADODB
Imports VBLibrary

Friend Class o77EsoS1202RemRecPlSauOpDep
    Implements System.IDisposable


    Const ctObj As String = "o77EsoS1202RemRecPlSauOpDep"

    ''' <summary>
    ''' Set by BuscaChave to record whether a row matching the full key was found; Salva uses it to
    ''' choose between INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after BuscaChave has finished its lookup without error; Salva refuses to run while
    ''' it is False, so BuscaChave must be called before every save.
    ''' </summary>
    Private mBuscaChave As Boolean

    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Holds the rows returned by MontaSet and is advanced by LeProximo; sMoveDados copies each row
    ''' read into the member fields.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ''' <summary>
    ''' Outcome of the last MontaSet, Salva, Exclui, LeProximo or sMoveDados call, as a RetCodigo
    ''' value; BuscaChave reports through its return value instead and leaves this unchanged.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet drops ideChaveLocal and NroSeq from its filter and returns every
    ''' matching row; when False it looks up the single row for the full key.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New; MontaSet and BuscaChave refuse to run until BDClasse has replaced that
    ''' value.
    ''' </summary>
    Private mTipoBanco As Short
    ''' <summary>
    ''' Kept as Object so it can hold either a date read from the table or the empty string that
    ''' sMoveDados stores for NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mcpfTrab As String
    Private mCodPessoa As Integer
    Private mmatricula As String
    Private mideRecPgto As String
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String
    Private mideChaveLocal As String
    Private mcnpjOper As String
    Private mNroSeq As Short
    Private mtpDep As String
    Private mcpfDep As String
    ''' <summary>
    ''' Same handling as mDataGeracao: a date from the table, or an empty string when the column was
    ''' NULL.
    ''' </summary>
    Private mdtNasctoDep As Object
    Private mnmDep As String
    Private mvlrPgDep As Double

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
    Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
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
    Public Property cpfTrab() As String
        Get
            cpfTrab = mcpfTrab
        End Get
        Set(ByVal Value As String)
            mcpfTrab = Value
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
    Public Property ideRecPgto() As String
        Get
            ideRecPgto = mideRecPgto
        End Get
        Set(ByVal Value As String)
            mideRecPgto = Value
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
    Public Property cnpjOper() As String
        Get
            cnpjOper = mcnpjOper
        End Get
        Set(ByVal Value As String)
            mcnpjOper = Value
        End Set
    End Property
    Public Property NroSeq() As Short
        Get
            NroSeq = mNroSeq
        End Get
        Set(ByVal Value As Short)
            mNroSeq = Value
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
    Public Property dtNasctoDep() As Object
        Get
            dtNasctoDep = mdtNasctoDep
        End Get
        Set(ByVal Value As Object)
            mdtNasctoDep = Value
        End Set
    End Property
    Public Property nmDep() As String
        Get
            nmDep = mnmDep
        End Get
        Set(ByVal Value As String)
            mnmDep = Value
        End Set
    End Property
    Public Property vlrPgDep() As Double
        Get
            vlrPgDep = mvlrPgDep
        End Get
        Set(ByVal Value As Double)
            mvlrPgDep = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection

        Get
            BDConexao = mCnx
        End Get

        Set(ByVal Value As ADODB.Connection)

            mCnx = New ADODB.Connection

            mCnx = Value

            ' Assigning a connection also switches on the whole-set mode, so a caller who wants
            ' MontaSet to fetch one row must set TotalSet to False after assigning the connection,
            ' not before.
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
    ''' Loads the rows for the current key into mDset and copies the first one into the properties.
    ''' Retorno ends as Falha after a failed check or an error, as SemDados when nothing matches,
    ''' and otherwise as the value sMoveDados leaves.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo TrataErro

        Dim lSql As String

        Dim lRes As Short

        lSql = ""

        If mCnx Is Nothing Then
            lRes = CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = RetCodigo.Falha
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            lRes = CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = RetCodigo.Falha
            Exit Sub
        End If

        ' The recordset from any earlier call is closed and replaced, so LeProximo can no longer
        ' reach rows from that earlier call.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        lSql = "SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP"

        lSql = lSql + " WHERE "

        ' Values are wrapped in a marker for their type: @ before dates, $[ ] around strings and %
        ' before whole numbers. The same layout is used in every statement in this class, and the
        ' whole text goes through CR_Traduz before it runs.
        lSql = lSql & (" DataGeracao = @" & mDataGeracao)
        lSql = lSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSql = lSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSql = lSql + " AND Competencia = %" & mCompetencia
        lSql = lSql + " AND cpfTrab =$[" & mcpfTrab & "]"
        lSql = lSql + " AND CodPessoa = %" & mCodPessoa
        lSql = lSql + " AND ideRecPgto = $[" & mideRecPgto & "]"
        lSql = lSql + " AND cnpjOper =$[" & mcnpjOper & "]"

        ' Example: with TotalSet True and the other eight key fields filled, every row for that
        ' trabalhador and cnpjOper is returned, sorted by NroSeq. With TotalSet False,
        ' ideChaveLocal and NroSeq narrow the result to one key.
        If Not mTotalSet Then
            lSql = lSql + " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            lSql = lSql + " AND NroSeq = %" & mNroSeq
        Else
            lSql = lSql + " ORDER BY cnpjOper ,NroSeq ASC"
        End If


        With CR77Lib.oSQL

            ' When CR_Traduz returns False, nothing is executed; its message and generated text
            ' are shown together with error 1019.
            If .CR_Traduz(lSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lRes = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 0)
                mRetorno = RetCodigo.Falha
                Exit Sub
            End If

        End With

        ' On an empty result the properties keep the values the caller set; they are not cleared.
        If mDset.EOF Then
            mRetorno = RetCodigo.SemDados
            Exit Sub
        End If
        Call sMoveDados()

        Exit Sub

TrataErro:

        lRes = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MontaSet", 0)
        mRetorno = RetCodigo.Falha

    End Sub
    ''' <summary>
    ''' Checks whether a row with the full ten-part key exists, without loading its data, and
    ''' records the answer in mChaveExiste and mBuscaChave for Salva. It returns False both when the
    ''' row is absent and when a check or an error stops the lookup; only mBuscaChave tells these
    ''' cases apart.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo TrataErro

        Dim lSql As String

        Dim lRes As Short

        Dim lRst As ADODB.Recordset

        lSql = ""

        ' Cleared first so that a failed lookup blocks a later Salva instead of letting it reuse
        ' an older result.
        mBuscaChave = False

        BuscaChave = False

        If mCnx Is Nothing Then
            lRes = CR77Lib.oErr.CR_ExibeErros(1002, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            lRes = CR77Lib.oErr.CR_ExibeErros(1020, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If

        lSql = "SELECT * FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP"

        lSql = lSql + " WHERE "

        lSql = lSql & (" DataGeracao = @" & mDataGeracao)
        lSql = lSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSql = lSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSql = lSql + " AND Competencia = %" & mCompetencia
        lSql = lSql + " AND cpfTrab =$[" & mcpfTrab & "]"
        lSql = lSql + " AND CodPessoa = %" & mCodPessoa
        lSql = lSql + " AND ideRecPgto = $[" & mideRecPgto & "]"
        lSql = lSql + " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        lSql = lSql + " AND cnpjOper =$[" & mcnpjOper & "]"
        lSql = lSql + " AND NroSeq = %" & mNroSeq

        With CR77Lib.oSQL

            If .CR_Traduz(lSql, False) Then
                lRst = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                lRes = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 0)
                GoTo SaiFuncao
            End If

        End With

        ' Only the presence of a row matters here; none of its columns are copied into the
        ' properties.
        If lRst.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

SaiFuncao:

        ' Reached on success, on translation failure and, through Resume, after an error, so the
        ' temporary recordset is closed on every path.
        FechaRecordset(lRst)
        lRst = Nothing

        Exit Function

TrataErro:

        lRes = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        Resume SaiFuncao

    End Function
    ''' <summary>
    ''' Writes the current property values using the outcome of the last BuscaChave. If the key was
    ''' absent, only RegMode.Inclusao is accepted and an INSERT runs. If the key was present,
    ''' RegMode.Inclusao is rejected and any other mode runs an UPDATE.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo TrataErro

        Dim lSql As String

        Dim lRes As Short

        Dim lModo As Short

        lSql = ""

        If Not mBuscaChave Then
            lRes = CR77Lib.oErr.CR_ExibeErros(1024, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 1)
            mRetorno = RetCodigo.Falha
            Exit Sub
        End If

        ' Example: if BuscaChave found no row and pModo is Alteracao, error 45 is shown and
        ' nothing is written; if it found the row and pModo is Inclusao, error 15 is shown
        ' instead.
        If Not mChaveExiste Then

            Select Case pModo

                Case RegMode.Inclusao
                    lModo = RegMode.Inclusao

                Case Else
                    lRes = CR77Lib.oErr.CR_ExibeErros(45, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 0)
                    mRetorno = RetCodigo.Falha
                    Exit Sub

            End Select

        Else
            Select Case pModo

                Case RegMode.Inclusao
                    lRes = CR77Lib.oErr.CR_ExibeErros(15, "", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 0)
                    mRetorno = RetCodigo.Falha
                    Exit Sub

                Case Else
                    lModo = RegMode.Alteracao

            End Select
        End If

' The error handler resumes here, so the statement can be built and executed again.
MontaSql:

        If lModo = RegMode.Inclusao Then

            lSql = "INSERT INTO ESO_S1202_RMRPPS_REC_PLSAUOPDP("

            lSql = lSql + "DataGeracao,"

            lSql = lSql + "HoraGeracao,"

            lSql = lSql + "CodEmpresa,"

            lSql = lSql + "Competencia,"

            lSql = lSql + "cpfTrab,"

            lSql = lSql + "CodPessoa,"

            lSql = lSql + "matricula,"

            lSql = lSql + "ideRecPgto,"

            lSql = lSql + "ideEstabLotTpInsc,"

            lSql = lSql + "ideEstabLotNrInsc,"

            lSql = lSql + "ideChaveLocal,"

            lSql = lSql + "cnpjOper,"

            lSql = lSql + "NroSeq,"

            lSql = lSql + "tpDep,"

            lSql = lSql + "cpfDep,"

            lSql = lSql + "dtNasctoDep,"

            lSql = lSql + "nmDep,"

            lSql = lSql + "vlrPgDep)"

            lSql = lSql + " VALUES ("

            ' A blank generation date is written as NULL. Because sMoveDados stores a NULL date as
            ' an empty string, a row read with a NULL date is written back the same way.
            If Trim(mDataGeracao) = "" Then
                lSql = lSql + "NULL,"
            Else
                lSql = lSql & ("@" & mDataGeracao & ",")
            End If

            lSql = lSql + "$[" & mHoraGeracao & "],"

            lSql = lSql + "$[" & mCodEmpresa & "],"

            lSql = lSql + "%" & mCompetencia & ","

            lSql = lSql + "$[" & mcpfTrab & "],"

            lSql = lSql + "%" & mCodPessoa & ","

            lSql = lSql + "$[" & mmatricula & "],"

            lSql = lSql + "$[" & mideRecPgto & "],"

            lSql = lSql + "%" & mideEstabLotTpInsc & ","

            lSql = lSql + "$[" & mideEstabLotNrInsc & "],"

            lSql = lSql + "$[" & mideChaveLocal & "],"

            lSql = lSql + "$[" & mcnpjOper & "],"

            lSql = lSql + "%" & mNroSeq & ","

            lSql = lSql + "$[" & mtpDep & "],"

            lSql = lSql + "$[" & mcpfDep & "],"

            ' The birth date gets the same blank-to-NULL treatment as DataGeracao.
            If Trim(mdtNasctoDep) = "" Then
                lSql = lSql + "NULL,"
            Else
                lSql = lSql & ("@" & mdtNasctoDep & ",")
            End If

            lSql = lSql + "$[" & mnmDep & "],"

            ' # marks the double value; it is the only column written with this marker.
            lSql = lSql + "#" & mvlrPgDep & ")"

        Else

            ' Apart from cnpjOper, the key columns are absent from the SET list, so an update
            ' cannot move a row to another key. cnpjOper is matched in the WHERE and set to that
            ' same value.
            lSql = "UPDATE ESO_S1202_RMRPPS_REC_PLSAUOPDP SET "

            lSql = lSql + "matricula =$[" & mmatricula & "],"

            lSql = lSql + "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","

            lSql = lSql + "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"

            lSql = lSql + "cnpjOper =$[" & mcnpjOper & "],"

            lSql = lSql + "tpDep =$[" & mtpDep & "],"

            lSql = lSql + "cpfDep =$[" & mcpfDep & "],"

            ' Unlike the INSERT branch, this tests for a valid date, so any value IsDate6 rejects,
            ' not only a blank one, is written as NULL.
            If Not VB6Methods.IsDate6(mdtNasctoDep) Then
                lSql = lSql + "dtNasctoDep = NULL,"
            Else
                lSql = lSql & ("dtNasctoDep = @" & mdtNasctoDep & ",")
            End If

            lSql = lSql + "nmDep =$[" & mnmDep & "],"

            lSql = lSql + "vlrPgDep = #" & mvlrPgDep

            lSql = lSql + " WHERE "

            lSql = lSql & (" DataGeracao = @" & mDataGeracao)
            lSql = lSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"
            lSql = lSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"
            lSql = lSql + " AND Competencia = %" & mCompetencia
            lSql = lSql + " AND cpfTrab =$[" & mcpfTrab & "]"
            lSql = lSql + " AND CodPessoa = %" & mCodPessoa
            lSql = lSql + " AND ideRecPgto = $[" & mideRecPgto & "]"
            lSql = lSql + " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            lSql = lSql + " AND cnpjOper =$[" & mcnpjOper & "]"
            lSql = lSql + " AND NroSeq = %" & mNroSeq

        End If

        With CR77Lib.oSQL

            If .CR_Traduz(lSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                lRes = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If

        End With

        ' OK is set only after Execute returns without raising an error.
        mRetorno = RetCodigo.OK

SaiSub:

        Exit Sub

TrataErro:

        ' If the error display returns 4, control goes back to MontaSql and the statement is
        ' rebuilt and run again; any other return records Falha and leaves.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Salva", 0)

            Case 4
                Resume MontaSql
            Case Else

                mRetorno = RetCodigo.Falha
                Resume SaiSub

        End Select

    End Sub
    ''' <summary>
    ''' Copies the current row of mDset into the member fields. NULL text and date columns become
    ''' empty strings and NULL numbers become 0, so callers never see DBNull. A failed conversion,
    ''' such as a value too large for CShort, jumps to the handler after the earlier fields have
    ''' already been overwritten.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        Dim lRes As Short

        If mDset Is Nothing Then
            mRetorno = RetCodigo.SemDados
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = RetCodigo.SemDados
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
            mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = CInt(mDset.Fields("Competencia").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("tpDep").Value) Then
            mtpDep = ""
        Else
            mtpDep = CStr(mDset.Fields("tpDep").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = CStr(mDset.Fields("cpfTrab").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = CInt(mDset.Fields("CodPessoa").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = CStr(mDset.Fields("matricula").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = CStr(mDset.Fields("ideRecPgto").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = CShort(mDset.Fields("ideEstabLotTpInsc").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = CStr(mDset.Fields("ideEstabLotNrInsc").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = CStr(mDset.Fields("ideChaveLocal").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cnpjOper").Value) Then
            mcnpjOper = ""
        Else
            mcnpjOper = CStr(mDset.Fields("cnpjOper").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("NroSeq").Value) Then
            mNroSeq = 0
        Else
            mNroSeq = CShort(mDset.Fields("NroSeq").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("cpfDep").Value) Then
            mcpfDep = ""
        Else
            mcpfDep = CStr(mDset.Fields("cpfDep").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("dtNasctoDep").Value) Then
            mdtNasctoDep = ""
        Else
            mdtNasctoDep = mDset.Fields("dtNasctoDep").Value
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("nmDep").Value) Then
            mnmDep = ""
        Else
            mnmDep = CStr(mDset.Fields("nmDep").Value)
        End If
        If VB6VariantMethods.IsNull6(mDset.Fields("vlrPgDep").Value) Then
            mvlrPgDep = 0
        Else
            ' The value is passed as text through CR_fFormataValor before CDbl converts it.
            mvlrPgDep = CDbl(CR77Lib.oLib.CR_fFormataValor(CStr(mDset.Fields("vlrPgDep").Value)))
        End If

        mRetorno = RetCodigo.OK

        Exit Sub

TrataErro:

        lRes = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: MoveDados", 0)
        mRetorno = RetCodigo.Falha

    End Sub
    ''' <summary>
    ''' Deletes the row matching the full ten-part key, using the same filter as BuscaChave. It does
    ''' not check mBuscaChave or mCnx, and Retorno ends as OK even when no row matched, because the
    ''' number of affected rows is never examined.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim lSql As String

        Dim lRes As Short

        lSql = "DELETE FROM ESO_S1202_RMRPPS_REC_PLSAUOPDP"

        lSql = lSql + " WHERE "

        lSql = lSql & (" DataGeracao = @" & mDataGeracao)
        lSql = lSql + " AND HoraGeracao =$[" & mHoraGeracao & "]"
        lSql = lSql + " AND CodEmpresa =$[" & mCodEmpresa & "]"
        lSql = lSql + " AND Competencia = %" & mCompetencia
        lSql = lSql + " AND cpfTrab =$[" & mcpfTrab & "]"
        lSql = lSql + " AND CodPessoa = %" & mCodPessoa
        lSql = lSql + " AND ideRecPgto = $[" & mideRecPgto & "]"
        lSql = lSql + " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        lSql = lSql + " AND cnpjOper =$[" & mcnpjOper & "]"
        lSql = lSql + " AND NroSeq = %" & mNroSeq


        With CR77Lib.oSQL

            If .CR_Traduz(lSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                lRes = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Exclui", 0)
                mRetorno = RetCodigo.Falha
                Exit Sub
            End If

        End With

        mRetorno = RetCodigo.OK

        Exit Sub

TrataErro:

        lRes = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Método: Exclui", 0)
        mRetorno = RetCodigo.Falha

    End Sub
    ''' <summary>
    ''' Advances mDset one row and loads it into the properties. Because of On Error Resume Next, an
    ''' error raised while moving is not reported through Retorno. Calling this again after the end
    ''' is reached leaves EOF True and Retorno at SemDados.
    ''' </summary>
    Public Sub LeProximo()


        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = RetCodigo.SemDados
            Exit Sub
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = RetCodigo.SemDados
                Exit Sub
            Else
                sMoveDados()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Kept empty; New calls it after setting the field defaults.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Errors are ignored so that dropping the references cannot raise during disposal.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Only the text fields get explicit empty strings; the dates stay Nothing and the numbers stay
    ''' 0. mTipoBanco starts at the -1 that MontaSet and BuscaChave reject.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        mChaveExiste = False
        mBuscaChave = False

        mCnx = Nothing
        mDset = Nothing

        mTipoBanco = -1
        mHoraGeracao = ""
        mCodEmpresa = ""
        mcpfTrab = ""
        mmatricula = ""
        mideRecPgto = ""
        mideEstabLotNrInsc = ""
        mideChaveLocal = ""
        mcnpjOper = ""
        mtpDep = ""
        mcpfDep = ""
        mnmDep = ""

        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs the cleanup with disposing set to True, then suppresses finalization for this instance.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Closes the recordset when disposing; the connection is not closed here.
        If disposing Then FechaRecordset(mDset)
        ' Runs whether or not disposing is True, so both references are released in either case.
        Class_Terminate_VB6()
    End Sub
End Class
