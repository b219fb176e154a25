' Maps rows of the CST_PONTO_MOVEL table to one set of member fields and back, keyed by CodPes,
' DataProc and Tipo. A caller hands in a connection through BDConexao and a BDClasse other than
' -1, then fills the key properties. To read, it calls MontaSet and LeProximo, which fill the
' fields through sMoveDados. To write, it calls BuscaChave and then Salva, which uses the flags
' BuscaChave leaves behind to choose INSERT or UPDATE. Each statement is built with value markers,
' passed through oSQL.CR_Traduz, and has the bare table name replaced by sLink before it runs on
' the caller's connection.
Imports VBLibrary.VB6Methods

Friend Class o77PontoMovel
    Implements IDisposable
    
    'Local variable(s) to hold property value(s)
    Private Const ctObj As String = "o77PontoMovel"
    ''' <summary>
    ''' Qualified name that Replace puts in place of every CST_PONTO_MOVEL in the translated SQL, so
    ''' each statement is sent against that object instead of the bare name.
    ''' </summary>
    Private Const sLink As String = "Linkhpm.hpm.dbo.CST_PONTO_MOVEL"
    ''' <summary>
    ''' Answer of the last BuscaChave whose query ran. True means a matching row exists, so Salva
    ''' allows only UPDATE; False means it allows only INSERT.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' True only after a BuscaChave whose query actually ran; while it is False, Salva writes
    ''' nothing.
    ''' </summary>
    Private mBuscaChave As Boolean

    'Local copy(s) of the BD connection or dataset
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset that MontaSet leaves open so that LeProximo can advance it; sMoveDados reads its
    ''' current row.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Code behind Retorno: 0 for success, 1 for no row or past the last row, 2 for a refused or
    ''' failed call.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, BuscaChave matches on CodPes alone; when False it also requires DataProc and
    ''' Tipo.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 from the constructor; MontaSet and BuscaChave only check that it is no longer
    ''' -1, and no other value of it is read here.
    ''' </summary>
    Private mTipoBanco As Short

    'Property Local Variable(s)
    Private mCodPes As Integer
    ''' <summary>
    ''' Date kept as text and sent after the @ marker; in Salva's INSERT a blank or whitespace-only
    ''' value becomes NULL instead.
    ''' </summary>
    Private mDataProc As String
    Private mTipo As Short
    Private mStatus As Short
    Private mIDe As Integer
    Private mEmpresa As String
    Private mFilial As Integer
    Private mName As String
    Private mCPF As String
    Private mPIS As String
    Private mCTPS As String
    Private mCell As String
    Private mEmail As String
    Private mDepName As String
    Private mIvrRoute As Short
    Private mTelAllow As String
    Private mCarNumber As String
    Private mState As String
    Private mDtAdmissao As String
    Private mApiKey As String

    Public Property codPes() As Integer
        Get
            codPes = mCodPes
        End Get
        Set(ByVal Value As Integer)
            mCodPes = Value
        End Set
    End Property

    Public Property DataProc() As String
        Get
            DataProc = mDataProc
        End Get
        Set(ByVal Value As String)
            mDataProc = Value
        End Set
    End Property

    Public Property Tipo() As Short
        Get
            Tipo = mTipo
        End Get
        Set(ByVal Value As Short)
            mTipo = Value
        End Set
    End Property

    Public Property Status() As Short
        Get
            Status = mStatus
        End Get
        Set(ByVal Value As Short)
            mStatus = Value
        End Set
    End Property

    Public Property id() As Integer
        Get
            id = mIDe
        End Get
        Set(ByVal Value As Integer)
            mIDe = Value
        End Set
    End Property

    Public Property Filial() As Integer
        Get
            Filial = mFilial
        End Get
        Set(ByVal Value As Integer)
            mFilial = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Name = mName
        End Get
        Set(ByVal Value As String)
            mName = Value
        End Set
    End Property

    Public Property Empresa() As String
        Get
            Empresa = mEmpresa
        End Get
        Set(ByVal Value As String)
            mEmpresa = Value
        End Set
    End Property

    Public Property CPF() As String
        Get
            CPF = mCPF
        End Get
        Set(ByVal Value As String)
            mCPF = Value
        End Set
    End Property

    Public Property PIS() As String
        Get
            PIS = mPIS
        End Get
        Set(ByVal Value As String)
            mPIS = Value
        End Set
    End Property

    Public Property CTPS() As String
        Get
            CTPS = mCTPS
        End Get
        Set(ByVal Value As String)
            mCTPS = Value
        End Set
    End Property

    Public Property Cell() As String
        Get
            Cell = mCell
        End Get
        Set(ByVal Value As String)
            mCell = Value
        End Set
    End Property

    Public Property Email() As String
        Get
            Email = mEmail
        End Get
        Set(ByVal Value As String)
            mEmail = Value
        End Set
    End Property
    Public Property ApiKey() As String
        Get
            ApiKey = mApiKey
        End Get
        Set(ByVal Value As String)
            mApiKey = Value
        End Set
    End Property
    Public Property DepName() As String
        Get
            DepName = mDepName
        End Get
        Set(ByVal Value As String)
            mDepName = Value
        End Set
    End Property

    Public Property IvrRoute() As Short
        Get
            IvrRoute = mIvrRoute
        End Get
        Set(ByVal Value As Short)
            mIvrRoute = Value
        End Set
    End Property

    Public Property TelAllow() As String
        Get
            TelAllow = mTelAllow
        End Get
        Set(ByVal Value As String)
            mTelAllow = Value
        End Set
    End Property

    Public Property CarNumber() As String
        Get
            CarNumber = mCarNumber
        End Get
        Set(ByVal Value As String)
            mCarNumber = Value
        End Set
    End Property

    Public Property State() As String
        Get
            State = mState
        End Get
        Set(ByVal Value As String)
            mState = Value
        End Set
    End Property

    Public Property DtAdmissao() As String
        Get
            DtAdmissao = mDtAdmissao
        End Get
        Set(ByVal Value As String)
            mDtAdmissao = Value
        End Set
    End Property
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' The object created here is replaced by Value on the next line, so the field ends up
            ' holding the caller's connection.
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection forces mTotalSet to True, so a later BuscaChave matches on
            ' CodPes alone unless TotalSet is written False after this property.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            'Return the return value
            Retorno = mRetorno
        End Get
    End Property

    ''' <summary>
    ''' Writing False here only lasts if it comes after BDConexao, because assigning the connection
    ''' sets the flag back to True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than -1 lets MontaSet and BuscaChave go past their precondition check.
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
    ''' Loads the rows matching the full key into mDset and copies the first row into the fields
    ''' through sMoveDados, giving Retorno 0. When nothing matches, Retorno is 1 and the fields keep
    ''' their previous values. The recordset is left open so LeProximo can walk any further rows.
    ''' </summary>
    Public Sub MontaSet()
        On Error GoTo lErro

        Dim lsSql As String

        lsSql = ""

        ' A missing connection or an unset BDClasse ends the call here with Retorno 2, before any
        ' query is built.
        If mCnx Is Nothing Then
            MsgBox6("Conexão com o Banco de Dados não informado!", vbInformation, "Método: MontaSet")
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            MsgBox6("Tipo de Banco de Dados não informado!", vbInformation, "Método: MontaSet")
            mRetorno = 2
            Exit Sub
        End If

        ' The earlier result set is released first, so LeProximo cannot continue a previous query
        ' once MontaSet is called again.
        mDset = Nothing
        mDset = New ADODB.Recordset


        lsSql = "SELECT * FROM CST_PONTO_MOVEL"
        lsSql += " WHERE "

        ' A marker goes before each value: % before the numeric members and @ before the date
        ' text. For example, codPes 15 and Tipo 2 give " CodPes = %15" and " AND Tipo = %2"; the
        ' text CR_Traduz leaves in CR_SQLGerado is what actually runs.
        lsSql &= " CodPes = %" & mCodPes
        lsSql &= " AND DataProc = @" & mDataProc
        lsSql &= " AND Tipo = %" & mTipo

        ' When CR_Traduz returns False, CR_SQLGerado is shown as the message instead of being
        ' executed, and Retorno becomes 2.
        With oSQL
            If .CR_Traduz(lsSql) = False Then
                MsgBox6(.CR_SQLGerado, vbInformation, "Método: MontaSet")
                mRetorno = 2
                Exit Sub
            Else
                ' The bare name is swapped for sLink only after translation, so CR_Traduz only
                ' ever sees the bare table name.
                lsSql = Replace(.CR_SQLGerado, "CST_PONTO_MOVEL", sLink)
                mDset = mCnx.Execute(lsSql)
            End If
        End With

        ' An empty result returns 1 here; sMoveDados repeats the EOF test because LeProximo also
        ' calls it.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

' Runtime errors from building or running the query show Err.Description and end the call with
' Retorno 2.
lErro:
        MsgBox6(Err.Description, vbInformation, "Método: MontaSet")
        mRetorno = 2
    End Sub

    ''' <summary>
    ''' Tells whether a row with the current key exists and stores the answer in mChaveExiste. It
    ''' sets mBuscaChave only when the query ran, and both flags decide the next Salva; Retorno is
    ''' not touched. Any failure returns False with mBuscaChave False, which makes Salva refuse.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo lErro

        Dim lsSql As String
        Dim lDset As ADODB.Recordset

        lsSql = ""
        ' Resetting mBuscaChave first means an early exit or an error leaves Salva blocked;
        ' mChaveExiste keeps its previous value in those cases.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            MsgBox6("Conexão com o Banco de Dados não informado!", vbInformation, "Método: BuscaChave")
            Exit Function
        End If

        If mTipoBanco = -1 Then
            MsgBox6("Tipo de Banco de Dados não informado!", vbInformation, "Método: BuscaChave")
            Exit Function
        End If

        lsSql = "SELECT * FROM CST_PONTO_MOVEL"
        lsSql += " WHERE "
        lsSql &= " CodPes = %" & mCodPes

        ' With mTotalSet True, as it is after BDConexao is assigned, any row for this CodPes
        ' counts as an existing key. The UPDATE that Salva then sends still selects its row by all
        ' three key columns.
        If Not mTotalSet Then
            lsSql &= " AND DataProc = @" & mDataProc
            lsSql &= " AND Tipo = %" & mTipo
        End If


        With oSQL
            If .CR_Traduz(lsSql) = False Then
                MsgBox6(.CR_SQLGerado, vbInformation, "Método: BuscaChave")
                ' lDset is still Nothing on this path, which the cleanup block allows for.
                GoTo SaiObjeto
            Else
                lsSql = Replace(.CR_SQLGerado, "CST_PONTO_MOVEL", sLink)
                lDset = mCnx.Execute(lsSql)
            End If
        End With

        ' Only whether the result is empty matters; no column values are read from this recordset.
        If lDset.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

' Shared exit for success, translation failure and errors. It closes the local recordset only when
' it exists and is open, then releases it.
SaiObjeto:
        If Not lDset Is Nothing AndAlso lDset.State = ADODB.ObjectStateEnum.adStateOpen Then lDset.Close()
        lDset = Nothing
        Exit Function

lErro:
        MsgBox6(Err.Description, vbInformation, "Método: BuscaChave")
        mBuscaChave = False
        BuscaChave = False
        ' Resume clears the error state and still runs the cleanup block.
        Resume SaiObjeto
    End Function

    ''' <summary>
    ''' Writes the current field values. pModo 1 asks for an INSERT and any other value asks for an
    ''' UPDATE by the full key. The request must agree with the last BuscaChave: pModo 1 with an
    ''' existing key, or pModo 0 with no key, sets Retorno 2 without touching the database. Salva
    ''' never changes mBuscaChave or mChaveExiste, so they keep describing the last BuscaChave.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        On Error GoTo lErro

        Dim lsSql As String
        Dim lModoLocal As Short

        lsSql = ""

        ' Without a completed BuscaChave nothing is written and Retorno becomes 2.
        If mBuscaChave = False Then
            MsgBox6("Conexão com o Banco de Dados não informado!", vbInformation, "Método: Salva")
            mRetorno = 2
            Exit Sub
        End If

        If mChaveExiste = False Then
            If pModo = 1 Then
                lModoLocal = 1
            Else
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                mRetorno = 2
                Exit Sub
            Else
                lModoLocal = 0
            End If
        End If

        If lModoLocal = 1 Then
            lsSql = "INSERT INTO CST_PONTO_MOVEL("
            lsSql += "CodPes,"
            lsSql += "DataProc,"
            lsSql += "Tipo,"
            lsSql += "Status,"
            lsSql += "Empresa,"
            lsSql += "Filial,"
            lsSql += "ID,"
            lsSql += "Name,"
            lsSql += "CPF,"
            lsSql += "PIS,"
            lsSql += "CTPS,"
            lsSql += "Cell,"
            lsSql += "Email,"
            lsSql += "DepName,"
            lsSql += "IvrRoute,"
            lsSql += "TelAllow,"
            lsSql += "CarNumber,"
            lsSql += "State,"
            lsSql += "DtAdmissao,"
            lsSql += "ApiKey)"
            lsSql += " VALUES ("
            ' Text members are wrapped as $[value] and numeric ones take %, in column order; for
            ' example, DepName "Vendas" adds "$[Vendas],".
            lsSql &= "%" & mCodPes & ","

            ' A blank or whitespace-only DataProc is inserted as NULL.
            If Trim(mDataProc) = "" Then
                lsSql &= "NULL,"
            Else
                lsSql &= "@" & mDataProc & ","
            End If

            lsSql &= "%" & mTipo & ","
            lsSql &= "%" & mStatus & ","
            lsSql &= "$[" & mEmpresa & "],"
            lsSql &= "%" & mFilial & ","
            lsSql &= "%" & mIDe & ","
            lsSql &= "$[" & mName & "],"
            lsSql &= "$[" & mCPF & "],"
            lsSql &= "$[" & mPIS & "],"
            lsSql &= "$[" & mCTPS & "],"
            lsSql &= "$[" & mCell & "],"
            lsSql &= "$[" & mEmail & "],"
            lsSql &= "$[" & mDepName & "],"
            lsSql &= "%" & mIvrRoute & ","
            lsSql &= "$[" & mTelAllow & "],"
            lsSql &= "$[" & mCarNumber & "],"
            lsSql &= "$[" & mState & "],"

            ' INSERT tests DtAdmissao only for blankness, while UPDATE tests it with IsDate6. So a
            ' non-blank value is always sent by INSERT, but becomes NULL on UPDATE whenever
            ' IsDate6 returns False.
            If Trim(mDtAdmissao) = "" Then
                lsSql &= "NULL,"
            Else
                lsSql &= "@" & mDtAdmissao & ","
            End If
            lsSql &= "$[" & mApiKey & "])"

        Else
            ' The key columns CodPes, DataProc and Tipo never appear in the SET list; they only
            ' pick the row in the WHERE clause.
            lsSql = "UPDATE CST_PONTO_MOVEL SET "
            lsSql &= "Status = %" & mStatus & ","
            lsSql &= "Empresa = $[" & mEmpresa & "],"
            lsSql &= "Filial = %" & mFilial & ","
            lsSql &= "ID = %" & mIDe & ","
            lsSql &= "Name =$[" & mName & "],"
            lsSql &= "CPF =$[" & mCPF & "],"
            lsSql &= "PIS =$[" & mPIS & "],"
            lsSql &= "CTPS =$[" & mCTPS & "],"
            lsSql &= "Cell =$[" & mCell & "],"
            lsSql &= "Email =$[" & mEmail & "],"
            lsSql &= "DepName =$[" & mDepName & "],"
            lsSql &= "IvrRoute = %" & mIvrRoute & ","
            lsSql &= "TelAllow =$[" & mTelAllow & "],"
            lsSql &= "CarNumber =$[" & mCarNumber & "],"
            lsSql &= "State =$[" & mState & "],"

            If IsDate6(mDtAdmissao) = False Then
                lsSql &= "DtAdmissao = NULL"
            Else
                lsSql &= "DtAdmissao = @" & mDtAdmissao
            End If
            lsSql &= ",ApiKey =$[" & mApiKey & "]"
            lsSql += " WHERE "
            lsSql &= " CodPes = %" & mCodPes
            lsSql &= " AND DataProc = @" & mDataProc
            lsSql &= " AND Tipo = %" & mTipo
        End If


        ' The statement runs through Execute and no result is read, so the number of affected rows
        ' is not checked; Retorno 0 only means no error was raised.
        With oSQL
            If .CR_Traduz(lsSql) = False Then
                MsgBox6(.CR_SQLGerado, vbInformation, "Método: Salva")
                mRetorno = 2
                Exit Sub
            Else
                lsSql = Replace(.CR_SQLGerado, "CST_PONTO_MOVEL", sLink)
                mCnx.Execute(lsSql)
            End If
        End With

        mRetorno = 0

SaiObjeto:
        Exit Sub

' Errors show Err.Description and give Retorno 2; Resume SaiObjeto clears the error before
' leaving.
lErro:
        MsgBox6(Err.Description, vbInformation, "Método: Salva")
        mRetorno = 2
        Resume SaiObjeto

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into each property field, turning a DBNull numeric column
    ''' into 0 and a DBNull text column into "". It sets Retorno 0 on success and 1 when mDset is
    ''' missing or at EOF. Values are assigned with implicit conversion, so a value that does not
    ''' fit its field raises an error that goes to the handler below.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo lErro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        Else
            If mDset.EOF Then
                mRetorno = 1
                Exit Sub
            Else

                If IsDBNull(mDset("codPes").Value) Then
                    mCodPes = 0
                Else
                    mCodPes = mDset("codPes").Value
                End If

                If IsDBNull(mDset("DataProc").Value) Then
                    mDataProc = ""
                Else
                    mDataProc = mDset("DataProc").Value
                End If

                If IsDBNull(mDset("Tipo").Value) Then
                    mTipo = 0
                Else
                    mTipo = mDset("Tipo").Value
                End If

                If IsDBNull(mDset("Status").Value) Then
                    mStatus = 0
                Else
                    mStatus = mDset("Status").Value
                End If

                If IsDBNull(mDset("Empresa").Value) Then
                    mEmpresa = ""
                Else
                    mEmpresa = mDset("Empresa").Value
                End If

                If IsDBNull(mDset("Filial").Value) Then
                    mFilial = 0
                Else
                    mFilial = mDset("Filial").Value
                End If

                If IsDBNull(mDset("id").Value) Then
                    mIDe = 0
                Else
                    mIDe = mDset("id").Value
                End If

                If IsDBNull(mDset("Name").Value) Then
                    mName = ""
                Else
                    mName = mDset("Name").Value
                End If

                If IsDBNull(mDset("CPF").Value) Then
                    mCPF = ""
                Else
                    mCPF = mDset("CPF").Value
                End If

                If IsDBNull(mDset("PIS").Value) Then
                    mPIS = ""
                Else
                    mPIS = mDset("PIS").Value
                End If

                If IsDBNull(mDset("CTPS").Value) Then
                    mCTPS = ""
                Else
                    mCTPS = mDset("CTPS").Value
                End If

                If IsDBNull(mDset("Cell").Value) Then
                    mCell = ""
                Else
                    mCell = mDset("Cell").Value
                End If

                If IsDBNull(mDset("Email").Value) Then
                    mEmail = ""
                Else
                    mEmail = mDset("Email").Value
                End If

                If IsDBNull(mDset("DepName").Value) Then
                    mDepName = ""
                Else
                    mDepName = mDset("DepName").Value
                End If

                If IsDBNull(mDset("IvrRoute").Value) Then
                    mIvrRoute = 0
                Else
                    mIvrRoute = mDset("IvrRoute").Value
                End If

                If IsDBNull(mDset("TelAllow").Value) Then
                    mTelAllow = ""
                Else
                    mTelAllow = mDset("TelAllow").Value
                End If

                If IsDBNull(mDset("CarNumber").Value) Then
                    mCarNumber = ""
                Else
                    mCarNumber = mDset("CarNumber").Value
                End If

                If IsDBNull(mDset("State").Value) Then
                    mState = ""
                Else
                    mState = mDset("State").Value
                End If

                ' A date column becomes text here through conversion to String, and that text is
                ' what Salva later sends after the @ marker.
                If IsDBNull(mDset("DtAdmissao").Value) Then
                    mDtAdmissao = ""
                Else
                    mDtAdmissao = mDset("DtAdmissao").Value
                End If

                If IsDBNull(mDset("ApiKey").Value) Then
                    mApiKey = ""
                Else
                    mApiKey = mDset("ApiKey").Value
                End If

                mRetorno = 0
            End If
        End If

SaiObjeto:
        Exit Sub

' An error part way through leaves earlier fields holding the new row and later fields holding
' their old values, with Retorno 2.
lErro:
        MsgBox6(Err.Description, vbInformation, "Método: sMoveDados")
        mRetorno = 2
        Resume SaiObjeto
    End Sub

    ''' <summary>
    ''' Advances the recordset opened by MontaSet and loads the next row into the fields. At the
    ''' end, or when MontaSet never ran, Retorno becomes 1 and the fields keep the last row's
    ''' values.
    ''' </summary>
    Public Sub LeProximo()
        ' With Resume Next, an error from MoveNext is skipped and the EOF test still runs.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                Call sMoveDados()
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Only the references are dropped; neither the recordset nor the connection is closed here.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing
    End Sub

    ''' <summary>
    ''' mTipoBanco starts at -1, so no query runs until BDClasse is written. Both key-search flags
    ''' start False, so Salva refuses until a BuscaChave has run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mEmpresa = ""
        mName = ""
        mCPF = ""
        mPIS = ""
        mCTPS = ""
        mCell = ""
        mEmail = ""
        mDepName = ""
        mTelAllow = ""
        mCarNumber = ""
        mState = ""
        mApiKey = ""
        Class_Initialize_VB6()
    End Sub
    
    ''' <summary>
    ''' The release only sets references to Nothing, so repeated calls repeat the same step.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not read; both paths do the same release.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
