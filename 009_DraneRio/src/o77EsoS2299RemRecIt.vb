' Maps one row of the ESO_S2299_REMUN_REC_ITENS table to properties, and reads, checks, inserts,
' updates and deletes such rows over an ADODB connection. Every statement is written with type
' markers around its values and handed to CR77Lib.oSQL.CR_Traduz, and the resulting CR_SQLGerado
' text is what gets executed. The caller assigns BDConexao and BDClasse first. MontaSet then loads
' the first matching row into the fields and LeProximo walks the rest, while BuscaChave must run
' before Salva so Salva knows whether to insert or update. SalvaDireto inserts without that check
' and, for BDClasse 1 or 2, collects statements in SqlDr until a call with mode 9 sends them.
' Results are reported in Retorno: 0 for success, 1 for no row, 2 for an error or a refused call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

''' <summary>
''' Holds one item row's column values in the m-prefixed fields below. The row key is DataGeracao,
''' HoraGeracao, CodEmpresa, Competencia, chvIdentificacao, ideRecPgto, ideChaveLocal and codRubr,
''' as used by every WHERE clause that targets a single row.
''' </summary>
Friend Class o77EsoS2299RemRecIt
    Implements System.IDisposable

    Const ctObj As String = "o77EsoS2299RemRecIt"
    '
    'Estrutura da tabela ESO_S2299_REMUN_REC_ITENS
    '
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' Set True by BuscaChave once its lookup query has actually run, whichever way it answered.
    ''' Salva refuses to run until then, and it reads mChaveExiste, declared just above, to choose
    ''' between insert and update.
    ''' </summary>
    Private mBuscaChave As Boolean = False
    ''' <summary>
    ''' Connection handed in through BDConexao. This class runs statements on it, but at teardown it
    ''' only drops the reference and never calls Close on it.
    ''' </summary>
    Private mCnx As Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and kept open so LeProximo can move through it. It is handed to
    ''' FechaRecordset again by the next MontaSet or at teardown.
    ''' </summary>
    Private mDset As Recordset = Nothing
    ''' <summary>
    ''' Outcome of the last call, read through Retorno: 0 means done, 1 means no row or end of set,
    ''' and 2 means an error or a refused call.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet drops the ideChaveLocal and codRubr filters and returns all items for
    ''' the other six key values. Assigning BDConexao turns it on.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Stays -1 until BDClasse is assigned, and MontaSet and BuscaChave refuse to run while it is
    ''' -1. The values 1 and 2 switch SalvaDireto to batching.
    ''' </summary>
    Private mTipoBanco As Short = -1
    ''' <summary>
    ''' Declared as Object. sMoveDados stores an empty string here for a null column, and both
    ''' INSERT paths turn a blank value back into NULL.
    ''' </summary>
    Private mDataGeracao As Object
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mCompetencia As Integer
    Private mchvIdentificacao As String = ""
    Private mideRecPgto As String = ""
    Private mideEstabLotTpInsc As Short
    Private mideEstabLotNrInsc As String = ""
    Private mideEstabLotCodLotacao As String = ""
    Private mideChaveLocal As String = ""
    Private mcodRubr As String = ""
    Private mideTabRubr As String = ""
    Private mqtdRubr As Double
    Private mfatorRubr As Double
    Private mvrUnit As Double
    Private mvrRubr As Double
    Private mindSimples As Short
    Private mgrauExp As Short

    ''' <summary>
    ''' Batch buffer for SalvaDireto under BDClasse 1 or 2, where each translated INSERT is appended
    ''' with a trailing semicolon. Under BDClasse 1 it starts as "Begin " so that the flush can
    ''' close the block with "End;".
    ''' </summary>
    Private SqlDr As String = ""

    Public Property fatorRubr() As Double
        Get
            fatorRubr = mfatorRubr
        End Get
        Set(ByVal Value As Double)
            mfatorRubr = Value
        End Set
    End Property

    Public Property indSimples() As Short
        Get
            indSimples = mindSimples
        End Get
        Set(ByVal Value As Short)
            mindSimples = Value
        End Set
    End Property

    Public Property grauExp() As Short
        Get
            grauExp = mgrauExp
        End Get
        Set(ByVal Value As Short)
            mgrauExp = Value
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

    Public Property chvIdentificacao() As String
        Get
            chvIdentificacao = mchvIdentificacao
        End Get
        Set(ByVal Value As String)
            mchvIdentificacao = Value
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

    Public Property codRubr() As String
        Get
            codRubr = mcodRubr
        End Get
        Set(ByVal Value As String)
            mcodRubr = Value
        End Set
    End Property

    Public Property ideTabRubr() As String
        Get
            ideTabRubr = mideTabRubr
        End Get
        Set(ByVal Value As String)
            mideTabRubr = Value
        End Set
    End Property

    Public Property qtdRubr() As Double
        Get
            qtdRubr = mqtdRubr
        End Get
        Set(ByVal Value As Double)
            mqtdRubr = Value
        End Set
    End Property

    Public Property vrUnit() As Double
        Get
            vrUnit = mvrUnit
        End Get
        Set(ByVal Value As Double)
            mvrUnit = Value
        End Set
    End Property

    Public Property vrRubr() As Double
        Get
            vrRubr = mvrRubr
        End Get
        Set(ByVal Value As Double)
            mvrRubr = Value
        End Set
    End Property


    ''' <summary>
    ''' Assigning a connection also sets mTotalSet to True. A caller who wants MontaSet to fetch a
    ''' single item must set TotalSet to False after this assignment, not before it.
    ''' </summary>
    Public Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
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
    ''' Setting 1 resets SqlDr to "Begin ", which replaces any statements still waiting to be
    ''' flushed. Other values leave SqlDr as it is.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
            If mTipoBanco = 1 Then SqlDr = "Begin "
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Selects rows matching the first six key fields, narrowed to one item by ideChaveLocal and
    ''' codRubr unless mTotalSet is True. With mTotalSet True the rows come sorted by those two
    ''' columns. A found row is copied into the fields by sMoveDados, which also sets Retorno to 0;
    ''' an empty result sets Retorno to 1.
    ''' </summary>
    Public Sub MontaSet()

        On Error GoTo ErrorHandler

        Dim SqlSet As String = ""

        If Me.BDConexao Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset goes to FechaRecordset and its reference is dropped before the
        ' new query runs, so repeated calls reuse the single mDset slot.
        FechaRecordset(mDset)
        mDset = Nothing

        mDset = New Recordset

        SqlSet = "SELECT * FROM ESO_S2299_REMUN_REC_ITENS"

        SqlSet = SqlSet & " WHERE "

        ' Each value is tagged by its type: @ before the date, % before the Integer and Short
        ' values, # before the Doubles, and $[ ] around text. CR_Traduz turns this tagged text
        ' into CR_SQLGerado.
        SqlSet &= " DataGeracao = @" & mDataGeracao
        SqlSet = SqlSet & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlSet = SqlSet & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlSet = SqlSet & " AND Competencia = %" & mCompetencia
        SqlSet = SqlSet & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        SqlSet = SqlSet & " AND ideRecPgto = $[" & mideRecPgto & "]"

        ' With TotalSet False, the query filters on all eight key columns. With TotalSet True, it
        ' filters on six and lists every item, ordered by ideChaveLocal and then codRubr.
        If Not mTotalSet Then
            SqlSet = SqlSet & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            SqlSet = SqlSet & " AND codRubr =$[" & mcodRubr & "]"
        Else
            SqlSet = SqlSet & " Order By ideChaveLocal, codRubr ASC"
        End If

        With CR77Lib.oSQL
            ' CR_Traduz returns False when it cannot translate the text. The error shown then
            ' carries CR_MsgErro together with the generated SQL, and nothing is executed.
            If .CR_Traduz(SqlSet, False) Then
                mDset = Me.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' When rows exist, MontaSet leaves Retorno as sMoveDados set it and never assigns 0
        ' itself.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

ErrorHandler:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Answers whether a row with all eight key values exists, using a temporary recordset.
    ''' mChaveExiste keeps the answer, and mBuscaChave becomes True only when the query ran. On a
    ''' missing connection, an unset BDClasse, a failed translation or a runtime error, mBuscaChave
    ''' stays False and the function returns False, while mChaveExiste keeps its earlier value.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        On Error GoTo ErrorHandler

        Dim sql As String = ""
        Dim rsDt As Recordset

        ' Cleared first, so a failed lookup cannot leave Salva relying on an answer from an
        ' earlier call.
        mBuscaChave = False
        BuscaChave = False

        If Me.BDConexao Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        sql = "SELECT * FROM ESO_S2299_REMUN_REC_ITENS"

        sql = sql & " WHERE "

        sql &= " DataGeracao = @" & mDataGeracao
        sql = sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        sql = sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        sql = sql & " AND Competencia = %" & mCompetencia
        sql = sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        sql = sql & " AND ideRecPgto = $[" & mideRecPgto & "]"
        sql = sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        sql = sql & " AND codRubr =$[" & mcodRubr & "]"

        With CR77Lib.oSQL
            If .CR_Traduz(sql, False) Then
                rsDt = Me.BDConexao.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumps to final so the temporary recordset reference is still released. rsDt was
                ' never assigned on this path.
                GoTo final
            End If
        End With

        If rsDt.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

final:
        ' Reached after the query on success, and via Resume final after an error, so the
        ' temporary recordset is released on every path past the initial checks.
        FechaRecordset(rsDt)
        rsDt = Nothing

        Exit Function

ErrorHandler:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        Resume final

    End Function

    ''' <summary>
    ''' Inserts the current fields without consulting BuscaChave. Mode 9 is a flush: under BDClasse
    ''' 1 or 2 it sends what SqlDr holds, and otherwise it only clears SqlDr. Any other mode builds
    ''' an INSERT, which under BDClasse 1 or 2 is only appended to SqlDr, so nothing reaches the
    ''' database until a mode 9 call.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)

        On Error GoTo ErrorHandler

        Dim lMODO As Short
        Dim sql As String = ""

        If pModo = 9 Then

            If mTipoBanco = 1 Or mTipoBanco = 2 Then

                ' A buffer that is empty, or holds only the opening "Begin ", has nothing to send.
                ' No statement is executed, yet Retorno is still 0 and the buffer is reset.
                If VB.Trim(SqlDr) <> "" And UCase(VB.Trim(SqlDr)) <> "BEGIN" Then

                    ' Worked case for BDClasse 1 with two inserts: SqlDr holds "Begin INSERT
                    ' ...;INSERT ...;", and the text sent is that plus "End;", one block for both
                    ' rows. Under BDClasse 2 the semicolon-separated inserts are sent exactly as
                    ' buffered.
                    If mTipoBanco = 1 Then sql = "End;"

                    Call Me.BDConexao.Execute(SqlDr & sql, , -1)

                End If

                mRetorno = 0

                SqlDr = ""
                ' Re-arms the buffer for the next batch, because under BDClasse 1 each batch must
                ' start again with "Begin ".
                If mTipoBanco = 1 Then SqlDr = "Begin "

            Else
                mRetorno = 0
                SqlDr = ""
            End If

            Exit Sub

        Else
            ' Any mode other than 9 means insert, since this method has no update path.
            lMODO = 1
        End If

' Retry returns here, so the INSERT is rebuilt from the fields as they stand at that moment.
Retry:

        If lMODO = 1 Then
            sql = "INSERT INTO ESO_S2299_REMUN_REC_ITENS("
            sql = sql & "DataGeracao,"
            sql = sql & "HoraGeracao,"
            sql = sql & "CodEmpresa,"
            sql = sql & "Competencia,"
            sql = sql & "chvIdentificacao,"
            sql = sql & "ideRecPgto,"
            sql = sql & "ideEstabLotTpInsc,"
            sql = sql & "ideEstabLotNrInsc,"
            sql = sql & "ideEstabLotCodLotacao,"
            sql = sql & "ideChaveLocal,"
            sql = sql & "codRubr,"
            sql = sql & "ideTabRubr,"
            sql = sql & "qtdRubr,"
            sql = sql & "fatorRubr,"
            sql = sql & "vrUnit,"
            sql = sql & "indSimples,"
            sql = sql & "grauExp,"
            sql = sql & "vrRubr)"
            sql = sql & " VALUES ("
            ' A blank DataGeracao, which is what sMoveDados leaves for a null column, is written
            ' as NULL rather than as an empty date marker.
            If VB.Trim(mDataGeracao) = "" Then
                sql = sql & "NULL" & ","
            Else
                sql &= "@" & mDataGeracao & ","
            End If
            sql = sql & "$[" & mHoraGeracao & "]" & ","
            sql = sql & "$[" & mCodEmpresa & "]" & ","
            sql = sql & "%" & mCompetencia & ","
            sql = sql & "$[" & mchvIdentificacao & "]" & ","
            sql = sql & "$[" & mideRecPgto & "]" & ","
            sql = sql & "%" & mideEstabLotTpInsc & ","
            sql = sql & "$[" & mideEstabLotNrInsc & "]" & ","
            sql = sql & "$[" & mideEstabLotCodLotacao & "]" & ","
            sql = sql & "$[" & mideChaveLocal & "]" & ","
            sql = sql & "$[" & mcodRubr & "]" & ","
            sql = sql & "$[" & mideTabRubr & "]" & ","
            sql = sql & "#" & mqtdRubr & ","
            sql = sql & "#" & mfatorRubr & ","
            sql = sql & "#" & mvrUnit & ","
            sql = sql & "%" & mindSimples & ","
            sql = sql & "%" & mgrauExp & ","
            sql = sql & "#" & mvrRubr & ")"

        End If

        ' Any BDClasse other than 1 or 2, including the unset -1, executes each INSERT as soon as
        ' it is translated.
        If Not (mTipoBanco = 1 Or mTipoBanco = 2) Then

            With CR77Lib.oSQL
                If .CR_Traduz(sql, False) Then
                    Call Me.BDConexao.Execute(.CR_SQLGerado, , -1)
                Else
                    CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            mRetorno = 0

        Else

            With CR77Lib.oSQL
                If .CR_Traduz(sql, False) Then
                    ' Only translated text is buffered. A translation error drops this one row and
                    ' leaves the rows already in SqlDr in place.
                    SqlDr = SqlDr & .CR_SQLGerado & ";"
                Else
                    CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            mRetorno = 0

        End If

ErrSalvaDireto:

        Exit Sub

ErrorHandler:

        Dim ResErr As Short

        ResErr = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0))

        Select Case ResErr
            ' When the error dialog answers 4, a flush (pModo 9) is sent again, and an insert is
            ' rebuilt from the current fields and sent again. Any other answer sets Retorno to 2.
            Case 4
                If pModo = 9 Then Resume
                Resume Retry ' VBRUN_RETRY 4
        End Select

        mRetorno = 2
        Resume ErrSalvaDireto

    End Sub

    ''' <summary>
    ''' Inserts or updates one row according to the last BuscaChave. Mode 1 inserts and needs the
    ''' key to be absent; any other mode updates and needs the key to be present. A mismatch, or no
    ''' successful BuscaChave, shows an error and sets Retorno to 2. The flags are not refreshed
    ''' here, so key fields changed after BuscaChave are judged by the old answer.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo ErrorHandler

        Dim lMODO As Short
        Dim sql As String = ""

        If Not mBuscaChave Then
            CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' Example: if BuscaChave found no row, Salva(1) inserts and Salva(2) is refused. If it
        ' found one, Salva(1) is refused and Salva(2) updates.
        If mChaveExiste = False Then
            If pModo = 1 Then
                lMODO = 1
            Else
                CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lMODO = 0
            End If
        End If

Retry:

        ' Retry comes back here, so the statement is rebuilt from the current field values.
        If lMODO = 1 Then
            sql = "INSERT INTO ESO_S2299_REMUN_REC_ITENS("
            sql = sql & "DataGeracao,"
            sql = sql & "HoraGeracao,"
            sql = sql & "CodEmpresa,"
            sql = sql & "Competencia,"
            sql = sql & "chvIdentificacao,"
            sql = sql & "ideRecPgto,"
            sql = sql & "ideEstabLotTpInsc,"
            sql = sql & "ideEstabLotNrInsc,"
            sql = sql & "ideEstabLotCodLotacao,"
            sql = sql & "ideChaveLocal,"
            sql = sql & "codRubr,"
            sql = sql & "ideTabRubr,"
            sql = sql & "qtdRubr,"
            sql = sql & "fatorRubr,"
            sql = sql & "vrUnit,"
            sql = sql & "indSimples,"
            sql = sql & "grauExp,"
            sql = sql & "vrRubr)"
            sql = sql & " VALUES ("
            If VB.Trim(mDataGeracao) = "" Then
                sql = sql & "NULL" & ","
            Else
                sql &= "@" & mDataGeracao & ","
            End If
            sql = sql & "$[" & mHoraGeracao & "]" & ","
            sql = sql & "$[" & mCodEmpresa & "]" & ","
            sql = sql & "%" & mCompetencia & ","
            sql = sql & "$[" & mchvIdentificacao & "]" & ","
            sql = sql & "$[" & mideRecPgto & "]" & ","
            sql = sql & "%" & mideEstabLotTpInsc & ","
            sql = sql & "$[" & mideEstabLotNrInsc & "]" & ","
            sql = sql & "$[" & mideEstabLotCodLotacao & "]" & ","
            sql = sql & "$[" & mideChaveLocal & "]" & ","
            sql = sql & "$[" & mcodRubr & "]" & ","
            sql = sql & "$[" & mideTabRubr & "]" & ","
            sql = sql & "#" & mqtdRubr & ","
            sql = sql & "#" & mfatorRubr & ","
            sql = sql & "#" & mvrUnit & ","
            sql = sql & "%" & mindSimples & ","
            sql = sql & "%" & mgrauExp & ","
            sql = sql & "#" & mvrRubr & ")"

        Else

            ' The UPDATE rewrites only the ten non-key columns and locates the row by the same
            ' eight key columns that BuscaChave used.
            sql = "UPDATE ESO_S2299_REMUN_REC_ITENS SET "
            sql = sql & "ideEstabLotTpInsc = %" & mideEstabLotTpInsc & ","
            sql = sql & "ideEstabLotNrInsc =$[" & mideEstabLotNrInsc & "],"
            sql = sql & "ideEstabLotCodLotacao =$[" & mideEstabLotCodLotacao & "],"
            sql = sql & "ideTabRubr =$[" & mideTabRubr & "],"
            sql = sql & "qtdRubr = #" & mqtdRubr & ","
            sql = sql & "fatorRubr = #" & mfatorRubr & ","
            sql = sql & "vrUnit = #" & mvrUnit & ","
            sql = sql & "indSimples = %" & mindSimples & ","
            sql = sql & "grauExp = %" & mgrauExp & ","
            sql = sql & "vrRubr = #" & mvrRubr
            sql = sql & " WHERE "
            ' Unlike the INSERT, this WHERE clause puts the date marker before DataGeracao even
            ' when the value is blank.
            sql &= " DataGeracao = @" & mDataGeracao
            sql = sql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            sql = sql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            sql = sql & " AND Competencia = %" & mCompetencia
            sql = sql & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
            sql = sql & " AND ideRecPgto = $[" & mideRecPgto & "]"
            sql = sql & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
            sql = sql & " AND codRubr =$[" & mcodRubr & "]"

        End If

        With CR77Lib.oSQL
            If .CR_Traduz(sql, False) Then
                Call Me.BDConexao.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

ErrSalva:

        Exit Sub

ErrorHandler:

        Dim ResErr As Short

        ResErr = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0))

        Select Case ResErr
            Case 4 : Resume Retry ' VBRUN_RETRY 4
        End Select

        mRetorno = 2
        Resume ErrSalva

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. A null column becomes an empty string for
    ''' text and the date, or 0 for numbers, so the properties never hold a database null. Retorno
    ''' becomes 1 when there is no set or it is past the end, and 0 after a full copy.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo ErrorHandler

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
            mCompetencia = mDset.Fields("Competencia").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideRecPgto").Value) Then
            mideRecPgto = ""
        Else
            mideRecPgto = mDset.Fields("ideRecPgto").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotTpInsc").Value) Then
            mideEstabLotTpInsc = 0
        Else
            mideEstabLotTpInsc = mDset.Fields("ideEstabLotTpInsc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotNrInsc").Value) Then
            mideEstabLotNrInsc = ""
        Else
            mideEstabLotNrInsc = mDset.Fields("ideEstabLotNrInsc").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideEstabLotCodLotacao").Value) Then
            mideEstabLotCodLotacao = ""
        Else
            mideEstabLotCodLotacao = mDset.Fields("ideEstabLotCodLotacao").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideChaveLocal").Value) Then
            mideChaveLocal = ""
        Else
            mideChaveLocal = mDset.Fields("ideChaveLocal").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("codRubr").Value) Then
            mcodRubr = ""
        Else
            mcodRubr = mDset.Fields("codRubr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset.Fields("ideTabRubr").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("qtdRubr").Value) Then
            mqtdRubr = 0
        Else
            ' The four Double columns pass through CR77Lib.oLib.CR_fFormataValor before being
            ' stored, while the Short and Integer columns are assigned directly.
            mqtdRubr = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("qtdRubr").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("fatorRubr").Value) Then
            mfatorRubr = 0
        Else
            mfatorRubr = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("fatorRubr").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrUnit").Value) Then
            mvrUnit = 0
        Else
            mvrUnit = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrUnit").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("vrRubr").Value) Then
            mvrRubr = 0
        Else
            mvrRubr = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrRubr").Value)
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("indSimples").Value) Then
            mindSimples = 0
        Else
            mindSimples = mDset.Fields("indSimples").Value
        End If

        If VB6VariantMethods.IsNull6(mDset.Fields("grauExp").Value) Then
            mgrauExp = 0
        Else
            mgrauExp = mDset.Fields("grauExp").Value
        End If


        mRetorno = 0

ErrMoveDados:

        Exit Sub

ErrorHandler:

        ' An error part-way through leaves the fields read before the failing column already
        ' holding the new row's values, while the later fields keep their old values.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row matching all eight key fields as they currently stand, needing neither
    ''' BuscaChave nor MontaSet first. A delete that matches nothing still sets Retorno to 0.
    ''' Without a connection, the Execute call fails into the handler and Retorno becomes 2.
    ''' </summary>
    Public Sub Exclui()

        On Error GoTo ErrorHandler

        Dim SqlExc As String = ""

        SqlExc = "DELETE FROM ESO_S2299_REMUN_REC_ITENS"

        SqlExc = SqlExc & " WHERE "
        SqlExc &= " DataGeracao = @" & mDataGeracao
        SqlExc = SqlExc & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        SqlExc = SqlExc & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        SqlExc = SqlExc & " AND Competencia = %" & mCompetencia
        SqlExc = SqlExc & " AND chvIdentificacao =$[" & mchvIdentificacao & "]"
        SqlExc = SqlExc & " AND ideRecPgto = $[" & mideRecPgto & "]"
        SqlExc = SqlExc & " AND ideChaveLocal =$[" & mideChaveLocal & "]"
        SqlExc = SqlExc & " AND codRubr =$[" & mcodRubr & "]"


        With CR77Lib.oSQL
            If .CR_Traduz(SqlExc, False) Then
                Call Me.BDConexao.Execute(.CR_SQLGerado, , -1)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

ErrExclui:

        Exit Sub

ErrorHandler:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub

    ''' <summary>
    ''' Advances the set opened by MontaSet and loads the next row. Retorno becomes 1 at the end, so
    ''' a caller can loop while Retorno is 0.
    ''' </summary>
    Public Sub LeProximo()

        ' An error raised by MoveNext itself is not reported; execution simply continues to the
        ' EOF test.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        Else
            sMoveDados()
        End If

        Exit Sub

    End Sub

    Private Sub Class_Initialize_VB6()
        '--- idem ao Class_Initialize do VB6 - nao apagar essa linha ---
    End Sub

    ''' <summary>
    ''' Teardown run by Dispose. It hands the open recordset to FechaRecordset and drops both
    ''' references, leaving the connection for its owner to close.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        '--- idem ao Class_Terminate do VB6 - nao apagar essa linha ---
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' Runs the empty Class_Initialize_VB6 hook. Every field starts from its declared default, so
    ''' BDConexao and BDClasse must still be assigned before any query.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs Class_Terminate_VB6 through Dispose(True) and suppresses finalization. Dispose(Boolean)
    ''' ignores its argument, so a second call just repeats the teardown.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
        '--- nao apagar essa linha ---
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
