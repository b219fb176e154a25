Option Strict Off
Option Explicit On
Class o77CadEscDetalheNew
	Implements IDisposable
	' VARIAVEIS LOCAIS PARA ARMAZENAR OS VALORES DAS PROPRIEDADES.
	' ESTAS VARIAVEIS SAO GLOBAIS DENTRO DO MODULO
	
	'CONSTANTES USADAS PARA ORIGEM DO ERRO
	Private Const ctObj As String = "o77CadEscDetalheNew:"
	Private Const ctErr As String = "MITADEX"
	
	'VARIAVEIS AUXILIARES OBRIGATORIAS
	Private mCodErro As Integer 'ARMAZENA NÚMERO DO ERRO OCORRIDO
    Private mDescErro As String = "" 'ARMAZENA DESCRIÇÃO DO ERRO
	Private mTipoErro As Short 'TIPO DO ERRO 1=CRITICO, 2=ALERTA
	
	'VARIAVEL PARA USO COM BANCO,
	'SE USO ODBCDirect USE: DAO.Database
	'SE USO JET 3.5 OU 350 USE: DAO.Database
	'SE USO JET 4.0 USE: DAO.Database
	'SE USO ADO USE: ADODB.Connection
	Private mCnx As ADODB.Connection = Nothing
	'SE USO ODBCDirect USE: DAO.Recordset
	'SE USO JET 3.5 OU 350 USE: DAO.Recordset
	'SE USO JET 4.0 USE: DAO.Recordset
	'SE USO ADO USE: ADODB.Recordset
    Private mDset As ADODB.Recordset = Nothing
	'VARIAVEL PARA INDICACAO DA CLASSE DO BANCO DE DADOS USADO
	'0=JET 3.5, 1=JET 3.5/BTRV 1, 2=JET3.5/BTRV6, 3=JET 350, 4=ODBCDirect(1), 5=ODBCDirect(2), 6=ODBCDirect(Master), 7=JET 4.0, 8=ADO/MSSqlServer, 9=ADO/Jet4.0, 10=ADO/Oracle
    Private mTipoBanco As Short = -1
    'COLEÇÃO DE ESCALAS DE DETALHE
    Private mDetalhes As Collection
    'AUXILIARES PARA GERAÇÃO DE SETS
    Private mOrdemSet As Short
    'VARIAVEL PARA ARMAZENAR O codEmpresa
    Private mCodEmpresa As String = ""
	
	
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Property BDConexao() As ADODB.Connection
        Get
            Return mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
        End Set
    End Property
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ReadOnly Property Detalhes() As Collection
        Get
            Return mDetalhes
        End Get
    End Property
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Default Public ReadOnly Property Detalhe(ByVal pIndice As Short) As o77EscDetalheNew
        Get
            Return CType(mDetalhes(pIndice), o77EscDetalheNew)
        End Get
    End Property
    ReadOnly Property Contador() As Short
        Get
            Return CShort(mDetalhes.Count)
        End Get
    End Property
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property
	
	' MÉTODOS E FUNÇÕES PARA A CLASSE
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Carrega(ByVal pCompetencia As Integer, ByVal pCracha As String, ByVal pDataEscalada As String)
        Dim xObjeto As o77EscDetalheNew
        Dim vSQL As String = ""
        
        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If
        
        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If
        
        mDset = Nothing
        mDset = New ADODB.Recordset
        If mDetalhes Is Nothing = False Then mDetalhes = Nothing
        mDetalhes = New Collection

        Err.Clear()

        vSQL = "SELECT * FROM CPA_ESCALA_DETALHE"
        vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa
        vSQL = vSQL & "] AND Competencia = %" & pCompetencia
        If pCracha <> "" Then
            vSQL = vSQL & " AND Cracha = $[" & pCracha & "]"
            If pDataEscalada <> "" Then
                vSQL = vSQL & " AND DataEscalada = @" & pDataEscalada
            Else
                vSQL = vSQL & " Order By DataEscalada "
            End If
        Else
            vSQL = vSQL & " Order By Cracha, DataEscalada "
        End If
        
        'RECUPERA RECORDSET DO BANCO DE ACORDO COM A VARIAVEL mTipoBanco
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With

        'CASO NÃO ACHE ENCERRA A FUNÇÃO
        Do While Not mDset.EOF
            xObjeto = New o77EscDetalheNew

            With xObjeto
                'PASSAGEM DOS CAMPOS PARA AS PROPRIEDADES DA CLASSE
                .CodEmpresa = mDset.Fields("CodEmpresa").Value
                .Competencia = 0 & mDset.Fields("Competencia").Value
                .CodHorario = "" & mDset.Fields("CodHorario").Value
                .Cracha = "" & mDset.Fields("Cracha").Value
                .DataEscalada = "" & mDset.Fields("DataEscalada").Value
                .Cumprida = 0 & mDset.Fields("Cumprida").Value
                'ADICIONAR ELEMENTO A COLEÇÃO
                mDetalhes.Add(xObjeto)
            End With
            
            'proximo registro
            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop
        
        'FECHAR CONJUNTO DE DADOS
        mDset.Close()

        'ELIMINAR OBJETOS
        mDset = Nothing
        
    End Sub
    Public Sub CarregaPorEscala(ByVal pCompetencia As Integer, ByVal pCracha As String, ByVal pDataEscalada As String, ByVal pCodEscala As String)
        Dim xObjeto As o77EscDetalheNew
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset
        If mDetalhes Is Nothing = False Then mDetalhes = Nothing
        mDetalhes = New Collection

        Err.Clear()

        vSQL = "SELECT * FROM CPA_ESCALA_DETALHE, CPA_PESSOA"
        vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa
        vSQL = vSQL & "] AND Competencia = %" & pCompetencia
        vSQl = vSQL & " AND CPA_ESCALA_DETALHE.cracha = CPA_PESSOA.cracha"
        vSQL = vSQL & " AND CodEscala = $[" & pCodEscala & "]"
        If pCracha <> "" Then
            vSQL = vSQL & " AND CPA_ESCALA_DETALHE.Cracha = $[" & pCracha & "]"
            If pDataEscalada <> "" Then
                vSQL = vSQL & " AND DataEscalada = @" & pDataEscalada
            Else
                vSQL = vSQL & " Order By DataEscalada "
            End If
        Else
            vSQL = vSQL & " Order By CPA_ESCALA_DETALHE.Cracha, DataEscalada "
        End If

        'RECUPERA RECORDSET DO BANCO DE ACORDO COM A VARIAVEL mTipoBanco
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With

        'CASO NÃO ACHE ENCERRA A FUNÇÃO
        Do While Not mDset.EOF
            xObjeto = New o77EscDetalheNew

            With xObjeto
                'PASSAGEM DOS CAMPOS PARA AS PROPRIEDADES DA CLASSE
                .CodEmpresa = mDset.Fields("CodEmpresa").Value
                .Competencia = 0 & mDset.Fields("Competencia").Value
                .CodHorario = "" & mDset.Fields("CodHorario").Value
                .Cracha = "" & mDset.Fields("Cracha").Value
                .DataEscalada = "" & mDset.Fields("DataEscalada").Value
                .Cumprida = 0 & mDset.Fields("Cumprida").Value
                'ADICIONAR ELEMENTO A COLEÇÃO
                mDetalhes.Add(xObjeto)
            End With

            'proximo registro
            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        'FECHAR CONJUNTO DE DADOS
        mDset.Close()

        'ELIMINAR OBJETOS
        mDset = Nothing

    End Sub
    Public Sub CarregaPeriodo(ByVal pCompetencia As Integer, ByVal pCracha As String, ByVal pDataInicio As String, ByVal pDataFim As String)
        Dim xObjeto As o77EscDetalheNew
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Carrega", Nothing, ctErr, Nothing)
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset
        If mDetalhes Is Nothing = False Then mDetalhes = Nothing
        mDetalhes = New Collection

        Err.Clear()

        vSQL = "SELECT * FROM CPA_ESCALA_DETALHE"
        vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa
        vSQL = vSQL & "] AND Competencia = %" & pCompetencia
        vSQL = vSQL & " AND Cracha = $[" & pCracha & "]"
        vSQL = vSQL & " AND DataEscalada >= @" & pDataInicio
        vSQL = vSQL & " AND DataEscalada <= @" & pDataFim
        vSQL = vSQL & " Order By DataEscalada "

        'RECUPERA RECORDSET DO BANCO DE ACORDO COM A VARIAVEL mTipoBanco
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With

        'CASO NÃO ACHE ENCERRA A FUNÇÃO
        Do While Not mDset.EOF
            xObjeto = New o77EscDetalheNew

            With xObjeto
                'PASSAGEM DOS CAMPOS PARA AS PROPRIEDADES DA CLASSE
                .CodEmpresa = mDset.Fields("CodEmpresa").Value
                .Competencia = 0 & mDset.Fields("Competencia").Value
                .CodHorario = "" & mDset.Fields("CodHorario").Value
                .Cracha = "" & mDset.Fields("Cracha").Value
                .DataEscalada = "" & mDset.Fields("DataEscalada").Value
                .Cumprida = 0 & mDset.Fields("Cumprida").Value
                'ADICIONAR ELEMENTO A COLEÇÃO
                mDetalhes.Add(xObjeto)
            End With

            'proximo registro
            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        'FECHAR CONJUNTO DE DADOS
        mDset.Close()

        'ELIMINAR OBJETOS
        mDset = Nothing

    End Sub
    Public Sub CarregaTudo(ByVal pCompetencia As Integer, ByVal pCracha As String, ByVal pDataInicio As String, ByVal pDataFim As String)
        Dim xObjeto As o77EscDetalheNew
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "CarregaTudo", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "CarregaTudo", Nothing, ctErr, Nothing)
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset
        If mDetalhes Is Nothing = False Then mDetalhes = Nothing
        mDetalhes = New Collection

        Err.Clear()

        vSQL = "SELECT * FROM CPA_ESCALA_DETALHE"
        vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND Competencia = %" & pCompetencia
        vSQL = vSQL & " AND Cracha = $[" & pCracha & "]"
        vSQL = vSQL & " AND DataEscalada >= @" & pDataInicio
        vSQL = vSQL & " AND DataEscalada <= @" & pDataFim
        vSQL = vSQL & " Order By DataEscalada"

        'RECUPERA RECORDSET DO BANCO DE ACORDO COM A VARIAVEL mTipoBanco
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Err.Raise(1019, ctObj & "CarregaTudo", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With

        'CASO NÃO ACHE ENCERRA A FUNÇÃO
        Do While Not mDset.EOF
            xObjeto = New o77EscDetalheNew

            With xObjeto
                'PASSAGEM DOS CAMPOS PARA AS PROPRIEDADES DA CLASSE
                .CodEmpresa = mDset.Fields("CodEmpresa").Value
                .Competencia = 0 & mDset.Fields("Competencia").Value
                .CodHorario = "" & mDset.Fields("CodHorario").Value
                .Cracha = "" & mDset.Fields("Cracha").Value
                .DataEscalada = "" & mDset.Fields("DataEscalada").Value
                .Cumprida = 0 & mDset.Fields("Cumprida").Value
                'ADICIONAR ELEMENTO A COLEÇÃO
                mDetalhes.Add(xObjeto)
            End With

            'proximo registro
            mDset.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop

        'FECHAR CONJUNTO DE DADOS
        mDset.Close()

        'ELIMINAR OBJETOS
        mDset = Nothing

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Inclui(ByVal pObjeto As o77EscDetalheNew)
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Inclui", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Inclui", Nothing, ctErr, Nothing)
        End If

        'ANTES DE INCLUIR EXCLUI PARA EVITAR ERRO DE CHAVE DUPLICADA
        Me.Exclui(pObjeto)

        vSQL = "INSERT INTO CPA_ESCALA_DETALHE("
        vSQL = vSQL & "CodEmpresa,"
        vSQL = vSQL & "Competencia,"
        vSQL = vSQL & "CodHorario,"
        vSQL = vSQL & "Cracha,"
        vSQL = vSQL & "DataEscalada,"
        vSQL = vSQL & "Cumprida)"
        vSQL = vSQL & " VALUES ("
        With pObjeto
            vSQL = vSQL & "$[" & .CodEmpresa & "],"
            vSQL = vSQL & "%" & CStr(.Competencia) & ","
            vSQL = vSQL & "$[" & .CodHorario & "],"
            vSQL = vSQL & "$[" & .Cracha & "],"
            If Trim(.DataEscalada) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & CStr(.DataEscalada) & ","
            End If
            vSQL = vSQL & "%" & CStr(.Cumprida) & ")"
        End With

        'EXECUTA INSTRUCAO DE ACORDO COM TIPO DO BANCO
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With


    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub Exclui(ByVal pObjeto As o77EscDetalheNew)
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "Exclui", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "Exclui", Nothing, ctErr, Nothing)
        End If

        With pObjeto
            vSQL = "DELETE FROM CPA_ESCALA_DETALHE"
            vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa
            vSQL = vSQL & "] AND Competencia = %" & CStr(.Competencia)
            vSQL = vSQL & " AND Cracha = $[" & .Cracha & "]"
            vSQL = vSQL & " AND DataEscalada = @" & .DataEscalada
        End With

        'EXECUTA INSTRUCAO DE ACORDO COM TIPO DO BANCO
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With


    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub LimpaEscalaAtual(ByVal pObjeto As o77EscDetalheNew)
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "LimpaEscalaAtual", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "LimpaEscalaAtual", Nothing, ctErr, Nothing)
        End If

        With pObjeto
            vSQL = "DELETE FROM CPA_ESCALA_DETALHE"
            vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa
            vSQL = vSQL & "] AND Competencia = %" & CStr(.Competencia)
            vSQL = vSQL & " AND Cracha = $[" & .Cracha & "]"
        End With

        'EXECUTA INSTRUCAO DE ACORDO COM TIPO DO BANCO
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "LimpaEscalaAtual", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With


    End Sub
	'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub LimpaEscalaFutura(ByVal pObjeto As o77EscDetalheNew)
        Dim vSQL As String = ""

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            Err.Raise(1002, ctObj & "LimpaEscalaFutura", Nothing, ctErr, Nothing)
        End If

        If mTipoBanco = -1 Then
            Err.Raise(1020, ctObj & "LimpaEscalaFutura", Nothing, ctErr, Nothing)
        End If

        With pObjeto
            vSQL = "DELETE FROM CPA_ESCALA_DETALHE"
            vSQL = vSQL & " WHERE CodEmpresa = $[" & mCodEmpresa
            vSQL = vSQL & "] AND Competencia >= %" & CStr(.Competencia)
            vSQL = vSQL & " AND Cracha = $[" & .Cracha & "]"
        End With

        'EXECUTA INSTRUCAO DE ACORDO COM TIPO DO BANCO
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Err.Raise(1019, ctObj & "LimpaEscalaFutura", .CR_MsgErro & vbNewLine & .CR_SQLGerado, ctErr, Nothing)
            End If
        End With


    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function BuscaCalendario(ByVal pGrupo As String, ByVal pDataI As String, ByVal pDataF As String) As Collection
        Dim oDSet As ADODB.Recordset
        Dim vSQL As String = ""
        Dim dia As Collection
        Dim objeto As o77DiaCalendario

        On Error GoTo Trata_Erro

        dia = New Collection
        BuscaCalendario = Nothing

        'SE CONEXÃO COM O BANCO FALHAR SAIR
        If mCnx Is Nothing Then
            CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            Exit Function
        End If

        vSQL = "SELECT * FROM RGL_HORARIO_CALENDARIO"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " CodEmpresa =$[" & mCodEmpresa & "]"
        vSQL = vSQL & " AND CodGrupo =$[" & pGrupo & "]"
        vSQL = vSQL & " AND Dia >=  @" & pDataI & " AND Dia <= @" & pDataF
        vSQL = vSQL & " ORDER BY DIA"

        'RECUPERA RECORDSET DO BANCO DE ACORDO COM A VARIAVEL mTipoBanco
        With CR77Lib.oSQL
            If .CR_Traduz(vSQL, False) = True Then
                oDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", 0)
                Exit Function
            End If
        End With

        Do While oDSet.EOF = False
            objeto = New o77DiaCalendario
            objeto.Data = oDSet.Fields("dia").Value
            objeto.Ocorrencia = oDSet.Fields("TipoOcorrencia").Value

            dia.Add(objeto)

            oDSet.MoveNext()
            VBLibrary.VB6Methods.DoEvents6()
        Loop
        BuscaCalendario = dia
Fim:
        'FECHAR CONJUNTO DE DADOS
        If Not oDSet Is Nothing Then
            If oDSet.State <> ADODB.ObjectStateEnum.adStateClosed Then oDSet.Close()
        End If
        oDSet = Nothing

        Exit Function
Trata_Erro:

        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Método: MontaSet", 0)
        Resume Fim
    End Function
	
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		mDset = Nothing
		mCnx = Nothing
	End Sub
	
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Call Class_Terminate_VB6()
    End Sub
End Class
