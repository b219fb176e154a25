' Maps rows of one monthly table onto fields that the caller fills and reads through properties.
' Each row is keyed by company, competency, branch, opening identifier, calculation indicator and
' calculation period. The caller first assigns a connection through BDConexao and a database type
' through BDClasse, then sets the key properties. From there it either walks matching rows with
' MontaSet and LeProximo, looks up one row with BuscaChave and writes it with Salva, or deletes
' with Exclui or ExcluiGeral. Each statement is built as marked text, passed to
' CR77Lib.oSQL.CR_Traduz, and executed only when that call returns True. Outcomes come back
' through Retorno as 0 for done, 1 for no row or end of set, and 2 for error, and sMoveDados is
' where a read row is copied into the fields.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary.VB6VariantMethods


''' <summary>
''' Holds one record at a time, and the six key fields double as the filter for every query and
''' statement, so they must be set before any data method runs.
''' </summary>
Friend Class o77ESOS1390AtivConcomitante
    Implements IDisposable



#Region "Propriedades privadas do objeto"

    '------------------------------------------------------------------------------ 
    'Propriedades privadas 
    '------------------------------------------------------------------------------ 
    Private Const ctObj As String = "o77ESOS1390AtivConcomitante"
    ''' <summary>
    ''' Set by BuscaChave to tell whether the key row was found; Salva uses it to choose between
    ''' INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Becomes True only when BuscaChave runs its query through to the end without error; Salva
    ''' refuses to write while it is False, so BuscaChave must come first.
    ''' </summary>
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Connection assigned by the caller through BDConexao; every query and statement in the class
    ''' is executed on it.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Result set opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code read through Retorno: 0 success, 1 no row found or end of set, 2 error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' Chooses MontaSet's filter. True lists every row for the company and competency, and False
    ''' narrows the result to the full six-field key. Assigning BDConexao sets it to True.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' The constructor starts it at -1, which MontaSet and BuscaChave treat as not configured and
    ''' stop with error 1020, so BDClasse must be assigned before them.
    ''' </summary>
    Private mTipoBanco As Short
    Private mCodEmpresa As String
    Private mCompetencia As Integer
    Private mNroFilial As Short
    Private mIdentAbertura As String
    Private mIndExportacao As String
    Private mExportado As String
    Private mEvento As String
    Private mversao As String
    Private midEvento As String
    Private mindRetificacao As Short
    Private mnrRecibo As String
    Private mindApuracao As Short
    Private mperApuracao As String
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mverProc As String
    Private mtpInscricao As Short
    Private mnrInscricao As String
    ''' <summary>
    ''' Revenue totals and factors are held as Double, written into SQL after the # marker, and read
    ''' back through CR_fFormataValor in sMoveDados.
    ''' </summary>
    Private mrecBrutaTotMes As Double
    Private mrecBrutaTotAno As Double
    Private mrecBrutaAtssMes As Double
    Private mrecBrutaAtssAno As Double
    Private mfatorMes As Double
    Private mfator13 As Double
#End Region

#Region "Definição de Propriedades do Objeto"
    '------------------------------------------------------------------------------ 
    'PROPRIEDADES 
    '------------------------------------------------------------------------------ 
    '------------------------------------------------------------------------------ 
    Public Property CodEmpresa() As String
        '------------------------------------------------------------------------------ 
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            ' Setting a key property does not reset mBuscaChave or mChaveExiste. After changing
            ' the key, BuscaChave must run again before Salva, or Salva acts on the lookup made
            ' for the previous key.
            mCodEmpresa = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property Competencia() As Integer
        '------------------------------------------------------------------------------ 
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property NroFilial() As Short
        '------------------------------------------------------------------------------ 
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property IdentAbertura() As String
        '------------------------------------------------------------------------------ 
        Get
            IdentAbertura = mIdentAbertura
        End Get
        Set(ByVal Value As String)
            mIdentAbertura = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property IndExportacao() As String
        '------------------------------------------------------------------------------ 
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(ByVal Value As String)
            mIndExportacao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property Exportado() As String
        '------------------------------------------------------------------------------ 
        Get
            Exportado = mExportado
        End Get
        Set(ByVal Value As String)
            mExportado = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property Evento() As String
        '------------------------------------------------------------------------------ 
        Get
            Evento = mEvento
        End Get
        Set(ByVal Value As String)
            mEvento = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property versao() As String
        '------------------------------------------------------------------------------ 
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property idEvento() As String
        '------------------------------------------------------------------------------ 
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property indRetificacao() As Short
        '------------------------------------------------------------------------------ 
        Get
            indRetificacao = mindRetificacao
        End Get
        Set(ByVal Value As Short)
            mindRetificacao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property nrRecibo() As String
        '------------------------------------------------------------------------------ 
        Get
            nrRecibo = mnrRecibo
        End Get
        Set(ByVal Value As String)
            mnrRecibo = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property indApuracao() As Short
        '------------------------------------------------------------------------------ 
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            ' Besides company and competency, indApuracao and perApuracao are the only key parts
            ' that ExcluiGeral filters on.
            mindApuracao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property perApuracao() As String
        '------------------------------------------------------------------------------ 
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property tpAmb() As Short
        '------------------------------------------------------------------------------ 
        Get
            tpAmb = mtpAmb
        End Get
        Set(ByVal Value As Short)
            mtpAmb = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property procEmi() As Short
        '------------------------------------------------------------------------------ 
        Get
            procEmi = mprocEmi
        End Get
        Set(ByVal Value As Short)
            mprocEmi = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property indSegmento() As Short
        '------------------------------------------------------------------------------ 
        Get
            indSegmento = mindSegmento
        End Get
        Set(ByVal Value As Short)
            mindSegmento = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property verProc() As String
        '------------------------------------------------------------------------------ 
        Get
            verProc = mverProc
        End Get
        Set(ByVal Value As String)
            mverProc = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property tpInscricao() As Short
        '------------------------------------------------------------------------------ 
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(ByVal Value As Short)
            mtpInscricao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property nrInscricao() As String
        '------------------------------------------------------------------------------ 
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(ByVal Value As String)
            mnrInscricao = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property recBrutaTotMes() As Double
        '------------------------------------------------------------------------------ 
        Get
            recBrutaTotMes = mrecBrutaTotMes
        End Get
        Set(ByVal Value As Double)
            mrecBrutaTotMes = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property recBrutaTotAno() As Double
        '------------------------------------------------------------------------------ 
        Get
            recBrutaTotAno = mrecBrutaTotAno
        End Get
        Set(ByVal Value As Double)
            mrecBrutaTotAno = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property recBrutaAtssMes() As Double
        '------------------------------------------------------------------------------ 
        Get
            recBrutaAtssMes = mrecBrutaAtssMes
        End Get
        Set(ByVal Value As Double)
            mrecBrutaAtssMes = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property recBrutaAtssAno() As Double
        '------------------------------------------------------------------------------ 
        Get
            recBrutaAtssAno = mrecBrutaAtssAno
        End Get
        Set(ByVal Value As Double)
            mrecBrutaAtssAno = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property fatorMes() As Double
        '------------------------------------------------------------------------------ 
        Get
            fatorMes = mfatorMes
        End Get
        Set(ByVal Value As Double)
            mfatorMes = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public Property fator13() As Double
        '------------------------------------------------------------------------------ 
        Get
            fator13 = mfator13
        End Get
        Set(ByVal Value As Double)
            mfator13 = Value
        End Set
    End Property
#End Region

#Region "Definição de Propriedades do objeto"
    '------------------------------------------------------------------------------ 
    'PROPRIEDADES 
    '------------------------------------------------------------------------------ 
    '------------------------------------------------------------------------------ 
    Public Property BDConexao() As ADODB.Connection
        '------------------------------------------------------------------------------ 
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ConnectionClass
            mCnx = Value
            ' Assigning a connection also switches MontaSet to the unfiltered, ordered listing. To
            ' read a single key through MontaSet, set TotalSet to False after this assignment, not
            ' before.
            mTotalSet = True
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public ReadOnly Property Retorno() As Short
        '------------------------------------------------------------------------------ 
        Get
            Retorno = mRetorno
        End Get
    End Property

    '------------------------------------------------------------------------------ 
    Public WriteOnly Property TotalSet() As Boolean
        '------------------------------------------------------------------------------ 
        Set(ByVal Value As Boolean)
            ' False makes MontaSet filter on all six key fields; apart from this setter, only
            ' BDConexao's setter changes the flag.
            mTotalSet = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public WriteOnly Property BDClasse() As Short
        '------------------------------------------------------------------------------ 
        Set(ByVal Value As Short)
            ' Any value other than -1 lets MontaSet and BuscaChave proceed; the value is compared
            ' only in those two checks.
            mTipoBanco = Value
        End Set
    End Property
    '------------------------------------------------------------------------------ 
    Public WriteOnly Property OrdemSet() As Short
        '------------------------------------------------------------------------------ 
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
#End Region

#Region "Métodos do Objeto"


    '------------------------------------------------------------------------------ 
    'Montagem da Set de registros 
    '------------------------------------------------------------------------------ 
    Public Sub MontaSet()
        '------------------------------------------------------------------------------ 
        Dim vSql As String

        ' Any runtime error from here on, including a failed Execute, goes to L0, which reports it
        ' and sets Retorno to 2.
        On Error GoTo L0

        ' Without a connection there is nothing to query, so error 1002 is shown and Retorno
        ' becomes 2 before any SQL is built.
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2

            Exit Sub
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The previous recordset reference is released here without being closed, and the new
        ' object is replaced by the result of Execute further down.
        mDset = Nothing
        mDset = New ADODB.Recordset
        vSql = "SELECT * FROM ESO_S1390_MENSAL_ATIV_CONC"
        vSql = vSql & " WHERE "
        ' $[...] wraps text values and % precedes whole numbers. For example, with CodEmpresa 01,
        ' Competencia 5 and NroFilial 3, the text reads CodEmpresa =$[01] AND Competencia = %5 AND
        ' NroFilial = %3, and CR_Traduz receives it in that form.
        vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & mCompetencia
        ' In filtered mode all six key fields are matched. In total mode, rows of every branch and
        ' calculation indicator for the company and competency come back ordered by NroFilial and
        ' then indApuracao, which is the order LeProximo visits them.
        If Not (mTotalSet) Then
            vSql = vSql & " AND NroFilial = %" & mNroFilial
            vSql = vSql & " AND IdentAbertura =$[" & mIdentAbertura & "]"
            vSql = vSql & " AND indApuracao = %" & mindApuracao
            vSql = vSql & " AND perApuracao =$[" & mperApuracao & "]"

        Else
            vSql = vSql & " Order By NroFilial, indApuracao ASC"

        End If
        With CR77Lib.oSQL
            ' CR_Traduz works on the marked text, and the statement actually run is read back from
            ' CR_SQLGerado. When translation fails, the message and generated text go into error
            ' 1019 and nothing is executed.
            If .CR_Traduz(vSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                '#1019 - Erro de Instrução SQL
                CR77Lib.oErr.CR_ExibeErros(1019, _
                     .CR_MsgErro & vbCrLf & .CR_SQLGerado, _
                     16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' An empty result gives Retorno 1 and leaves every field holding what it held before the
        ' call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Copies the first row into the fields. MontaSet's success code of 0 comes only from
        ' sMoveDados, which sets it once every column is copied.
        Call sMoveDados()

        Exit Sub

L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, _
        Err.Description, _
        16, "Método: MontaSet", 0)
        mRetorno = 2
    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    'Busca de um registro 
    '------------------------------------------------------------------------------ 
    Public Function BuscaChave() As Boolean
        '------------------------------------------------------------------------------ 
        Dim vRs As ADODB.Recordset
        Dim vSql As String

        On Error GoTo L2


        ' Both flags start False, so an early exit for a missing connection or an unset database
        ' type leaves Salva blocked.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If
        ' The WHERE clause matches all six key fields, the same set used by Salva's UPDATE and by
        ' Exclui, so all three address the same row.
        vSql = "SELECT * FROM ESO_S1390_MENSAL_ATIV_CONC"
        vSql = vSql & " WHERE "
        vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & mCompetencia
        vSql = vSql & " AND NroFilial = %" & mNroFilial
        vSql = vSql & " AND IdentAbertura =$[" & mIdentAbertura & "]"
        vSql = vSql & " AND indApuracao = %" & mindApuracao
        vSql = vSql & " AND perApuracao =$[" & mperApuracao & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                ' The looked-up row is kept in a local recordset, so the set opened by MontaSet
                ' and its current position are left untouched.
                vRs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                '#1019 - Erro de Instrução SQL
                CR77Lib.oErr.CR_ExibeErros(1019, _
                     .CR_MsgErro & vbCrLf & .CR_SQLGerado, _
                     16, "Método: BuscaChave", 0)
                ' Jumping to L1 skips the line that sets mBuscaChave, so a translation failure
                ' also leaves Salva blocked while vRs is still Nothing.
                GoTo L1
            End If
        End With
        ' When nothing matches, only the flags and return value change, and the other fields keep
        ' the values the caller set for a later insert.
        If vRs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True


            ' The four revenue totals from the found row are added onto the values held in the
            ' fields rather than replacing them. For example, 100 held and 250 in the row gives
            ' 350. The other columns of the row are not copied into the fields.
            mrecBrutaTotMes = mrecBrutaTotMes + CR77Lib.oLib.CR_fFormataValor(vRs.Fields("recBrutaTotMes").Value)
            mrecBrutaTotAno = mrecBrutaTotAno + CR77Lib.oLib.CR_fFormataValor(vRs.Fields("recBrutaTotAno").Value)
            mrecBrutaAtssMes = mrecBrutaAtssMes + CR77Lib.oLib.CR_fFormataValor(vRs.Fields("recBrutaAtssMes").Value)
            mrecBrutaAtssAno = mrecBrutaAtssAno + CR77Lib.oLib.CR_fFormataValor(vRs.Fields("recBrutaAtssAno").Value)

            mfatorMes = mfatorMes
            mfator13 = mfator13

        End If

        ' Reached after either outcome of the lookup; marking the key as tested is what lets Salva
        ' proceed.
        mBuscaChave = True
L1:
        ' L1 is the common exit on both the normal and the error path: the recordset is handed to
        ' FechaRecordset and the reference released.
        FechaRecordset(vRs)
        vRs = Nothing
        Exit Function

L2:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, _
        Err.Description, _
        16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resume L1 clears the error state and still runs the cleanup, with the function returning
        ' False.
        Resume L1

    End Function
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    'Salvar o registro corrente 
    '------------------------------------------------------------------------------ 
    Public Sub Salva(ByVal pModo As Short)
        '------------------------------------------------------------------------------ 
        Dim vSql As String
        ' Holds the action decided below, 1 for INSERT and 0 for UPDATE. It keeps its value when
        ' the error handler resumes at L1.
        Dim vModo As Short

        On Error GoTo L3

        ' Depends on the state left by BuscaChave for the current key; without it, error 1024 is
        ' shown and nothing is written.
        If Not mBuscaChave Then
            '#1024 - Chave não foi testada
            CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' pModo 1 requests an insert and any other value an update. With no row found and pModo 0,
        ' error 45 stops the save. With a row found and pModo 1, error 15 stops it. The two
        ' remaining combinations choose vModo 1 and 0.
        If mChaveExiste = False Then
            If pModo <> 1 Then
                '#45 - Registro não existe
                CR77Lib.oErr.CR_ExibeErros(45, _
                    "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vModo = 1
            End If
        Else
            If pModo = 1 Then
                '#15 - Registro já existente
                CR77Lib.oErr.CR_ExibeErros(15, _
                    "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vModo = 0
            End If
        End If

' The error handler resumes here when CR_ExibeErros returns 4. The statement is then rebuilt from
' the current fields and executed again with the same vModo.
L1:
        ' The INSERT names twenty-five columns in the same order as its VALUES list. Adding a
        ' column needs matching entries in both lists, in the UPDATE below, and in sMoveDados.
        If vModo = 1 Then
            vSql = "INSERT INTO ESO_S1390_MENSAL_ATIV_CONC("
            vSql = vSql & "CodEmpresa,"
            vSql = vSql & "Competencia,"
            vSql = vSql & "NroFilial,"
            vSql = vSql & "IdentAbertura,"
            vSql = vSql & "IndExportacao,"
            vSql = vSql & "Exportado,"
            vSql = vSql & "Evento,"
            vSql = vSql & "versao,"
            vSql = vSql & "idEvento,"
            vSql = vSql & "indRetificacao,"
            vSql = vSql & "nrRecibo,"
            vSql = vSql & "indApuracao,"
            vSql = vSql & "perApuracao,"
            vSql = vSql & "tpAmb,"
            vSql = vSql & "procEmi,"
            vSql = vSql & "indSegmento,"
            vSql = vSql & "verProc,"
            vSql = vSql & "tpInscricao,"
            vSql = vSql & "nrInscricao,"
            vSql = vSql & "recBrutaTotMes,"
            vSql = vSql & "recBrutaTotAno,"
            vSql = vSql & "recBrutaAtssMes,"
            vSql = vSql & "recBrutaAtssAno,"
            vSql = vSql & "fatorMes,"
            vSql = vSql & "fator13)"
            vSql = vSql & " VALUES ("
            vSql = vSql & "$[" & mCodEmpresa & "],"
            vSql = vSql & "%" & mCompetencia & ","
            vSql = vSql & "%" & mNroFilial & ","
            vSql = vSql & "$[" & mIdentAbertura & "],"
            vSql = vSql & "$[" & mIndExportacao & "],"
            vSql = vSql & "$[" & mExportado & "],"
            vSql = vSql & "$[" & mEvento & "],"
            vSql = vSql & "$[" & mversao & "],"
            vSql = vSql & "$[" & midEvento & "],"
            vSql = vSql & "%" & mindRetificacao & ","
            vSql = vSql & "$[" & mnrRecibo & "],"
            vSql = vSql & "%" & mindApuracao & ","
            vSql = vSql & "$[" & mperApuracao & "],"
            vSql = vSql & "%" & mtpAmb & ","
            vSql = vSql & "%" & mprocEmi & ","
            vSql = vSql & "%" & mindSegmento & ","
            vSql = vSql & "$[" & mverProc & "],"
            vSql = vSql & "%" & mtpInscricao & ","
            vSql = vSql & "$[" & mnrInscricao & "],"

            ' Double values follow the # marker and are turned into text by plain string
            ' concatenation before CR_Traduz sees them.
            vSql = vSql & "#" & mrecBrutaTotMes & ","
            vSql = vSql & "#" & mrecBrutaTotAno & ","
            vSql = vSql & "#" & mrecBrutaAtssMes & ","
            vSql = vSql & "#" & mrecBrutaAtssAno & ","
            vSql = vSql & "#" & mfatorMes & ","
            vSql = vSql & "#" & mfator13 & ")"


        Else
            ' The UPDATE sets every non-key column and matches the six key columns only in WHERE,
            ' so this branch never changes a row's key values.
            vSql = "UPDATE ESO_S1390_MENSAL_ATIV_CONC SET "
            vSql = vSql & "IndExportacao =$[" & mIndExportacao & "],"
            vSql = vSql & "Exportado =$[" & mExportado & "],"
            vSql = vSql & "Evento =$[" & mEvento & "],"
            vSql = vSql & "versao =$[" & mversao & "],"
            vSql = vSql & "idEvento =$[" & midEvento & "],"
            vSql = vSql & "indRetificacao = %" & mindRetificacao & ","
            vSql = vSql & "nrRecibo =$[" & mnrRecibo & "],"
            vSql = vSql & "tpAmb = %" & mtpAmb & ","
            vSql = vSql & "procEmi = %" & mprocEmi & ","
            vSql = vSql & "indSegmento = %" & mindSegmento & ","
            vSql = vSql & "verProc =$[" & mverProc & "],"
            vSql = vSql & "tpInscricao = %" & mtpInscricao & ","
            vSql = vSql & "nrInscricao =$[" & mnrInscricao & "],"

            vSql = vSql & "recBrutaTotMes = #" & mrecBrutaTotMes & ","
            vSql = vSql & "recBrutaTotAno = #" & mrecBrutaTotAno & ","
            vSql = vSql & "recBrutaAtssMes = #" & mrecBrutaAtssMes & ","
            vSql = vSql & "recBrutaAtssAno = #" & mrecBrutaAtssAno & ","
            vSql = vSql & "fatorMes = #" & mfatorMes & ","
            vSql = vSql & "fator13 = #" & mfator13

            vSql = vSql & " WHERE "
            vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
            vSql = vSql & " AND Competencia = %" & mCompetencia
            vSql = vSql & " AND NroFilial = %" & mNroFilial
            vSql = vSql & " AND IdentAbertura =$[" & mIdentAbertura & "]"
            vSql = vSql & " AND indApuracao = %" & mindApuracao
            vSql = vSql & " AND perApuracao =$[" & mperApuracao & "]"

        End If
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                ' The count of affected rows is not read, so Retorno becomes 0 as soon as Execute
                ' returns without raising.
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                '#1019 - Erro de Instrução SQL
                CR77Lib.oErr.CR_ExibeErros(1019, _
                     .CR_MsgErro & vbCrLf & .CR_SQLGerado, _
                     16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        mRetorno = 0
L2:
        Exit Sub
L3:
        ' The value returned by CR_ExibeErros picks the path: 4 retries from L1, and any other
        ' value ends the call with Retorno 2.
        Select Case CR77Lib.oErr.CR_ExibeErros(Err.Number, _
            Err.Description, 16, "Método: Salva", 0)
            Case 4
                Resume L1
            Case Else
                mRetorno = 2
                Resume L2
        End Select

    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    Private Sub sMoveDados()
        '------------------------------------------------------------------------------ 

        On Error GoTo L0

        ' Called from MontaSet and LeProximo. A missing or exhausted set only sets Retorno 1 and
        ' leaves every field untouched.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Each column is tested with IsNull6 before it is read. A null becomes an empty string for
        ' text fields and 0 for numeric ones, so no field holds a database null after a read.
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' Under Option Strict Off the value is converted implicitly to Short. A value out of
            ' range, such as 70000, raises an error that lands in L0 with Retorno 2, and the
            ' columns copied before it keep their new values.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("IdentAbertura").Value) Then
            mIdentAbertura = ""
        Else
            mIdentAbertura = mDset.Fields("IdentAbertura").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If
        If IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("indSegmento").Value) Then
            mindSegmento = 0
        Else
            mindSegmento = mDset.Fields("indSegmento").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("recBrutaTotMes").Value) Then
            mrecBrutaTotMes = 0
        Else
            ' Only the six Double columns go through CR_fFormataValor; every other column is
            ' assigned directly from the field value.
            mrecBrutaTotMes = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("recBrutaTotMes").Value)
        End If
        If IsNull6(mDset.Fields("recBrutaTotAno").Value) Then
            mrecBrutaTotAno = 0
        Else
            mrecBrutaTotAno = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("recBrutaTotAno").Value)
        End If
        If IsNull6(mDset.Fields("recBrutaAtssMes").Value) Then
            mrecBrutaAtssMes = 0
        Else
            mrecBrutaAtssMes = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("recBrutaAtssMes").Value)
        End If
        If IsNull6(mDset.Fields("recBrutaAtssAno").Value) Then
            mrecBrutaAtssAno = 0
        Else
            mrecBrutaAtssAno = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("recBrutaAtssAno").Value)
        End If
        If IsNull6(mDset.Fields("fatorMes").Value) Then
            mfatorMes = 0
        Else
            mfatorMes = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("fatorMes").Value)
        End If
        If IsNull6(mDset.Fields("fator13").Value) Then
            mfator13 = 0
        Else
            mfator13 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("fator13").Value)
        End If
        ' Retorno 0 is reached only after every column has been copied without error.
        mRetorno = 0
        Exit Sub

L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, _
        Err.Description, _
        16, "Método: MoveDados", 0)
        mRetorno = 2

    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    'Exclusão de um registro 
    '------------------------------------------------------------------------------ 
    Public Sub Exclui()
        '------------------------------------------------------------------------------ 
        Dim vSql As String

        ' There is no check here for a missing connection or database type. With no connection,
        ' Execute raises and L0 reports it with Retorno 2.
        On Error GoTo L0

        ' Deletes by the full six-field key. No prior BuscaChave is needed, and the lookup flags
        ' keep whatever values they had.
        vSql = "DELETE FROM ESO_S1390_MENSAL_ATIV_CONC"
        vSql = vSql & " WHERE "
        vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & mCompetencia
        vSql = vSql & " AND NroFilial = %" & mNroFilial
        vSql = vSql & " AND IdentAbertura =$[" & mIdentAbertura & "]"
        vSql = vSql & " AND indApuracao = %" & mindApuracao
        vSql = vSql & " AND perApuracao =$[" & mperApuracao & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                '#1019 - Erro de Instrução SQL
                CR77Lib.oErr.CR_ExibeErros(1019, _
                     .CR_MsgErro & vbCrLf & .CR_SQLGerado, _
                     16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' Retorno 0 means the statement ran, whether or not any row matched the key.
        mRetorno = 0

        Exit Sub

L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, _
        Err.Description, _
        16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    'Exclusão de registros 
    '------------------------------------------------------------------------------ 
    Public Sub ExcluiGeral()
        '------------------------------------------------------------------------------ 
        Dim vSql As String

        On Error GoTo L0

        ' Filters on company, competency, indApuracao and perApuracao only. One call therefore
        ' removes the matching rows of every branch and every IdentAbertura; with branches 1, 2
        ' and 3 sharing those four values, all three are deleted.
        vSql = "DELETE FROM ESO_S1390_MENSAL_ATIV_CONC"
        vSql = vSql & " WHERE "
        vSql = vSql & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND Competencia = %" & mCompetencia

        vSql = vSql & " AND indApuracao = %" & mindApuracao
        vSql = vSql & " AND perApuracao =$[" & mperApuracao & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado, , -1)
            Else
                '#1019 - Erro de Instrução SQL
                CR77Lib.oErr.CR_ExibeErros(1019, _
                     .CR_MsgErro & vbCrLf & .CR_SQLGerado, _
                     16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        ' As in Exclui, Retorno 0 means the DELETE executed, regardless of how many rows it
        ' removed.
        mRetorno = 0

        Exit Sub

L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, _
        Err.Description, _
        16, "Método: Exclui", 0)
        mRetorno = 2

    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    Public Sub LeProximo()
        '------------------------------------------------------------------------------ 
        On Error Resume Next

        ' Because of Resume Next, errors from MoveNext or the EOF test are not reported. Errors
        ' while copying the row are still handled inside sMoveDados, which has its own handler.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Advances before testing EOF, so after MontaSet has loaded the first row, each call loads
        ' the next one. With three rows in the set, the first two calls give Retorno 0 and the
        ' third gives 1.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    'Initialize de classe 
    '------------------------------------------------------------------------------ 
    Private Sub Class_Initialize_VB6()
        '------------------------------------------------------------------------------ 
    End Sub
    '------------------------------------------------------------------------------ 


    '------------------------------------------------------------------------------ 
    'Terminate de classe 
    '------------------------------------------------------------------------------ 
    Private Sub Class_Terminate_VB6()
        '------------------------------------------------------------------------------ 
        On Error Resume Next
        ' The recordset is closed and the references dropped. The connection is the object the caller assigned through
        ' BDConexao, and this class never closes it.
        FechaRecordset(mDset)
        mDset = Nothing
        ' Only the reference is dropped here, so a later read of BDConexao returns Nothing.
        mCnx = Nothing
    End Sub
#End Region


    ''' <summary>
    ''' Sets the fields to known starting values. mTipoBanco at -1 keeps MontaSet and BuscaChave
    ''' from running until BDClasse is assigned. Numeric fields not listed keep their default 0, and
    ''' mTotalSet stays False until a connection is assigned.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Propriedades privadas -------------------
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mCodEmpresa = ""
        mIdentAbertura = ""
        mIndExportacao = ""
        mExportado = ""
        mEvento = ""
        mversao = ""
        midEvento = ""
        mnrRecibo = ""
        mperApuracao = ""
        mverProc = ""
        mnrInscricao = ""
        '----------------------------------------

        Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Runs the same cleanup as Class_Terminate_VB6 through the overload below, then tells the
    ''' garbage collector not to finalize the object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' The disposing flag is not consulted; every call, whether explicit or repeated, runs
    ''' Class_Terminate_VB6 again.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Me.Class_Terminate_VB6()
    End Sub

End Class
