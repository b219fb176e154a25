Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Friend Class o77EsoRegPreliminar
    Implements IDisposable

	'-------------------------------------------------------------------------------
	'- VB Class para manipulação da tabela ESO_REG_PRELIMINAR
	'-
	'- Esta classe foi gerada em 13/09/2013 12:55:46
	'-------------------------------------------------------------------------------

	'- Objeto a ser usado nas mensagens de erro
	Const ctObj As String = "o77EsoRegPreliminar"

    'UPGRADE_NOTE: DefBool A-Z statement was removed. Variables were explicitly declared as type Boolean. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD05D-D10A-476C-A909-92EF8A760E52"'
    Private mChaveExiste As Boolean
	
    'UPGRADE_NOTE: DefBool A-Z statement was removed. Variables were explicitly declared as type Boolean. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD05D-D10A-476C-A909-92EF8A760E52"'
    Private mBuscaChave As Boolean
	Private mCnx As ADODB.Connection
	Private mDset As ADODB.Recordset
    Private mRetorno As Short 'Retorno para os métodos que alteram o objeto (1 = EOF, 0 = OK, 2 = Erro)
    'UPGRADE_NOTE: DefBool A-Z statement was removed. Variables were explicitly declared as type Boolean. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD05D-D10A-476C-A909-92EF8A760E52"'
    Private mTotalSet As Boolean
	Private mOrdemSet As Short
	Private mTipoBanco As Short
	
    Private mCodigo As Integer
    Private mCodEmpresa As String
    Private mNroFilial As Short
    Private mNomeExtenso As String
    Private mNroCPF As String
    'UPGRADE_WARNING: Couldn't resolve default property of object mDtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Private mDtNascimento As Object
    Private mdtAdmissao As String
    Private mGerado As Short
    Private mDesabilitado As Short
    Private mAdmitido As Short
    'UPGRADE_WARNING: Couldn't resolve default property of object mDtInicio. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Private mDtInicio As Object 'dRecioGgrecg_IniGrec (Range para MontaSet)
    'UPGRADE_WARNING: Couldn't resolve default property of object mDtFinal. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Private mDtFinal As Object 'dRecioGgrecg_IniGrec (Range para MontaSet)

    Public Property Codigo() As Integer
        Get
            Codigo = mCodigo
        End Get
        Set(ByVal Value As Integer)
            mCodigo = Value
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

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
        End Set
    End Property

    Public Property NomeExtenso() As String
        Get
            NomeExtenso = mNomeExtenso
        End Get
        Set(ByVal Value As String)
            mNomeExtenso = Value
        End Set
    End Property

    Public Property NroCPF() As String
        Get
            NroCPF = mNroCPF
        End Get
        Set(ByVal Value As String)
            mNroCPF = Value
        End Set
    End Property

    'UPGRADE_WARNING: Couldn't resolve default property of object DtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Public Property DtNascimento() As Object
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object DtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            DtNascimento = mDtNascimento
        End Get
        Set(ByVal Value As Object)
            'UPGRADE_WARNING: Couldn't resolve default property of object mDtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mDtNascimento = Value
        End Set
    End Property

    Public Property DtAdmissao() As String
        Get
            DtAdmissao = mdtAdmissao
        End Get
        Set(ByVal Value As String)
            mdtAdmissao = Value
        End Set
    End Property

    Public Property Gerado() As Short
        Get
            Gerado = mGerado
        End Get
        Set(ByVal Value As Short)
            mGerado = Value
        End Set
    End Property

    Public Property Desabilitado() As Short
        Get
            Desabilitado = mDesabilitado
        End Get
        Set(ByVal Value As Short)
            mDesabilitado = Value
        End Set
    End Property

    Public Property Admitido() As Short
        Get
            Admitido = mAdmitido
        End Get
        Set(ByVal Value As Short)
            mAdmitido = Value
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object BDConexao. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            'UPGRADE_WARNING: Couldn't resolve default property of object mCnx. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mCnx = Value
            'Indica que já foi informada a conexão com o banco de dados
            mTotalSet = True
        End Set
    End Property

    'O valor inicial das propriedades é informado com o valor retornado
    'pelo registro/tabela pai (ex.: GestEmpresa para GestClientes).
    'Depois que o valor for inicializado, a aplicação é livre para alterá-lo,
    'sem afetar o valor usado para identificar o registro/tabela pai.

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

    'UPGRADE_WARNING: Couldn't resolve default property of object DtInicio. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Public Property DtInicio() As Object
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object DtInicio. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            DtInicio = mDtInicio
        End Get
        Set(ByVal Value As Object)
            mDtInicio = Value
        End Set
    End Property

    'UPGRADE_WARNING: Couldn't resolve default property of object DtFinal. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Public Property DtFinal() As Object
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object DtFinal. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            DtFinal = mDtFinal
        End Get
        Set(ByVal Value As Object)
            mDtFinal = Value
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

    'Preenche a classe com os dados da tabela ESO_REG_PRELIMINAR e retorna um ADODB.RecordSet
    'UPGRADE_WARNING: Couldn't resolve default property of object pTotal. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
    Public Sub MontaSet(ByRef pTotal As Object)

        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'Verifica se a conexão foi estabelecida
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Verifica se o TipoBanco existe
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New Recordset

        'Monta uma instrução SQL
		
        'UPGRADE_WARNING: Couldn't resolve default property of object pTotal. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If pTotal = True Then
            vSQL = "SELECT *" & " FROM ESO_REG_PRELIMINAR"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " CodEmpresa = $" & mCodEmpresa
            vSQL = vSQL & " AND DtAdmissao >= @" & mDtInicio
            vSQL = vSQL & " AND DtAdmissao <= @" & mDtFinal
        Else
            vSQL = "SELECT *" & " FROM ESO_REG_PRELIMINAR"
            vSQL = vSQL & " WHERE "
            vSQL = vSQL & " Codigo = %" & mCodigo
        End If

        vSQL = vSQL & " ORDER BY Codigo"

        If oSQL.CR_Traduz(vSQL, False) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Missing argument specified for method Execute. Some coded can require a special value to be set. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="08DFCF39-C2C3-48CF-AB27-E161D7365E83"'
            mDset = mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: MontaSet", 0)
            mRetorno = 2
            Exit Sub
        End If


        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)

        mRetorno = 2

    End Sub

    Public Function BuscaChave() As Boolean
        On Error GoTo TrataErro

        Dim vSQL As String = ""
        Dim rst As ADODB.Recordset

        mBuscaChave = False : BuscaChave = False

        'Verifica se a conexão foi estabelecida
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Verifica se o TipoBanco existe
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Monta uma instrução SQL
        vSQL = "SELECT *" & " FROM ESO_REG_PRELIMINAR"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " Codigo = %" & mCodigo

        If oSQL.CR_Traduz(vSQL, False) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Missing argument specified for method Execute. Some coded can require a special value to be set. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="08DFCF39-C2C3-48CF-AB27-E161D7365E83"'
            rst = mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: BuscaChave", 0)
            GoTo SaiMetodo
        End If


        If rst.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

SaiMetodo:
        FechaRecordset(rst)
        rst = Nothing
        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)

        mBuscaChave = False
        BuscaChave = False

        Resume SaiMetodo

    End Function

    Public Sub Salva(ByVal pModo As Short)

        On Error GoTo TrataErro

        Dim vSQL As String = ""
        Dim mModo As Short

        'Verifica se o método BuscaChave foi executado
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Determina o modo de execução do método
        If Not mChaveExiste Then
            If pModo = 1 Then
                mModo = 1
            Else
                Call oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Call oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                mModo = 0
            End If
        End If

MontaInstrucao:
        'Monta uma instrução SQL
        If mModo = 1 Then
            vSQL = "INSERT INTO ESO_REG_PRELIMINAR("
            vSQL = vSQL & "Codigo,"
            vSQL = vSQL & "CodEmpresa,"
            vSQL = vSQL & "NroFilial,"
            vSQL = vSQL & "NomeExtenso,"
            vSQL = vSQL & "NroCPF,"
            vSQL = vSQL & "DtNascimento,"
            vSQL = vSQL & "DtAdmissao,"
            vSQL = vSQL & "Gerado,"
            vSQL = vSQL & "Desabilitado,"
            vSQL = vSQL & "Admitido)"
            vSQL = vSQL & " VALUES ("

            ' Codigo - Tipo Numérico
            vSQL = vSQL & "%" & mCodigo & ","

            ' CodEmpresa - Tipo String
            vSQL = vSQL & "$[" & mCodEmpresa & "],"

            ' NroFilial - Tipo Numérico
            vSQL = vSQL & "%" & mNroFilial & ","

            ' NomeExtenso - Tipo String
            vSQL = vSQL & "$[" & mNomeExtenso & "],"

            ' NroCPF - Tipo String
            vSQL = vSQL & "$[" & mNroCPF & "],"

            ' DtNascimento - Tipo DataHora
            'UPGRADE_WARNING: Couldn't resolve default property of object mDtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Trim(mDtNascimento) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mDtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                vSQL = vSQL & "@" & mDtNascimento & ","
            End If

            ' DtAdmissao - Tipo DataHora
            If Trim(mdtAdmissao) = "" Then
                vSQL = vSQL & "NULL,"
            Else
                vSQL = vSQL & "@" & mdtAdmissao & ","
            End If

            ' Gerado - Tipo Numérico
            vSQL = vSQL & "%" & mGerado & ","

            ' Desabilitado - Tipo Numérico
            vSQL = vSQL & "%" & mDesabilitado & ","

            ' Admitido - Tipo Numérico
            vSQL = vSQL & "%" & mAdmitido & ")"

        Else
            vSQL = "UPDATE ESO_REG_PRELIMINAR SET "

            ' CodEmpresa - Tipo String
            vSQL = vSQL & "CodEmpresa =$[" & mCodEmpresa & "],"

            ' NroFilial - Tipo Numérico
            vSQL = vSQL & "NroFilial = %" & mNroFilial & ","

            ' NomeExtenso - Tipo String
            vSQL = vSQL & "NomeExtenso =$[" & mNomeExtenso & "],"

            ' NroCPF - Tipo String
            vSQL = vSQL & "NroCPF =$[" & mNroCPF & "],"

            ' DtNascimento - Tipo DataHora
            'UPGRADE_WARNING: Couldn't resolve default property of object mDtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Not IsDate6(mDtNascimento) Then
                vSQL = vSQL & "DtNascimento = NULL,"
            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object mDtNascimento. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                vSQL = vSQL & "DtNascimento = @" & mDtNascimento & ","
            End If

            ' DtAdmissao - Tipo DataHora
            If Not IsDate6(Me.mdtAdmissao) Then
                vSQL = vSQL & "DtAdmissao = NULL,"
            Else
                vSQL = vSQL & "DtAdmissao = @" & mdtAdmissao & ","
            End If

            ' Gerado - Tipo Numérico
            vSQL = vSQL & "Gerado =%" & mGerado & ","

            ' Desabilitado - Tipo Numérico
            vSQL = vSQL & "Desabilitado =%" & mDesabilitado & ","

            ' Admitido - Tipo Numérico
            vSQL = vSQL & "Admitido =%" & mAdmitido

            vSQL = vSQL & " WHERE "

            vSQL = vSQL & " Codigo = %" & mCodigo
        End If


        If oSQL.CR_Traduz(vSQL, False) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Missing argument specified for method Execute. Some coded can require a special value to be set. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="08DFCF39-C2C3-48CF-AB27-E161D7365E83"'
            mCnx.Execute(oSQL.CR_SQLGerado, , CommandTypeEnum.adCmdUnspecified)
        Else
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Salva", 0)
            mRetorno = 2
            Exit Sub
        End If


        mRetorno = 0

SaiMetodo:
        Exit Sub

TrataErro:
        If oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
            Resume MontaInstrucao
        End If

        mRetorno = 2

        Resume SaiMetodo

    End Sub

    Private Sub sMoveDados()

        'Move os dados do RecordSet para as propriedades da classe

        On Error GoTo TrataErro

        'Verifica se existe um recordset
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        'Verifica se o Recordset está vazio
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsNull6(mDset("Codigo").Value) Then
            mCodigo = 0
        Else
            mCodigo = mDset("Codigo").Value
        End If

        If IsNull6(mDset("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset("CodEmpresa").Value
        End If

        If IsNull6(mDset("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset("NroFilial").Value
        End If

        If IsNull6(mDset("NomeExtenso").Value) Then
            mNomeExtenso = ""
        Else
            mNomeExtenso = mDset("NomeExtenso").Value
        End If

        If IsNull6(mDset("NroCPF").Value) Then
            mNroCPF = ""
        Else
            mNroCPF = mDset("NroCPF").Value
        End If

        If IsNull6(mDset("DtNascimento").Value) Then
            mDtNascimento = ""
        Else
            mDtNascimento = mDset("DtNascimento").Value
        End If

        If IsNull6(mDset("DtAdmissao").Value) Then
            mdtAdmissao = ""
        Else
            mdtAdmissao = mDset("DtAdmissao").Value
        End If

        If IsNull6(mDset("Gerado").Value) Then
            mGerado = 0
        Else
            mGerado = mDset("Gerado").Value
        End If

        If IsNull6(mDset("Desabilitado").Value) Then
            mDesabilitado = 0
        Else
            mDesabilitado = mDset("Desabilitado").Value
        End If

        If IsNull6(mDset("Admitido").Value) Then
            mAdmitido = 0
        Else
            mAdmitido = mDset("Admitido").Value
        End If

        mRetorno = 0

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        mRetorno = 2

    End Sub

    Public Function ProximoRegistro() As Integer

        On Error GoTo TrataErro


        Dim vSQL As String = "SELECT MAX(Codigo) as P FROM ESO_REG_PRELIMINAR "

        Dim rst As ADODB.Recordset

        'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        'UPGRADE_WARNING: Missing argument specified for method Execute. Some coded can require a special value to be set. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="08DFCF39-C2C3-48CF-AB27-E161D7365E83"'
        rst = mCnx.Execute(vSQL)

        If rst.EOF Then
            ProximoRegistro = 1
        Else
            'UPGRADE_WARNING: Couldn't resolve default property of object rst().Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ProximoRegistro = ("0" & rst("p").Value) + 1
        End If

SaiMetodo:

        rst = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, False, "Método: ProximoRegistro")
        ProximoRegistro = -1
        Resume SaiMetodo

    End Function

    Public Sub Exclui()

        On Error GoTo TrataErro

        Dim vSQL As String = ""

        'Monta uma instrução SQL
        vSQL = "DELETE FROM ESO_REG_PRELIMINAR"
        vSQL = vSQL & " WHERE "
        vSQL = vSQL & " Codigo = %" & mCodigo


        If oSQL.CR_Traduz(vSQL, False) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object mCnx.Execute. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            'UPGRADE_WARNING: Missing argument specified for method Execute. Some coded can require a special value to be set. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="08DFCF39-C2C3-48CF-AB27-E161D7365E83"'
            mCnx.Execute(oSQL.CR_SQLGerado, , CommandTypeEnum.adCmdUnspecified)
        Else
            Call oErr.CR_ExibeErros(1019, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, 16, "Método: Exclui", 0)
            mRetorno = 2
            Exit Sub
        End If

        mRetorno = 0

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)

        mRetorno = 2

    End Sub

    'Posiciona no próximo registro do objeto mDset
    'Se o conjunto tiver apenas um registro, o cursor
    'não deve mover, pois a propriedade EOF deve ficar
    'ativa para retornar o valor adequado para a
    'propriedade Retorno
    Public Sub LeProximo()

        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

    End Sub


    Private Sub Class_Initialize_VB6()
        mCnx = Nothing
        mDset = Nothing

        mTipoBanco = -1
        mChaveExiste = False
        mBuscaChave = False

        mCodEmpresa = ""
        mNomeExtenso = ""
        mNroCPF = ""
        mdtAdmissao = ""

    End Sub

    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    'UPGRADE_NOTE: Dispose method was added to class o77EsoRegPreliminar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
