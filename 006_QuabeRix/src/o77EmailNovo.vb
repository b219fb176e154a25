' Holds one outgoing e-mail as plain properties and writes it as a new row of EML_EMAIL_ENVIO
' through Salva. Salva first asks fProxNroID for an ID larger than any already used in
' EML_EMAIL_ENVIO or HIST_EML_EMAIL_ENVIO. It then builds an INSERT in a marked text form, which
' CR77Lib.oSQL.CR_Traduz turns into the SQL that is actually run. The ID queries run on
' CR77LibLogin.HSIS.BDConexao, while the INSERT runs on the connection given through BDConexao, so
' that property must be set before Salva is called. Retorno reports the outcome: "0" after a
' successful insert and "2" after a trapped runtime error.
Imports ADODB   'Acesso ao BD
Imports System.Windows.Forms

Friend Class o77EmailNovo
    Implements IDisposable
#Region "Dados_locais"
    Private Const ctObj As String = "o77EmailNovo"
    ''' <summary>
    ''' Salva runs the INSERT on this connection; it is set only through BDConexao, and
    ''' Class_Terminate_VB6 drops the reference without closing it.
    ''' </summary>
    Private mCnx As ADODB.Connection = Nothing             'Cópia do objeto conexão
    Private mDset As ADODB.Recordset = Nothing             'Objeto conexão tipo recordset
    ''' <summary>
    ''' Set to True whenever BDConexao is assigned, and can also be set directly through TotalSet.
    ''' </summary>
    Private mTotalSet As Boolean                    'Indica se foi atribuído um objeto connection válido
    Private mOrdemSet As Short                      'Período de data invertido 
    Private mTipoBanco As Short = -1                       'Banco = 0=VB 1=SQLSERVER 2=ORACLE
#End Region
#Region "Variavaeis_Propriedades"
    ''' <summary>
    ''' Salva overwrites this with the value from fProxNroID, so an ID assigned before Salva is not
    ''' the one stored.
    ''' </summary>
    Private mID As Long 'Propriedade local no formato LONG
    Public Property [ID]() As Long
        Get
            [ID] = mID
        End Get
        Set(ByVal vData As Long)
            mID = vData
        End Set
    End Property
    Private mcodEmp As String 'Propriedade local no formato STRING
    Public Property codEmp() As String
        Get
            codEmp = mcodEmp
        End Get
        Set(ByVal vData As String)
            mcodEmp = vData
        End Set
    End Property

    Private mNroFil As Integer 'Propriedade local no formato Integer
    Public Property NroFil() As Integer
        Get
            NroFil = mNroFil
        End Get
        Set(ByVal vData As Integer)
            mNroFil = vData
        End Set
    End Property
    ''' <summary>
    ''' Dates are kept as text; Salva writes NULL when the value is blank, whitespace or never set,
    ''' and otherwise passes the text unchanged after an @ marker.
    ''' </summary>
    Private mdtInc As String 'Propriedade local no formato String 
    Public Property dtInc() As String
        Get
            dtInc = mdtInc
        End Get
        Set(ByVal vData As String)
            mdtInc = vData
        End Set
    End Property
    Private mdtEnvio As String 'Propriedade local no formato String 
    Public Property dtEnvio() As String
        Get
            dtEnvio = mdtEnvio
        End Get
        Set(ByVal vData As String)
            mdtEnvio = vData
        End Set
    End Property
    Private mdtRecebido As String 'Propriedade local no formato String 
    Public Property dtRecebido() As String
        Get
            dtRecebido = mdtRecebido
        End Get
        Set(ByVal vData As String)
            mdtRecebido = vData
        End Set
    End Property
    ''' <summary>
    ''' Salva does not read this field; the eeeOrigem column is always written as the literal [06].
    ''' </summary>
    Private mOrigem As Integer
    Public Property Origem() As Integer 'Conforme função de cada objeto. 1=Mobile, 2=Contato, 6=Envio Automático
        Get
            Origem = mOrigem
        End Get
        Set(ByVal vData As Integer)
            mOrigem = vData
        End Set
    End Property
    Private mSmtp As String 'Propriedade local no formato String 
    Public Property Smtp() As String
        Get
            Smtp = mSmtp
        End Get
        Set(ByVal vData As String)
            mSmtp = vData
        End Set
    End Property
    Private mSmtpPass As String 'Propriedade local no formato String 
    Public Property SmtpPass() As String
        Get
            SmtpPass = mSmtpPass
        End Get
        Set(ByVal vData As String)
            mSmtpPass = vData
        End Set
    End Property
    Private mPort As Long 'Propriedade local no formato LONG
    Public Property Port() As Long
        Get
            Port = mPort
        End Get
        Set(ByVal vData As Long)
            mPort = vData
        End Set
    End Property
    Private mSsl As Integer
    Public Property Ssl() As Integer
        Get
            Ssl = mSsl
        End Get
        Set(ByVal vData As Integer)
            mSsl = vData
        End Set
    End Property
    Private mRemetente As String 'Propriedade local no formato String 
    Public Property Remetente() As String
        Get
            Remetente = mRemetente
        End Get
        Set(ByVal vData As String)
            mRemetente = vData
        End Set
    End Property
    Private mRemetenteNome As String 'Propriedade local no formato String 
    Public Property RemetenteNome() As String
        Get
            RemetenteNome = mRemetenteNome
        End Get
        Set(ByVal vData As String)
            mRemetenteNome = vData
        End Set
    End Property
    Private mDestinatario As String 'Propriedade local no formato STRING
    Public Property Destinatario() As String
        Get
            Destinatario = mDestinatario
        End Get
        Set(ByVal vData As String)
            mDestinatario = vData
        End Set
    End Property
    Private mCopiaCarbono As String 'Propriedade local no formato String 
    Public Property CopiaCarbono() As String
        Get
            CopiaCarbono = mCopiaCarbono
        End Get
        Set(ByVal vData As String)
            mCopiaCarbono = vData
        End Set
    End Property
    Private mCopiaCarbonoOculto As String 'Propriedade local no formato String 
    Public Property CopiaCarbonoOculto() As String
        Get
            CopiaCarbonoOculto = mCopiaCarbonoOculto
        End Get
        Set(ByVal vData As String)
            mCopiaCarbonoOculto = vData
        End Set
    End Property
    Private mAssunto As String 'Propriedade local no formato String 
    Public Property Assunto() As String
        Get
            Assunto = mAssunto
        End Get
        Set(ByVal vData As String)
            mAssunto = vData
        End Set
    End Property
    Private mConteudo1 As String 'Propriedade local no formato STRING
    Public Property Conteudo1() As String
        Get
            Conteudo1 = mConteudo1
        End Get
        Set(ByVal vData As String)
            mConteudo1 = vData
        End Set
    End Property
    Private mConteudo2 As String 'Propriedade local no formato STRING
    Public Property Conteudo2() As String
        Get
            Conteudo2 = mConteudo2
        End Get
        Set(ByVal vData As String)
            mConteudo2 = vData
        End Set
    End Property
    Private mConteudo3 As String 'Propriedade local no formato STRING
    Public Property Conteudo3() As String
        Get
            Conteudo3 = mConteudo3
        End Get
        Set(ByVal vData As String)
            mConteudo3 = vData
        End Set
    End Property
    Private mConteudo4 As String 'Propriedade local no formato STRING
    Public Property Conteudo4() As String
        Get
            Conteudo4 = mConteudo4
        End Get
        Set(ByVal vData As String)
            mConteudo4 = vData
        End Set
    End Property
    Private mAnexos As String 'Propriedade local no formato String 
    Public Property Anexos() As String
        Get
            Anexos = mAnexos
        End Get
        Set(ByVal vData As String)
            mAnexos = vData
        End Set
    End Property
    Private mUsuario As String 'Propriedade local no formato String 
    Public Property Usuario() As String
        Get
            Usuario = mUsuario
        End Get
        Set(ByVal vData As String)
            mUsuario = vData
        End Set
    End Property
    Private mEstacao As Long
    Public Property Estacao() As Long 'Como usuário/mesma estação pode logar em estacoes diferentes ao mesmo tempo
        Get
            Estacao = mEstacao
        End Get
        Set(ByVal vData As Long)
            mEstacao = vData
        End Set
    End Property
    ''' <summary>
    ''' Salva sets this to "0" on success and to "2" when an error is trapped; when CR_Traduz
    ''' rejects the statement, it keeps whatever value it had before.
    ''' </summary>
    Private mRetorno As String 'Propriedade local no formato String 
    Public Property Retorno() As String
        Get
            Retorno = mRetorno
        End Get
        Set(ByVal vData As String)
            mRetorno = vData
        End Set
    End Property
    Private mStatus As Integer
    Public Property Status() As Integer
        Get
            Status = mStatus
        End Get
        Set(ByVal vData As Integer)
            mStatus = vData
        End Set
    End Property
#End Region
#Region "Definicao_Conexao"
    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal vNewValue As ADODB.Connection)
            ' The new Connection created here is replaced at once by the caller's object, so mCnx
            ' ends up referring to the connection passed in.
            mCnx = New ADODB.Connection
            mCnx = vNewValue
            mTotalSet = True
        End Set
    End Property
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal vNewValue As Boolean)
            mTotalSet = vNewValue
        End Set
    End Property
    Public WriteOnly Property BDClasse() As Short
        Set(ByVal vNewValue As Short)
            mTipoBanco = vNewValue
        End Set
    End Property
#End Region
#Region "Definicao_Ordem"
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal vNewValue As Short)
            mOrdemSet = vNewValue
        End Set
    End Property
#End Region

#Region "Definicao de Funcoes"

    ''' <summary>
    ''' Returns the larger of MAX(eeeID)+1 from the live table and from the history table, so a new
    ''' ID does not repeat one already moved to history. Example: a live maximum of 41 and a history
    ''' maximum of 57 give 42 and 58, and 58 is returned; an empty table makes MAX NULL, which
    ''' counts as 1, so two empty tables give 1.
    ''' </summary>
    Private Function fProxNroID() As Integer
        Dim wSQL As String = ""
        On Error GoTo ProxNroErr
        Dim mDSethist As ADODB.Recordset
        Dim mID1 As Integer = 1
        Dim mID2 As Integer = 1

        'Select no recurso a obter o maior nro ID
        wSQL = "SELECT MAX(eeeID) + 1 as Seq FROM EML_EMAIL_ENVIO "

        ' This query runs on the login library's connection, not on mCnx.
        mDSethist = CR77LibLogin.HSIS.BDConexao.Execute(wSQL, , 0)
        With mDSethist
            If Not .EOF Then
                If Not IsDBNull(.Fields("Seq").Value) Then
                    mID1 = CInt(.Fields("Seq").Value)
                Else
                    mID1 = 1
                End If
            End If
        End With

        ' Closed before the variable is reused for the history query.
        mDSethist.Close()
        wSQL = "SELECT MAX(eeeID) + 1 as Seq FROM HIST_EML_EMAIL_ENVIO "
        mDSethist = CR77LibLogin.HSIS.BDConexao.Execute(wSQL, , 0)
        With mDSethist
            If Not .EOF Then
                If Not IsDBNull(.Fields("Seq").Value) Then
                    mID2 = CInt(.Fields("Seq").Value)
                Else
                    mID2 = 1
                End If
            End If
        End With

        mDSethist.Close()
        If mID1 > mID2 Then Return mID1
        Return mID2
ProxNroSai:
        Exit Function
ProxNroErr:
        ' Re-raises the same error to the caller; inside Salva it lands in GravouErr, so Retorno
        ' becomes "2" and no insert is attempted.
        Err.Raise(Err.Number, Err.Source, Err.Description)
        Resume ProxNroSai
    End Function

    Public Sub Salva()
        On Error GoTo GravouErr
        Dim wSQL As String = ""

        ' The ID is fetched before the statement is built and kept in mID, so after Salva the ID
        ' property holds the key that was inserted.
        mID = fProxNroID()

        ' The column list and the VALUES list below must stay in the same order, with 26 entries
        ' each.
        wSQL = "INSERT INTO EML_EMAIL_ENVIO("
        wSQL = wSQL & " eeeID"
        wSQL = wSQL & ",eeecodEmp"
        wSQL = wSQL & ",eeeNroFil"
        wSQL = wSQL & ",eeedtInc"
        wSQL = wSQL & ",eeedtEnvio"
        wSQL = wSQL & ",eeedtRecebido"
        wSQL = wSQL & ",eeeOrigem"
        wSQL = wSQL & ",eeeSmtp"
        wSQL = wSQL & ",eeeSmtpPass"
        wSQL = wSQL & ",eeePort"
        wSQL = wSQL & ",eeeSsl"
        wSQL = wSQL & ",eeeRemetente"
        wSQL = wSQL & ",eeeRemetenteNome"
        wSQL = wSQL & ",eeeDestinatario"
        wSQL = wSQL & ",eeeCopiaCarbono"
        wSQL = wSQL & ",eeeCopiaCarbonoOculto"
        wSQL = wSQL & ",eeeAssunto"
        wSQL = wSQL & ",eeeConteudo1"
        wSQL = wSQL & ",eeeConteudo2"
        wSQL = wSQL & ",eeeConteudo3"
        wSQL = wSQL & ",eeeConteudo4"
        wSQL = wSQL & ",eeeAnexos"
        wSQL = wSQL & ",eeeUsuario"
        wSQL = wSQL & ",eeeEstacao"
        wSQL = wSQL & ",eeeRetorno"
        wSQL = wSQL & ",eeeStatus)"

        ' Each value carries a prefix read by CR_Traduz: text fields go inside $[...], numeric
        ' fields follow %, dates follow @, and NroFil follows a bare $. A string field that was
        ' never set is Nothing and concatenates as empty text, giving $[].
        wSQL = wSQL & " VALUES ("
        wSQL = wSQL & "%" & mID & ","
        wSQL = wSQL & "$[" & mcodEmp & "],"
        wSQL = wSQL & "$" & mNroFil & ","
        ' Trim of a Nothing string gives empty text, so an unset date becomes NULL rather than an
        ' @ followed by nothing.
        If Trim(mdtInc) = "" Then
            wSQL = wSQL & "NULL" & ","
        Else
            wSQL = wSQL & "@" & mdtInc & ","
        End If
        If Trim(mdtEnvio) = "" Then
            wSQL = wSQL & "NULL" & ","
        Else
            wSQL = wSQL & "@" & mdtEnvio & ","
        End If
        If Trim(mdtRecebido) = "" Then
            wSQL = wSQL & "NULL" & ","
        Else
            wSQL = wSQL & "@" & mdtRecebido & ","
        End If
        wSQL = wSQL & "$[06]" & ","
        wSQL = wSQL & "$[" & mSmtp & "],"
        wSQL = wSQL & "$[" & mSmtpPass & "],"
        wSQL = wSQL & "%" & mPort & ","
        wSQL = wSQL & "%" & mSsl & ","
        wSQL = wSQL & "$[" & mRemetente & "],"
        wSQL = wSQL & "$[" & mRemetenteNome & "],"
        wSQL = wSQL & "$[" & mDestinatario & "],"
        wSQL = wSQL & "$[" & mCopiaCarbono & "],"
        wSQL = wSQL & "$[" & mCopiaCarbonoOculto & "],"
        wSQL = wSQL & "$[" & mAssunto & "],"
        wSQL = wSQL & "$[" & mConteudo1 & "],"
        wSQL = wSQL & "$[" & mConteudo2 & "],"
        wSQL = wSQL & "$[" & mConteudo3 & "],"
        wSQL = wSQL & "$[" & mConteudo4 & "],"
        wSQL = wSQL & "$[" & mAnexos & "],"
        wSQL = wSQL & "$[" & mUsuario & "],"
        wSQL = wSQL & "%" & mEstacao & ","
        wSQL = wSQL & "$[" & mRetorno & "],"
        wSQL = wSQL & "%" & mStatus & ")"

        With CR77Lib.oSQL
            ' When CR_Traduz returns False, its message and the generated SQL are shown under code
            ' 1019, and Salva returns without executing anything.
            If .CR_Traduz(wSQL, False) Then
                ' Only the translated SQL is executed, never wSQL itself.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, (.CR_MsgErro & ControlChars.CrLf & .CR_SQLGerado), vbCritical, "Método: Salva", 0)
                Exit Sub
            End If
        End With
        ' Reached only when the translation succeeded and Execute raised no error.
        mRetorno = CStr(0)
GravouSai:
        Exit Sub
GravouErr:
        ' Any runtime error from fProxNroID, the string building or Execute ends here. The error
        ' is shown, Retorno becomes "2", and Resume leaves through GravouSai.
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: Salva", 0)
        mRetorno = CStr(2)
        Resume GravouSai
    End Sub


#End Region
#Region "Inicializacao_e_Terminacao_Instancias"
    Private Sub Class_Initialize_VB6()
        '** Na construção de cada objeto terão que ser inicializados de acordo
        '   com a classe
        '   Obs: A CR77LIB é residente, é não pode ser fechada durante 
        '   a manipulção das CR77Lib...conforme o item anterior

        '   Passos ao criar uma classe:
        '       1 - Coloque o <objeto>=nothing para cada objeto instanciado nesta classe
        '       2 - Desenvolva os métodos 
    End Sub

    Private Sub Class_Terminate_VB6()
        '** Finalizacao de cada objeto

        On Error Resume Next
        ' Only the references are cleared; the connection object itself is not closed here.
        mDset = Nothing
        mCnx = Nothing
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
#End Region
#Region "Implementacao_de_Interfaces"
    Public Sub Dispose() Implements IDisposable.Dispose
        'Não altere este código. Coloque o código de limpeza em Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is ignored and Class_Terminate_VB6 always runs, so a repeated Dispose
    ''' just clears the same fields again.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
