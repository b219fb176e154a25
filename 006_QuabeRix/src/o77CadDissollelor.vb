''' <summary>
''' Loads, inserts, updates, deletes and looks up rows of the CPA_DISSOLLELOR table through an ADODB
''' connection supplied by the caller, and keeps loaded rows as o77Dissollelor objects in a
''' Collection. Callers must set BDConexao and BDClasse first, because every database method starts
''' by raising error 1002 when the connection is missing and 1020 when the database type is unset.
''' Each statement is built as text and passed to CR77Lib.oSQL.CR_Traduz, and only its CR_SQLGerado
''' output is executed; a failed translation raises 1019 carrying CR_MsgErro and the generated text.
''' Carrega rebuilds the collection that Dissollelors, the default indexer and Contador read, while
''' Inclui and Edita check the key through BuscaChave before writing.
''' </summary>
Friend Class o77CadDissollelor
    Implements IDisposable

    '
    '   Propriedades auxiliares de tratamento de erro
    '
    Const ctObj As String = "o77CadDissollelor:"
    ''' <summary>
    ''' Goes in the fourth argument of every Err.Raise here, which is the HelpFile slot, while ctObj
    ''' joined with the method name fills the Source slot.
    ''' </summary>
    Const ctErr As String = "MITADEX"
    ''' <summary>
    ''' Holds the code raised when a key check fails: 15 in Inclui for an existing key, 45 in Edita
    ''' for a missing key.
    ''' </summary>
    Private mCodErro As Integer
    Private mDescErro As String = ""
    Private mTipoErro As Short


    '
    '   Conexao
    '
    '   Objetivo: Armazena Conexao de BD
    '
    Private mCnx As ADODB.Connection = Nothing

    ''' <summary>
    ''' Used only by Carrega, which creates it before the query and closes and releases it after the
    ''' last row.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Stays Nothing until the first Carrega; each Carrega replaces it with a new Collection, so
    ''' objects from an earlier load are no longer reachable through this class.
    ''' </summary>
    Private mDissollelors As Collection

    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 marks the database type as unset; every database method raises 1020 while it is
    ''' still -1.
    ''' </summary>
    Private mTipoBanco As Short = -1

    Public Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(ByVal pValor As ADODB.Connection)
            mCnx = New ADODB.Connection
            ' Only the caller's reference is kept; Class_Terminate_VB6 just drops it and never
            ' closes it, so opening and closing stay with the caller.
            mCnx = pValor
        End Set
    End Property

    WriteOnly Property BDClasse() As Short
        Set(ByVal pValor As Short)
            mTipoBanco = pValor
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    ReadOnly Property Dissollelors() As Collection
        Get
            Return mDissollelors
        End Get
    End Property

    ''' <summary>
    ''' The index goes straight to Collection.Item, so it counts from 1 in the order Carrega added
    ''' the rows.
    ''' </summary>
    Default ReadOnly Property Dissollelor(ByVal pIndice As Short) As o77Dissollelor
        Get
            Return CType(mDissollelors.Item(pIndice), o77Dissollelor)
        End Get
    End Property

    '
    '   Contador
    '
    '   Objetivo: Retorna quantidade de elementos na coleção de objetos disponíveis para manipulação
    '
    ReadOnly Property Contador() As Short
        Get
            ' The Count is narrowed to Short, so it matches the Short index taken by the default
            ' property.
            Return CShort(mDissollelors.Count)
        End Get
    End Property

    '
    '   Metodo: Carrega
    '
    '   Objetivo: Carregar coleção de objetos Dissollelors a partir de seleção de banco de dados
    '
    '   Parametros: pCodigo - Código para carga de objetos. Quando de valor 0, a carga é total.
    '               pDesabilitado - Indica se carrega Disposivos desabilitados (Situacao = 1). Default não carrega.
    '
    Sub Carrega(ByVal pCodigo As Short, Optional ByVal pDesabilitado As Boolean = False)
        Dim mDsp As o77Dissollelor
        Dim mSQL As String = ""
        Dim mSit As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", ,
                      ctErr)
        End If

        ' The old recordset and collection are dropped before the query runs, so if the query
        ' raises, the class is left with an empty collection.
        mDset = Nothing
        mDset = New ADODB.Recordset
        If Not mDissollelors Is Nothing Then mDissollelors = Nothing
        mDissollelors = New Collection

        '
        ' ** Neste ponto, está tudo OK: Leio o primeiro registro.
        '
        Err.Clear()
        ' True loads only rows with Situacao = 1 and False only rows with Situacao = 0; no single
        ' call loads both.
        If pDesabilitado Then
            mSit = "1"
        Else
            mSit = "0"
        End If

        mSQL = "SELECT * FROM CPA_DISSOLLELOR"
        mSQL = mSQL & " WHERE Situacao = " & mSit

        ' A code above zero filters to that one row; zero or a negative code loads every row of
        ' the chosen Situacao, ordered by Codigo.
        If pCodigo > 0 Then
            mSQL = mSQL & " AND Codigo = " & pCodigo

        Else
            mSQL = mSQL & " ORDER BY Codigo "

        End If

        With CR77Lib.oSQL
            ' Only this query passes True as the second argument to CR_Traduz, and its text
            ' carries no % or $[ ] markers, unlike the statements in the other methods.
            If .CR_Traduz(mSQL, True) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If
        End With

        Do While Not mDset.EOF
            mDsp = New o77Dissollelor

            ' Numeric fields are read by joining "0" in front of the value, so 7 becomes the
            ' string "07" and an empty field becomes "0"; text fields use "" the same way.
            mDsp.Codigo = 0 & mDset.Fields("Codigo").Value
            mDsp.Denominacao = "" & mDset.Fields("Denominacao").Value
            mDsp.TipoComunicacao = 0 & mDset.Fields("TipoComunicacao").Value
            mDsp.ModoComunicacao = 0 & mDset.Fields("ModoComunicacao").Value
            mDsp.Catraca = 0 & mDset.Fields("Catraca").Value
            mDsp.COMNroDissollelor = "" & mDset.Fields("COMNroDissollelor").Value
            mDsp.COMPorta = "" & mDset.Fields("COMPorta").Value
            mDsp.COMVelocidade = 0 & mDset.Fields("COMVelocidade").Value
            mDsp.Situacao = 0 & mDset.Fields("Situacao").Value
            mDsp.CodLocal = 0 & mDset.Fields("CodLocal").Value
            mDsp.EndIP = "" & mDset.Fields("EndIP").Value
            mDsp.PortaTCP = 0 & mDset.Fields("PortaTCP").Value
            mDsp.CodFabricante = 0 & mDset.Fields("CodFabricante").Value
            mDsp.NroFabREP = "" & mDset.Fields("NroFabricacaoREP").Value
            ' When the row has no CodEmpLotac, the object gets CR77Lib.P_EmpLotac instead of an
            ' empty string.
            mDsp.CodEmpLotac = If("" & mDset.Fields("CodEmpLotac").Value = "", CR77Lib.P_EmpLotac, "" & mDset.Fields("CodEmpLotac").Value)
            mDsp.CodLotacao = "" & mDset.Fields("CodLotacao").Value

            mDissollelors.Add(mDsp)
            mDset.MoveNext()
            ' Called once per row, after the object is added and the cursor moves on.
            VBLibrary.VB6Methods.DoEvents6()

        Loop
        mDset.Close()
        mDset = Nothing

    End Sub

    Sub Inclui(ByVal pObjeto As o77Dissollelor)
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", ,
                      ctErr)
        End If

        ' Blocks a duplicate Codigo before any INSERT is built; the error is raised with code 15.
        If BuscaChave(pObjeto.Codigo) Then
            mCodErro = 15
            Err.Raise(mCodErro, ctObj & "Inclui", ,
                      ctErr)
        End If

        mSQL = "INSERT INTO CPA_DISSOLLELOR("
        mSQL = mSQL & "Codigo,"
        mSQL = mSQL & "Denominacao,"
        mSQL = mSQL & "TipoComunicacao,"
        mSQL = mSQL & "ModoComunicacao,"
        mSQL = mSQL & "Catraca,"
        mSQL = mSQL & "COMNroDissollelor,"
        mSQL = mSQL & "COMPorta,"
        mSQL = mSQL & "COMVelocidade,"
        mSQL = mSQL & "Situacao,"
        mSQL = mSQL & "CodLocal,"
        mSQL = mSQL & "EndIP,"
        mSQL = mSQL & "PortaTCP,"
        mSQL = mSQL & "CodFabricante,"
        mSQL = mSQL & "NroFabricacaoREP,"
        mSQL = mSQL & "CodEmpLotac,"
        mSQL = mSQL & "CodLotacao)"
        mSQL = mSQL & " VALUES ("

        ' Numeric values are written with a % prefix and text values inside $[ ], and CR_Traduz
        ' turns that text into the statement that is run.
        With pObjeto
            mSQL = mSQL & "%" & .Codigo & ","
            mSQL = mSQL & "$[" & .Denominacao & "],"
            mSQL = mSQL & "%" & .TipoComunicacao & ","
            mSQL = mSQL & "%" & .ModoComunicacao & ","
            mSQL = mSQL & "%" & .Catraca & ","
            mSQL = mSQL & "$[" & .COMNroDissollelor & "],"
            mSQL = mSQL & "$[" & .COMPorta & "],"
            mSQL = mSQL & "%" & .COMVelocidade & ","
            mSQL = mSQL & "%" & .Situacao & ","
            mSQL = mSQL & "%" & .CodLocal & ","
            mSQL = mSQL & "$[" & .EndIP & "],"
            mSQL = mSQL & "%" & .PortaTCP & ","
            mSQL = mSQL & "%" & .CodFabricante & ","
            mSQL = mSQL & "$[" & .NroFabREP & "],"
            mSQL = mSQL & "$[" & .CodEmpLotac & "],"
            mSQL = mSQL & "$[" & .CodLotacao & "])"
        End With

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "Inclui",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If

        End With

    End Sub

    Sub Edita(ByVal pObjeto As o77Dissollelor)
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Edita", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Edita", ,
                      ctErr)
        End If

        ' An UPDATE needs an existing row; a missing Codigo raises 45 before any SQL is built.
        If Not BuscaChave(pObjeto.Codigo) Then
            mCodErro = 45
            Err.Raise(mCodErro, ctObj & "Edita", ,
                      ctErr)
        End If

        With pObjeto
            mSQL = "UPDATE CPA_DISSOLLELOR SET "

            mSQL = mSQL & "Denominacao =$[" & .Denominacao & "],"
            mSQL = mSQL & "TipoComunicacao = %" & .TipoComunicacao & ","
            mSQL = mSQL & "ModoComunicacao = %" & .ModoComunicacao & ","
            mSQL = mSQL & "Catraca = %" & .Catraca & ","
            mSQL = mSQL & "COMNroDissollelor =$[" & .COMNroDissollelor & "],"
            mSQL = mSQL & "COMPorta =$[" & .COMPorta & "],"
            mSQL = mSQL & "COMVelocidade = %" & .COMVelocidade & ","
            mSQL = mSQL & "Situacao = %" & .Situacao & ","
            mSQL = mSQL & "CodLocal = %" & .CodLocal & ","
            mSQL = mSQL & "EndIP = $[" & .EndIP & "],"
            mSQL = mSQL & "PortaTCP = %" & .PortaTCP & ","
            mSQL = mSQL & "CodFabricante = %" & .CodFabricante & ","
            mSQL = mSQL & "NroFabricacaoREP = $[" & .NroFabREP & "],"
            mSQL = mSQL & "CodEmpLotac =$[" & .CodEmpLotac & "],"
            mSQL = mSQL & "CodLotacao =$[" & .CodLotacao & "]"

            ' Codigo appears only in the WHERE clause, so Edita can never change a row's key.
            mSQL = mSQL & " WHERE Codigo = %" & .Codigo
        End With

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "Edita",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If
        End With
    End Sub

    Private Function BuscaChave(ByVal pCodigo As Short) As Boolean
        Dim mDs As ADODB.Recordset
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaChave", ,
                      ctErr)
        End If

        mSQL = "SELECT * FROM CPA_DISSOLLELOR"
        mSQL = mSQL & " WHERE Codigo = %" & pCodigo

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL) Then
                mDs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaChave",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If
        End With

        ' Only whether a row exists matters; none of its fields are read.
        If mDs.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If
        mDs.Close()
        mDs = Nothing

    End Function

    Function GetNomeDissollelor(ByVal pCodDisp As Short) As String
        Dim mDs As ADODB.Recordset
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "GetNomeDissollelor", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "GetNomeDissollelor", ,
                      ctErr)
        End If

        mSQL = "SELECT Denominacao FROM CPA_DISSOLLELOR"
        mSQL = mSQL & " WHERE Codigo = %" & pCodDisp

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL) Then
                mDs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "GetNomeDissollelor",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If
        End With

        ' A code with no row returns an empty string instead of raising.
        If mDs.EOF Then
            GetNomeDissollelor = ""
        Else
            GetNomeDissollelor = "" & mDs.Fields("Denominacao").Value
        End If
        mDs.Close()
        mDs = Nothing

    End Function

    Sub Exclui(ByVal pObjeto As o77Dissollelor)
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", ,
                      ctErr)
        End If

        ' No existence check is made, so deleting a Codigo with no row runs the DELETE and simply
        ' affects no rows.
        With pObjeto
            mSQL = "DELETE FROM CPA_DISSOLLELOR"
            mSQL = mSQL & " WHERE Codigo = %" & .Codigo
        End With

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "Exclui",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If
        End With
    End Sub

    Function Proximo() As Short
        Dim mDs As ADODB.Recordset
        Dim mSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Proximo", ,
                      ctErr)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Proximo", ,
                      ctErr)
        End If

        ' Stays -1 if the query returns no row at all.
        Proximo = -1

        mSQL = "SELECT MAX(Codigo) as M FROM CPA_DISSOLLELOR"

        With CR77Lib.oSQL
            If .CR_Traduz(mSQL) Then
                mDs = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Proximo",
                          .CR_MsgErro & vbCrLf & .CR_SQLGerado,
                          ctErr)
            End If
        End With

        If Not mDs.EOF Then
            ' An empty table gives MAX = NULL, so numbering starts at 1; with a highest Codigo of
            ' 41 the result is 42.
            If IsDBNull(mDs.Fields("m").Value) Then
                Proximo = 1
            Else
                Proximo = mDs.Fields("m").Value + 1
            End If
        End If
        mDs.Close()
        mDs = Nothing

    End Function


    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Errors are ignored here so teardown never raises from Dispose.
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored; both Dispose paths only release the recordset and connection
    ''' references.
    ''' </summary>
    Protected Overloads Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Nothing is left for a finalizer, since all cleanup already ran in Class_Terminate_VB6.
        GC.SuppressFinalize(Me)
    End Sub

End Class
