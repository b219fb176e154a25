''' <summary>
''' Loads, inserts, updates, deletes and logs rows of ESO_CONTRL_GER_EVENTOS for one company, keyed
''' by CodEmpresa, CodEvento and MesCompet, through an ADODB connection supplied by the caller.
''' Before any data method runs, the caller must set BDConexao and BDClasse, or the method raises
''' error 1002 or 1020. Every statement is first written with value markers and passed to
''' oSQL.CR_Traduz, and only the text it returns in CR_SQLGerado is executed. Carrega fills a
''' Collection of o77ContrGerEvento objects, which is then read through ContrGerEventos, the default
''' Objeto indexer and Contador. Dispose releases the recordset and drops the connection reference
''' without closing the connection.
''' </summary>
Friend Class o77CadContrGerEvento
    Implements IDisposable

    '---------------------------------------------------
    ' Declaraçao de Constants de uso da classe
    '---------------------------------------------------
    Private Const ctObj As String = "o77CadContrGerEvento:"
    ''' <summary>
    ''' Passed in the HelpFile position of every Err.Raise in the class.
    ''' </summary>
    Private Const ctErr As String = "MITADEX"

    '---------------------------------------------------
    ' Declaraçao de Variaveis de uso da classe
    '---------------------------------------------------
    Dim mCnx As ADODB.Connection

    'VARIAVEIS INICIADA PELO CLIENTE (APLICACAO)
    Dim mDset As ADODB.Recordset
    Dim mContrGerEventos As Collection

    '---------------------------------------------------
    ' Declaraçao de Variaveis INTERNAS DA CLASSE
    '---------------------------------------------------
    Private mOrdemSet As Short
    Private mCodErro As Short
    Private mTipoBanco As Short

    ''' <summary>
    ''' mTipoBanco starts at -1 as the "not set" mark, so each data method raises 1020 until
    ''' BDClasse has been assigned.
    ''' </summary>
    Sub New()
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        Class_Initialize_VB6()
    End Sub

    '---------------------------------------------------
    ' Declaraçao de PROPRIEDADES da classe
    '---------------------------------------------------
    Public Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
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
    Public ReadOnly Property ContrGerEventos() As Collection
        Get
            ' Returns Nothing until Carrega has run. Each Carrega builds a new collection, so a
            ' reference taken earlier keeps the old rows.
            ContrGerEventos = mContrGerEventos
        End Get
    End Property
    ''' <summary>
    ''' VB Collection indices start at 1, so valid values run from 1 to Contador. Any other index
    ''' makes Collection.Item raise an error.
    ''' </summary>
    Default Public ReadOnly Property Objeto(ByVal pIndice As Short) As o77ContrGerEvento
        Get
            Objeto = mContrGerEventos.Item(pIndice)
        End Get
    End Property
    ''' <summary>
    ''' Carrega must have run first, because the collection is only created there.
    ''' </summary>
    Public ReadOnly Property Contador() As Short
        Get
            Contador = mContrGerEventos.Count
        End Get
    End Property
    ''' <summary>
    ''' With pCodEvento blank, pMesCompet is ignored and every row of the company is returned,
    ''' ordered by Situacao and then CodEvento. Otherwise only the row with the full key is
    ''' returned, and no order is given.
    ''' </summary>
    Public Sub Carrega(ByVal pCodEmpresa As String, ByVal pCodEvento As String, ByVal pMesCompet As Integer)
        Dim mvarSQL As String = ""
        Dim lobjContrGerEvento As o77ContrGerEvento

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr)
        End If

        ' The previous recordset and collection are replaced, not appended to, so the collection
        ' afterwards holds only this call's rows.
        mDset = Nothing
        mDset = New ADODB.Recordset
        If Not mContrGerEventos Is Nothing Then
            mContrGerEventos = Nothing
        End If
        mContrGerEventos = New Collection

        'carrega o dataset
        'two-tier    
        Err.Clear()
        mvarSQL = "SELECT * FROM ESO_CONTRL_GER_EVENTOS"
        mvarSQL = mvarSQL _
                & " WHERE CodEmpresa =$[" & pCodEmpresa & "]"
        If pCodEvento <> "" Then
            mvarSQL = mvarSQL _
                    & " AND CodEvento =$[" & pCodEvento & "]"
            mvarSQL = mvarSQL _
                    & " AND MesCompet = %" & pMesCompet
        Else
            ' Example: Carrega("01", "", 5) builds SELECT * FROM ESO_CONTRL_GER_EVENTOS WHERE
            ' CodEmpresa =$[01] ORDER BY Situacao ASC, CodEvento ASC, and the 5 is not used.
            mvarSQL = mvarSQL _
                    & " ORDER BY Situacao ASC, CodEvento ASC"
        End If
        With oSQL
            ' On failure, error 1019 is raised with the translator's message and the generated
            ' text, so nothing is executed.
            If .CR_Traduz(mvarSQL, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        'carrega as propriedades a partir do dataset
        Do While Not mDset.EOF
            lobjContrGerEvento = New o77ContrGerEvento
            ' Concatenating with "" turns a database Null into an empty string instead of raising
            ' on the assignment.
            lobjContrGerEvento.CodEmpresa = "" & mDset.Fields("CodEmpresa").Value
            lobjContrGerEvento.CodEvento = "" & mDset.Fields("CodEvento").Value
            ' Numeric fields are prefixed with "0" and then converted back to a number. For
            ' example, 12 becomes "012" and then 12, while Null becomes "0" and then 0.
            lobjContrGerEvento.MesCompet = 0 & mDset.Fields("MesCompet").Value
            lobjContrGerEvento.DtEvento = "" & mDset.Fields("DtEvento").Value
            lobjContrGerEvento.HrEvento = "" & mDset.Fields("HrEvento").Value
            lobjContrGerEvento.NrSeq = 0 & mDset.Fields("NrSeq").Value
            lobjContrGerEvento.Situacao = 0 & mDset.Fields("Situacao").Value
            lobjContrGerEvento.DtExecucao = "" & mDset.Fields("DtExecucao").Value
            lobjContrGerEvento.HrExecucao = "" & mDset.Fields("HrExecucao").Value
            lobjContrGerEvento.NrSeqExecucao = 0 & mDset.Fields("NrSeqExecucao").Value
            lobjContrGerEvento.CodUsuario = "" & mDset.Fields("CodUsuario").Value
            mContrGerEventos.Add(lobjContrGerEvento)
            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop
        ' Only the recordset is closed. The o77ContrGerEvento objects already copied into the
        ' collection stay available.
        mDset.Close()
        mDset = Nothing
    End Sub
    ''' <summary>
    ''' Refuses duplicates: if BuscaChave finds a row with the same key, error 15 is raised and
    ''' nothing is inserted.
    ''' </summary>
    Public Sub Inclui(ByVal pObjeto As o77ContrGerEvento)
        Dim mvarSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", Nothing, ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", Nothing, ctErr)
        End If

        If BuscaChave(pObjeto.CodEmpresa, pObjeto.CodEvento, pObjeto.MesCompet) Then
            mCodErro = 15
            Err.Raise(mCodErro, ctObj & "Inclui", Nothing, ctErr)
        End If

        mvarSQL = "INSERT INTO ESO_CONTRL_GER_EVENTOS("
        mvarSQL = mvarSQL & "CodEmpresa,"
        mvarSQL = mvarSQL & "CodEvento,"
        mvarSQL = mvarSQL & "MesCompet,"
        mvarSQL = mvarSQL & "DtEvento,"
        mvarSQL = mvarSQL & "HrEvento,"
        mvarSQL = mvarSQL & "NrSeq,"
        mvarSQL = mvarSQL & "Situacao,"
        mvarSQL = mvarSQL & "DtExecucao,"
        mvarSQL = mvarSQL & "HrExecucao,"
        mvarSQL = mvarSQL & "NrSeqExecucao,"
        mvarSQL = mvarSQL & "CodUsuario)"
        mvarSQL = mvarSQL & " VALUES ("
        With pObjeto
            mvarSQL = mvarSQL & "$[" & .CodEmpresa & "],"
            mvarSQL = mvarSQL & "$[" & .CodEvento & "],"
            mvarSQL = mvarSQL & "%" & .MesCompet & ","
            ' A blank or whitespace-only date is stored as NULL. Hour fields are always sent as
            ' text, even when empty.
            If Trim(.DtEvento) = "" Then
                mvarSQL = mvarSQL & "NULL,"
            Else
                mvarSQL = mvarSQL & "@" & .DtEvento & ","
            End If
            mvarSQL = mvarSQL & "$[" & .HrEvento & "],"
            mvarSQL = mvarSQL & "%" & .NrSeq & ","
            mvarSQL = mvarSQL & "%" & .Situacao & ","
            If Trim(.DtExecucao) = "" Then
                mvarSQL = mvarSQL & "NULL,"
            Else
                mvarSQL = mvarSQL & "@" & .DtExecucao & ","
            End If
            mvarSQL = mvarSQL & "$[" & .HrExecucao & "],"
            mvarSQL = mvarSQL & "%" & .NrSeqExecucao & ","
            mvarSQL = mvarSQL & "$[" & .CodUsuario & "])"
        End With
        With oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns True when at least one row matches the full three-part key, and False when the query
    ''' comes back empty. Inclui uses it to reject a key that already exists.
    ''' </summary>
    Private Function BuscaChave(ByVal pCodEmpresa As String, ByVal pCodEvento As String, ByVal pMesCompet As Integer) As Boolean
        Dim mvarSQL As String = ""
        Dim mRsAux As ADODB.Recordset

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", Nothing, ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaChave", Nothing, ctErr)
        End If

        mvarSQL = "SELECT * FROM ESO_CONTRL_GER_EVENTOS"
        mvarSQL = mvarSQL _
                & " WHERE CodEmpresa =$[" & pCodEmpresa & "]"
        mvarSQL = mvarSQL _
                & " AND CodEvento =$[" & pCodEvento & "]"
        mvarSQL = mvarSQL _
                & " AND MesCompet = %" & pMesCompet
        With oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mRsAux = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
        If mRsAux.EOF Then
            BuscaChave = False
        Else
            BuscaChave = True
        End If

        ' The auxiliary recordset is closed here, so no cursor is left open after the check.
        mRsAux.Close()
        mRsAux = Nothing
    End Function
    ''' <summary>
    ''' Deletes by the full key taken from pObjeto. No check is made first, so a key with no
    ''' matching row simply deletes nothing.
    ''' </summary>
    Public Sub Exclui(ByVal pObjeto As o77ContrGerEvento)
        Dim mvarSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", Nothing, ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", Nothing, ctErr)
        End If

        With pObjeto
            mvarSQL = "DELETE FROM ESO_CONTRL_GER_EVENTOS"
            mvarSQL = mvarSQL _
                    & " WHERE CodEmpresa =$[" & .CodEmpresa & "]"
            mvarSQL = mvarSQL _
                    & " AND CodEvento =$[" & .CodEvento & "]"
            mvarSQL = mvarSQL _
                    & " AND MesCompet = %" & .MesCompet
        End With
        With oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
    End Sub
    Private Sub Class_Initialize_VB6()
    End Sub
    Private Sub Class_Terminate_VB6()
        ' Closes the recordset and drops the references without closing the connection, which remains the caller's to
        ' close.
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub
    ''' <summary>
    ''' Writes to ESO_CONTRL_GER_EVENTOS_LOG without any duplicate check. Unlike Inclui, blank dates
    ''' are filled with the current date, NrSeqLog is always 0, and NrSeqExecucao is not written.
    ''' </summary>
    Public Sub IncluiLog(ByVal pObjeto As o77ContrGerEvento)
        Dim mvarSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", Nothing, ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", Nothing, ctErr)
        End If

        'Grava o Log
        mvarSQL = "INSERT INTO ESO_CONTRL_GER_EVENTOS_LOG("
        mvarSQL = mvarSQL & "CodEmpresa,"
        mvarSQL = mvarSQL & "CodEvento,"
        mvarSQL = mvarSQL & "MesCompet,"
        mvarSQL = mvarSQL & "DtEvento,"
        mvarSQL = mvarSQL & "HrEvento,"
        mvarSQL = mvarSQL & "NrSeq,"
        mvarSQL = mvarSQL & "Situacao,"
        mvarSQL = mvarSQL & "DtExecucao,"
        mvarSQL = mvarSQL & "HrExecucao,"
        mvarSQL = mvarSQL & "NrSeqLog,"
        mvarSQL = mvarSQL & "CodUsuario)"
        mvarSQL = mvarSQL & " VALUES ("
        With pObjeto
            mvarSQL = mvarSQL & "$[" & .CodEmpresa & "],"
            mvarSQL = mvarSQL & "$[" & .CodEvento & "],"
            mvarSQL = mvarSQL & "%" & .MesCompet & ","
            If Trim(.DtEvento) = "" Then
                ' Today stands in for a blank DtEvento, so the log row never gets a NULL event
                ' date.
                mvarSQL = mvarSQL & "@" & Today & ","
            Else
                mvarSQL = mvarSQL & "@" & .DtEvento & ","
            End If
            mvarSQL = mvarSQL & "$[" & .HrEvento & "],"
            mvarSQL = mvarSQL & "%" & .NrSeq & ","
            mvarSQL = mvarSQL & "%" & .Situacao & ","
            If Trim(.DtExecucao) = "" Then
                mvarSQL = mvarSQL & "@" & Today & ","
            Else
                mvarSQL = mvarSQL & "@" & .DtExecucao & ","
            End If
            ' This test looks at DtExecucao, not HrExecucao. A blank execution date therefore
            ' replaces HrExecucao with the current time in hh:mm:ss, even when an hour was
            ' supplied.
            If Trim(.DtExecucao) = "" Then
                mvarSQL = mvarSQL & "$[" & VBLibrary.VB6Methods.Format6(Now, "hh:mm:ss", 0, 0) & "],"
            Else
                mvarSQL = mvarSQL & "$[" & .HrExecucao & "],"
            End If
            mvarSQL = mvarSQL & "%" & 0 & ","
            mvarSQL = mvarSQL & "$[" & .CodUsuario & "])"
        End With
        With oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub
    ''' <summary>
    ''' Rewrites every non-key column except NrSeqExecucao for the row with pObjeto's key. Unlike
    ''' Inclui, dates always get the @ marker, even when blank.
    ''' </summary>
    Public Sub Edita(ByVal pObjeto As o77ContrGerEvento)
        Dim mvarSQL As String = ""

        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Edita", Nothing, ctErr)
        End If
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Edita", Nothing, ctErr)
        End If

        With pObjeto
            mvarSQL = "UPDATE ESO_CONTRL_GER_EVENTOS SET "
            mvarSQL = mvarSQL & "DtEvento = @" & .DtEvento & ","
            mvarSQL = mvarSQL & "HrEvento =$[" & .HrEvento & "],"
            mvarSQL = mvarSQL & "NrSeq = %" & .NrSeq & ","
            mvarSQL = mvarSQL & "Situacao = %" & .Situacao & ","
            mvarSQL = mvarSQL & "DtExecucao = @" & .DtExecucao & ","
            mvarSQL = mvarSQL & "HrExecucao =$[" & .HrExecucao & "],"
            mvarSQL = mvarSQL & "CodUsuario =$[" & .CodUsuario & "]"
            ' The key columns appear only in the WHERE clause, so this method cannot change a
            ' row's key. To move a row to another key, use Exclui and then Inclui.
            mvarSQL = mvarSQL _
                    & " WHERE CodEmpresa =$[" & .CodEmpresa & "]"
            mvarSQL = mvarSQL _
                    & " AND CodEvento =$[" & .CodEvento & "]"
            mvarSQL = mvarSQL _
                    & " AND MesCompet = %" & .MesCompet
        End With
        With oSQL
            If .CR_Traduz(mvarSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With
    End Sub

#Region " IDisposable Support "
    ' Esse código foi adicionado por Visual Basic para fornecer um modelo corretamente implementado para objetos Dispostos.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
        Dispose(True)
        ' Follows the standard IDisposable pattern. Cleanup has already run in Dispose(True), so
        ' finalization is suppressed.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs Class_Terminate_VB6 whatever the value of disposing, so the same release steps happen
    ''' on every path that reaches it.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
