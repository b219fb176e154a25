''' <summary>
''' Keeps a list of scale records (CPA_ESCALA rows) for one company and inserts, edits, deletes and
''' looks them up through an ADO connection that the caller supplies. Every data method first needs
''' BDConexao and BDClasse to be set, or it raises error 1002 or 1020. Each method builds SQL text
''' with `$[...]` around text values, `%` before numbers and `@` before dates. It passes that text
''' to oSQL.CR_Traduz and runs oSQL.CR_SQLGerado only when that call returns True; otherwise it
''' raises 1019 with CR_MsgErro. Carrega fills the collection that Escalas, Item and Contador read,
''' so it must run before them.
''' </summary>
Friend Class o77CadEscalaNew
    Implements IDisposable

    '------------------------------------------------------------------------
    '
    ' OBJETO   : o77CadEscalaNew  
    ' OBJETIVO : Classe dedicada ao cadastro de Escalas
    ' VERSÃO   : 4.0.0
    ' DATA     : 11/04/2008
    '------------------------------------------------------------------------

    '------------------------------------------------------------------------

    Private Const ctObj As String = "o77CadEscalaNew:"
    ''' <summary>
    ''' Passed as the source argument of every Err.Raise in this class, so callers can tell these
    ''' errors apart from others.
    ''' </summary>
    Private Const ctErr As String = "MITADEX"

    'cria as mensagens
    Private mCodErro As Integer
    ''' <summary>
    ''' Neither this field nor mTipoErro is read or written by any method shown here.
    ''' </summary>
    Private mDescErro As String = ""
    Private mTipoErro As Short

    ''' <summary>
    ''' The caller's connection, received through BDConexao; Class_Terminate_VB6 drops this
    ''' reference but never closes the connection.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Stays Nothing until the first Carrega, so Item and Contador fail if read before loading.
    ''' </summary>
    Private mEscalas As Collection

    Private mOrdemSet As Short
    ''' <summary>
    ''' -1 marks "database type not set"; every data method raises 1020 while it keeps this value.
    ''' </summary>
    Private mTipoBanco As Short = -1

    Private mCodEmpresa As String = ""

#Region "(1) Propriedades"

    'propriedade com a conexao externa
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)

            ' The new Connection is replaced on the next line, so after the set mCnx refers to the
            ' caller's object; assigning Nothing makes later calls raise 1002.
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

    Public ReadOnly Property Escalas() As Collection
        Get
            Escalas = mEscalas
        End Get
    End Property

    ''' <summary>
    ''' Collection indexes start at 1, so valid values run from 1 to Contador.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77EscalaNew
        Get
            Item = mEscalas.Item(pIndice)
        End Get
    End Property

    Public ReadOnly Property Contador() As Short
        Get
            Contador = mEscalas.Count
        End Get
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property
#End Region

    '------------------------------------------------------------------
    ' rotinas genericas para a classe
    '------------------------------------------------------------------

    Public Sub Carrega(ByVal pCompetencia As Integer, ByVal pCodEscala As String)

        ' Builds a query filtered by mCodEmpresa, optionally narrowed by period and scale code,
        ' then replaces the collection with one object per returned row.
        Dim mSql As String = ""
        Dim mEscala As o77EscalaNew

        'verifica se há conexao
        If mCnx Is Nothing Then
            ' Both checks run before any state is touched, so a failed precondition leaves the
            ' previous collection intact.
            Err.Raise(1002, ctObj & "Carrega", , ctErr)
        End If

        'verifica se há tipo de banco
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", , ctErr)
        End If

        'limpa o dset
        mDset = Nothing
        mDset = New ADODB.Recordset

        'limpa a coleção
        If Not mEscalas Is Nothing Then
            ' Any earlier list is discarded, so a query with no rows leaves an empty collection
            ' rather than stale items.
            mEscalas = Nothing
        End If
        mEscalas = New Collection

        'limpa o objeto erro
        Err.Clear()

        'monta o Sql
        mSql = "SELECT *" _
             & " FROM CPA_ESCALA"

        'Where
        mSql = mSql _
             & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"


        ' Zero or a negative value skips the period filter and an empty code skips the code
        ' filter; for example pCompetencia=5 with pCodEscala="A" adds " AND Competencia = %5 AND
        ' CodEscala = $[A]" before the ORDER BY.
        If pCompetencia > 0 Then
            mSql = mSql _
                 & " AND Competencia = %" & pCompetencia
        End If
        If pCodEscala <> "" Then
            mSql = mSql _
                & " AND CodEscala = $[" & pCodEscala & "]"
        End If

        'ordem
        mSql = mSql _
             & " ORDER BY Competencia desc, CodEscala "

        'verifica erro
        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                ' Passes 0 as the options argument, which the other selects in this class also
                ' use.
                mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        'carrega a coleção
        If mDset.EOF = False Then

            mEscalas = New Collection
            Do Until mDset.EOF

                'cria um novo objeto
                mEscala = New o77EscalaNew

                mEscala.CodEmpresa = mDset.Fields("CodEmpresa").Value
                ' Concatenating with 0 or "" turns a DBNull column into text ("0" or empty)
                ' instead of failing; CodEmpresa on the line above has no such guard.
                mEscala.Competencia = 0 & mDset.Fields("Competencia").Value
                mEscala.CodEscala = "" & mDset.Fields("CodEscala").Value
                mEscala.Descricao = "" & mDset.Fields("Descricao").Value

                'adiciona o objeto na coleção
                mEscalas.Add(mEscala)

                mDset.MoveNext()
                VBLibrary.VB6Methods.DoEvents6()

            Loop

        End If

        'fecha o recordset
        mDset.Close()
        ' Only reached when the query ran, since every failure path above raises before this
        ' point.
        mDset = Nothing

    End Sub

    Public Sub Inclui(ByVal pObjeto As o77Escala)

        ' Rejects a duplicate key with error 15 before inserting; the duplicate check uses
        ' mCodEmpresa, while the inserted row takes CodEmpresa from pObjeto.
        Dim mSql As String = ""

        'verifica se há conexao
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", , ctErr)
        End If

        'verifica se há tipo de banco
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", , ctErr)
        End If

        'verifica se já existe na base
        If BuscaChave(pObjeto.Competencia, pObjeto.CodLotacao, pObjeto.CodHorario) = True Then
            mCodErro = 15
            Err.Raise(mCodErro, ctObj & "Inclui", , ctErr)
        End If

        'monta o Sql
        mSql = "INSERT INTO CPA_ESCALA("

        'colunas
        mSql = mSql _
             & "CodEmpresa," _
             & "Competencia," _
             & "CodLotacao," _
             & "CodHorario," _
             & "Periodo," _
             & "DataInicio," _
             & "DataTermino," _
             & "TipoEscala," _
             & "CodPessoaResponsavel)"

        mSql = mSql _
            & " VALUES ("

        'inclui o objeto
        With pObjeto
            ' Values are appended in the same order as the column list above, with each `$[`, `%`
            ' or `,` opening the next value.
            mSql = mSql & "$[" & .CodEmpresa
            mSql = mSql & "],%" & .Competencia
            mSql = mSql & ",$[" & .CodLotacao
            mSql = mSql & "],$[" & .CodHorario
            mSql = mSql & "],%" & .Periodo & ","

            ' A blank or all-space date is written as SQL NULL; otherwise the date is prefixed
            ' with "@", so DataInicio "" gives "NULL," and the column stays empty.
            If Trim(.DataInicio) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & "@" & .DataInicio & ","
            End If

            If Trim(.DataTermino) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & "@" & .DataTermino & ","
            End If

            mSql = mSql & "%" & .TipoEscala & ","
            ' The closing parenthesis ends the VALUES list, and this last value takes no trailing
            ' comma.
            mSql = mSql & "%" & .CodPessoaResponsavel & ")"

        End With

        'verifica erro
        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub

    Public Sub Edita(ByVal pObjeto As o77EscalaNew)

        ' Changes only Descricao; the row is found by the class's mCodEmpresa and the object's
        ' CodEscala, so other fields on pObjeto are ignored.
        Dim mSql As String = ""

        'verifica se há conexao
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Edita", , ctErr)
        End If

        'verifica se há tipo de banco
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Edita", , ctErr)
        End If


        'monta o Sql
        With pObjeto
            mSql = "UPDATE CPA_ESCALA SET Descricao = $[" & .Descricao & "]"

            mSql = mSql _
                 & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"

            mSql = mSql _
                 & " AND CodEscala =$[" & .CodEscala & "]"
        End With

        'verifica erro
        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                mCnx.Execute(oSQL.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns True when at least one CPA_ESCALA row for mCodEmpresa has the given period, lotação
    ''' and horário; Inclui uses it to block duplicate keys.
    ''' </summary>
    Private Function BuscaChave(ByVal pCompetencia As Integer, _
                                ByVal pCodLotacao As String, _
                                ByVal pCodHorario As String) As Boolean

        Dim mSql As String = ""
        Dim mdset As ADODB.Recordset

        'verifica se há conexao
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
        End If

        'verifica se há tipo de banco
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
        End If

        'monta o Sql
        mSql = "SELECT *" _
             & " FROM CPA_ESCALA"

        'Where
        mSql = mSql _
             & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"

        mSql = mSql _
             & " AND Competencia = %" & pCompetencia

        mSql = mSql _
             & " AND CodLotacao =$[" & pCodLotacao & "]"

        mSql = mSql _
             & " AND CodHorario = $[" & pCodHorario & "]"

        'verifica erro
        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                mdset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        'verifica se encontrou
        If mdset.EOF = True Then
            ' EOF right after the query means no row matched.
            BuscaChave = False
        Else
            BuscaChave = True
        End If

        ' The recordset is closed before returning so no cursor stays open on the shared
        ' connection.
        mdset.Close()
        mdset = Nothing

    End Function

    Public Sub Exclui(ByVal pObjeto As o77Escala)

        ' Deletes by the same four-part key that Inclui checks, but takes CodEmpresa from pObjeto
        ' rather than from mCodEmpresa.
        Dim mSql As String = ""

        'verifica se há conexao
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", , ctErr)
        End If

        'verifica se há tipo de banco
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", , ctErr)
        End If

        'monta o Sql
        With pObjeto
            mSql = "DELETE FROM CPA_ESCALA"

            mSql = mSql _
                 & " WHERE CodEmpresa = $[" & .CodEmpresa & "]"

            mSql = mSql _
                 & " AND Competencia = %" & .Competencia

            mSql = mSql _
                 & " AND CodLotacao =$[" & .CodLotacao & "]"

            mSql = mSql _
                 & " AND CodHorario = $[" & .CodHorario & "]"

        End With

        'verifica erro
        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                mCnx.Execute(.CR_SQLGerado, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
            Else
                Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Reads RGL_HORARIO for the given company and horário and returns CodGrupo from the first row;
    ''' the result is "" when no row matches or the column is null.
    ''' </summary>
    Public Function BuscaGrupoHorario(ByVal pCodEmp As String, ByVal pCodHorario As String) As String

        Dim mSql As String = ""
        Dim mdset As ADODB.Recordset
        ' Sets the default result first, so the empty string is returned unless a row is found.
        BuscaGrupoHorario = ""

        'verifica se há conexao
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "BuscaGrupoHorario", , ctErr)
        End If

        'verifica se há tipo de banco
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "BuscaGrupoHorario", , ctErr)
        End If

        'monta o Sql
        mSql = "SELECT *" _
             & " FROM RGL_HORARIO"

        'Where
        mSql = mSql _
             & " WHERE CodEmpresa =$[" & pCodEmp & "]"

        mSql = mSql _
             & " AND CodHorario =$[" & pCodHorario & "]"

        'verifica erro
        With oSQL
            If .CR_Traduz(mSql, False) = True Then
                mdset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "BuscaGrupoHorario", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr)
            End If
        End With

        'verifica se encontrou
        If mdset.EOF = False Then
            ' Only the first row is read; any further matches are ignored.
            BuscaGrupoHorario = "" & mdset.Fields("CodGrupo").Value
        End If

        mdset.Close()
        mdset = Nothing

    End Function

    'rotinas do sistema

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Releases the recordset and connection references; On Error Resume Next keeps cleanup going
    ''' past any error.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        'destroi os objetos

        On Error Resume Next

        mDset = Nothing
        mCnx = Nothing

    End Sub
    ''' <summary>
    ''' Runs the empty Class_Initialize_VB6, so construction does not open or load anything.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub


#Region "IDisposable Support"
    Public Overloads Sub Dispose() Implements IDisposable.Dispose

        ' Tells the runtime that no finalization is needed once cleanup has run here.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is ignored; each call repeats the same reference release, so calling
        ' Dispose twice does no harm.
        Class_Terminate_VB6()
    End Sub
#End Region

End Class
