Imports CRSql80
Imports CR77Lib

''' <summary>
''' Wraps one row of REMAG_TRAB_LOTAC, keyed by CodEmpresa, CodPessoa, NroFilial and CodLotacao.
''' Retorno is 0 on success, 1 when no row was found or the set has ended, and 2 on error.
''' </summary>
Friend Class o77RemagTrabLotac
    Implements System.IDisposable
    Const ctObj As String = "o77RemagTrabLotac" 'Nome da Classe 

    '/*** ATENCAO: Esta é uma classe base gerada automaticamente e responsável por
    '*              por todas as acoes relacionadas a tabela REMAG_TRAB_LOTAC.
    '*              A utilizacao desta rotina não garante amarracao com outros
    '*              objetos
    '****/

    '/*** Variaveis internas desta Class (mudar so se necessario)
    Private mChaveExiste As Boolean     'Verifica se a chave de busca existe
    ''' <summary>
    ''' True only after BuscaChave ran its query without error. Salva refuses to run until then.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection       'Conexao Principal
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Never reset at the start of a call, so it is only meaningful right after a method that sets
    ''' it.
    ''' </summary>
    Private mRetorno As Short              'Retorno de cada chamada
    Private mTotalSet As Boolean        'Controla a necessidade do SET ser todo carregado
    Private mOrdemSet As Short             'Armazena a ordenacao utilizada no banco
    ''' <summary>
    ''' Set to -1 in New, meaning BDClasse was never assigned. MontaSet and BuscaChave stop with
    ''' error 1020 while it stays -1.
    ''' </summary>
    Private mTipoBanco As Short   'Controle do tipo de banco

    '//--- Definicao das propriedades (nao esquecer do campo pai)
    Private mrtlCodEmpresa As String
    Private mrtlCodPessoa As Integer
    Private mrtlNroFilial As Short
    Private mrtlCodLotacao As String
    ''' <summary>
    ''' Written by Salva on insert and update, and read back by sMoveDados.
    ''' </summary>
    Private mrtlInscrTom As String

    Public Property InscrTom() As String
        Get
            InscrTom = mrtlInscrTom
        End Get
        Set(ByVal Value As String)
            mrtlInscrTom = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mrtlCodEmpresa
        End Get
        Set(ByVal Value As String)
            mrtlCodEmpresa = Value
        End Set
    End Property

    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mrtlCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mrtlCodPessoa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mrtlNroFilial
        End Get
        Set(ByVal Value As Short)
            mrtlNroFilial = Value
        End Set
    End Property

    Public Property CodLotacao() As String
        Get
            CodLotacao = mrtlCodLotacao
        End Get
        Set(ByVal Value As String)
            mrtlCodLotacao = Value
        End Set
    End Property

    '//---------------------------------------------------------------------------------
    'Propriedades Comuns a Todas as Classes
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            ' Assigning a connection turns mTotalSet on. To change it, set TotalSet after
            ' BDConexao, not before.
            mTotalSet = True
        End Set
    End Property

    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    '//---------------------------------------------------------------------------------
    'Monta o SET dos dados do objeto
    Public Sub MontaSet()

        ' '*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error GoTo L0

        Dim sSql As String = ""
        Dim lErro As Short

        '//--- Não foi passada uma conexão
        If mCnx Is Nothing Then
            lErro = oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '//--- Banco de Dados não foi definido
        If mTipoBanco = -1 Then
            lErro = oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        '//--- Monta o SET de dados
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSql = "SELECT * FROM REMAG_TRAB_LOTAC"
        sSql = sSql & " WHERE "
        ' Text values are written as $[value] and numbers as %value, the form handed to CR_Traduz.
        ' BuscaChave and Exclui build the same WHERE clause, so keep all copies in step or they
        ' will address different rows.
        sSql = sSql & " rtlCodEmpresa =" & "$[" & mrtlCodEmpresa & "]"
        sSql = sSql & " AND rtlCodPessoa = " & "%" & CStr(mrtlCodPessoa)
        sSql = sSql & " AND rtlNroFilial = " & "%" & CStr(mrtlNroFilial)
        sSql = sSql & " AND rtlCodLotacao =" & "$[" & mrtlCodLotacao & "]"

        Dim lClasseOQL As CRSql
        lClasseOQL = oSQL

        If lClasseOQL.CR_Traduz(sSql, False) = True Then
            ' The recordset stays open in mDset so LeProximo can walk it later. Calling MontaSet
            ' again replaces it.
            mDset = mCnx.Execute(lClasseOQL.CR_SQLGerado, System.Reflection.Missing.Value, 0)
        Else
            lErro = oErr.CR_ExibeErros(1019, lClasseOQL.CR_MsgErro & vbCrLf & lClasseOQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If

        lClasseOQL = Nothing

        ' No match gives 1. When a row is found, sMoveDados sets the value, 0 on success.
        If mDset.EOF Then
            mRetorno = 1
        Else
            sMoveDados()
        End If

        Exit Sub
L0:
        '//--- Erro nao tratado - a mensagem é disparada
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub

    End Sub


    '//---------------------------------------------------------------------------------
    'Verifica a existencia do registro
    Public Function BuscaChave() As Boolean

        ' "*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error GoTo L2


        Dim sSql As String = ""
        Dim lErro As Short
        '//--- Inicializacao do retorno
        mBuscaChave = False
        ' Returns False both when the row is absent and when the check failed. Only mBuscaChave
        ' tells the two apart.
        BuscaChave = False

        '//--- Não foi passada uma conexão
        If mCnx Is Nothing Then
            lErro = oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        '//--- Banco de Dados não foi definido
        If mTipoBanco = -1 Then
            lErro = oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        sSql = "SELECT * FROM REMAG_TRAB_LOTAC"
        sSql = sSql & " WHERE "
        sSql = sSql & " rtlCodEmpresa =" & "$[" & mrtlCodEmpresa & "]"
        sSql = sSql & " AND rtlCodPessoa = " & "%" & CStr(mrtlCodPessoa)
        sSql = sSql & " AND rtlNroFilial = " & "%" & CStr(mrtlNroFilial)
        sSql = sSql & " AND rtlCodLotacao =" & "$[" & mrtlCodLotacao & "]"

        Dim lRs As ADODB.Recordset
        Dim lClasseOQL As CRSql
        lClasseOQL = oSQL

        If lClasseOQL.CR_Traduz(sSql, False) = True Then
            lRs = mCnx.Execute(lClasseOQL.CR_SQLGerado, System.Reflection.Missing.Value, 0)
        Else
            lErro = oErr.CR_ExibeErros(1019, lClasseOQL.CR_MsgErro & vbCrLf & lClasseOQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo L1
        End If

        lClasseOQL = Nothing

        If lRs.EOF Then
            ' Salva reads mChaveExiste to choose insert or reject. It changes only here, so a
            ' failed check leaves the previous result in place.
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

' Both the normal path and the error path pass through here, so lRs is released either way.
L1:
        '//--- Elimina os objetos de controle caso o fim seja devido a erro
        '//--- Destroi objeto de retorno (caso nao seja via RESUME NEXT)
        FechaRecordset(lRs)
        lRs = Nothing
        Exit Function

L2:
        '//--- Erro nao tratado - a mensagem é disparada
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False

        ' Clears mBuscaChave before resuming, so a failed check blocks Salva.
        Resume L1

    End Function

    '//---------------------------------------------------------------------------------
    'Salva o registro no banco de dados
    Public Sub Salva(ByVal pModo As Short)

        '*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error GoTo L3

        Dim sSql As String = ""
        Dim lModoEx As Short                'Modo de gravacao era Insert
        Dim lErro As Short

        '//--- A chave de busca nao foi CHAVEOTEMP
        If mBuscaChave = False Then
            lErro = oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        '//--- Dados a serem salvos nao existem
        If mChaveExiste = False Then
            ' Mode 1 means insert. It is accepted only when the key was not found; any other mode
            ' on a missing row is error 45.
            If pModo <> 1 Then
                lErro = oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModoEx = 1
            End If
        Else
            ' Inserting a key that BuscaChave found is rejected with error 15.
            If pModo = 1 Then
                lErro = oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                lModoEx = 0
            End If
        End If

' The error handler resumes here to rebuild and re-run the statement after CR_ExibeErros returns
' 4.
L1:
        If lModoEx = 1 Then
            sSql = "INSERT INTO REMAG_TRAB_LOTAC("
            sSql = sSql & "rtlCodEmpresa,"
            sSql = sSql & "rtlCodPessoa,"
            sSql = sSql & "rtlNroFilial,"
            sSql = sSql & "rtlCodLotacao, rtlInscrTom)"
            sSql = sSql & " VALUES ("
            sSql = sSql & "$[" & mrtlCodEmpresa & "],"
            sSql = sSql & "%" & CStr(mrtlCodPessoa) & ","
            sSql = sSql & "%" & CStr(mrtlNroFilial) & ","
            sSql = sSql & "$[" & mrtlCodLotacao & "],"
            sSql = sSql & "$[" & mrtlInscrTom & "])"
        Else
            sSql = "UPDATE REMAG_TRAB_LOTAC SET"
            sSql = sSql & " rtlInscrTom =" & "$[" & mrtlInscrTom & "]"
            sSql = sSql & " WHERE "
            sSql = sSql & " rtlCodEmpresa =" & "$[" & mrtlCodEmpresa & "]"
            sSql = sSql & " AND rtlCodPessoa = " & "%" & CStr(mrtlCodPessoa)
            sSql = sSql & " AND rtlNroFilial = " & "%" & CStr(mrtlNroFilial)
            sSql = sSql & " AND rtlCodLotacao =" & "$[" & mrtlCodLotacao & "]"
        End If

        Dim lClasseOQL As CRSql
        lClasseOQL = oSQL

        If lClasseOQL.CR_Traduz(sSql, False) = True Then
            mCnx.Execute(lClasseOQL.CR_SQLGerado, System.Reflection.Missing.Value, -1)
        Else
            lErro = oErr.CR_ExibeErros(1019, lClasseOQL.CR_MsgErro & vbCrLf & lClasseOQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If


        lClasseOQL = Nothing

        mRetorno = 0

L2:
        Exit Sub

L3:
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0)

        ' A return of 4 retries from L1 with the current field values. If the same error repeats,
        ' the retry loops again.
        If lErro = 4 Then
            '//--- Valor Inválido foi apresentado
            '//--- Tenta transformar
            Resume L1
        End If

        ' Any other error ends with 2 and leaves the row unwritten.
        mRetorno = 2

        Resume L2

    End Sub

    '//---------------------------------------------------------------------------------
    'Move os dados apos o Read
    Private Sub sMoveDados()

        '*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error GoTo L0

        Dim lErro As Short

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Null columns become "" or 0, so a stored null cannot be told apart from an empty or zero
        ' value.
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rtlCodEmpresa").Value) Then
            mrtlCodEmpresa = ""
        Else
            mrtlCodEmpresa = mDset.Fields("rtlCodEmpresa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rtlCodPessoa").Value) Then
            mrtlCodPessoa = 0
        Else
            ' Assigned straight from the field into Integer and Short. A value that does not fit
            ' raises an error, which goes to L0 and gives 2.
            mrtlCodPessoa = mDset.Fields("rtlCodPessoa").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rtlNroFilial").Value) Then
            mrtlNroFilial = 0
        Else
            mrtlNroFilial = mDset.Fields("rtlNroFilial").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rtlCodLotacao").Value) Then
            mrtlCodLotacao = ""
        Else
            mrtlCodLotacao = mDset.Fields("rtlCodLotacao").Value
        End If

        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("rtlInscrTom").Value) Then
            mrtlInscrTom = ""
        Else
            mrtlInscrTom = mDset.Fields("rtlInscrTom").Value
        End If

        mRetorno = 0

        Exit Sub

L0:
        '//--- Erro nao tratado - a mensagem é disparada
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub

    End Sub

    '//---------------------------------------------------------------------------------
    'Elimina o Registro
    Public Sub Exclui()

        '*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error GoTo L0


        '//--- Nome da tabela a ser acessada
        Dim sSql As String
        Dim lErro As Short

        ' Unlike MontaSet and BuscaChave, this goes straight to mCnx without the connection or
        ' database-type checks.
        sSql = "DELETE FROM REMAG_TRAB_LOTAC"
        sSql = sSql & " WHERE "
        sSql = sSql & " rtlCodEmpresa =" & "$[" & mrtlCodEmpresa & "]"
        sSql = sSql & " AND rtlCodPessoa = " & "%" & CStr(mrtlCodPessoa)
        sSql = sSql & " AND rtlNroFilial = " & "%" & CStr(mrtlNroFilial)
        sSql = sSql & " AND rtlCodLotacao =" & "$[" & mrtlCodLotacao & "]"

        Dim lClasseOQL As CRSql
        lClasseOQL = oSQL

        If lClasseOQL.CR_Traduz(sSql, False) = True Then
            mCnx.Execute(lClasseOQL.CR_SQLGerado, System.Reflection.Missing.Value, -1)
        Else
            lErro = oErr.CR_ExibeErros(1019, lClasseOQL.CR_MsgErro & vbCrLf & lClasseOQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If


        lClasseOQL = Nothing

        mRetorno = 0
        Exit Sub

L0:
        '//--- Erro nao tratado - a mensagem é disparada
        lErro = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
        Exit Sub
    End Sub


    '//---------------------------------------------------------------------------------
    'Le o proximo registro
    Public Sub LeProximo()

        '*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' Moves first, then loads, so the row MontaSet already loaded is not read twice.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        '*** Não esquecer de alterar o ctOBJ, indicando o nome desta Class
        On Error Resume Next
        ' Drops this object's references. Dispose(True) and Dispose(False) both end here, since
        ' disposing is not checked.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub


    '//---------------------------------------------------------------------------------
    'Constructor
    '//---------------------------------------------------------------------------------
    Public Sub New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1
        mrtlCodEmpresa = ""
        mrtlCodLotacao = ""
        mrtlInscrTom = ""
        Class_Initialize_VB6()
    End Sub

    '//---------------------------------------------------------------------------------
    'Destructor
    '//---------------------------------------------------------------------------------
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
